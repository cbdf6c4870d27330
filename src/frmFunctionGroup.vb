#Region " Imports "

Imports DBConnector
Imports DBStructure
Imports ICS_Enums
Imports ManageParameters

#End Region

''' <summary>
''' Entry, edit and view form for one function group (or web function group), holding the user
''' groups that have it and the functions it grants. In edit mode the loaded record is locked until
''' save, clear or close.
''' </summary>
Public Class frmFunctionGroup
    Inherits System.Windows.Forms.Form

#Region " Common Variables "

    ''' <summary>
    ''' Loads one function group by ID, locks it in edit mode, and shows its user groups and
    ''' functions as flat lists of tree nodes whose Tag holds the linked ID. Load first reads the
    ''' lock type ID that every lock call uses, then loads the record passed in through
    ''' FunctionGroup. Afterwards, picking a code in the lookup raises ID_Changed, which runs the
    ''' same LoadDetailToForm path. Save copies the controls into _typFunctionGroup and compares the
    ''' trees with the two loaded-ID lists to find links added or removed. It then updates or
    ''' inserts; on success it unlocks and clears the form for the next group. _typFunctionGroup is
    ''' the one record buffer shared by loading, saving, unlocking and clearing.
    ''' </summary>
    Private _typFunctionGroup As TB_FunctionGroup
    ''' <summary>
    ''' Holds the mode set by the caller. Load, Save, Clear, Closed and EnableBrowsing all branch on
    ''' it.
    ''' </summary>
    Private _eMode As enumFormOpeningMode
    ''' <summary>
    ''' Zero until Load runs; lock calls before that would use no lock type.
    ''' </summary>
    Private _lLockTypeID As Long
    Private _bIsWebGroup As Boolean
    ''' <summary>
    ''' True only while Load runs, so txtGroupCode_ID_Changed ignores ID changes made during setup.
    ''' </summary>
    Private _bIsLoading As Boolean
    ' The links as loaded, so that Save can tell which were added and which removed.
    Private _lstLoadedUserGroups As New List(Of Long)
    ''' <summary>
    ''' Filled alongside tvFunctions by LoadFunctionsToForm and emptied with it by
    ''' ClearFunctionGroupDetail.
    ''' </summary>
    Private _lstLoadedFunctions As New List(Of Long)

#End Region

#Region " Properties "

    ''' <summary>
    ''' The record the caller wants shown. In edit or view mode Load reads its ID, and loading
    ''' overwrites it with the stored values.
    ''' </summary>
    Friend Property FunctionGroup() As TB_FunctionGroup
        Get
            Return _typFunctionGroup
        End Get
        Set(ByVal Value As TB_FunctionGroup)
            _typFunctionGroup = Value
        End Set
    End Property

    ''' <summary>
    ''' A web function group. Set it before Mode, which reads it for the caption.
    ''' </summary>
    Public Property IsWebGroup() As Boolean
        Get
            Return _bIsWebGroup
        End Get
        Set(ByVal Value As Boolean)
            _bIsWebGroup = Value
        End Set
    End Property

    Public Property Mode() As enumFormOpeningMode
        Get
            Return _eMode
        End Get
        Set(ByVal Value As enumFormOpeningMode)
            Dim sWebText As String = ""
            _eMode = Value
            ' For example, a web group opened in edit mode gets the caption "Web Function Group -
            ' Edit".
            If _bIsWebGroup Then sWebText = "Web "

            Select Case _eMode
                Case enumFormOpeningMode.EditWithBrowse
                    Name = "frmFunctionGroup_Edit"
                    Text = sWebText & "Function Group - Edit"
                Case enumFormOpeningMode.ViewWithBrowse
                    Name = "frmFunctionGroup_View"
                    Text = sWebText & "Function Group - View"
                    ' Change the form to readonly form except the textbox
                    Call gcmlCommonFunction.ChangeReadonlyForm(Me, True)
                    ' The code box is left writable and the browse button enabled so that another
                    ' group can still be looked up and viewed.
                    Call gcmlCommonFunction.ChangeReadonlyTextbox(txtGroupCode, False)
                    btnBrowseFunctionGroup.Enabled = True
                Case Else
                    Name = "frmFunctionGroup_Entry"
                    Text = sWebText & "Function Group - Entry"
            End Select

        End Set
    End Property

#End Region

#Region " Form Event Handler Functions "

    Private Sub frmFunctionGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Reset after the Try block rather than inside it, so a reported exception still
            ' leaves the flag cleared.
            _bIsLoading = True
            ' This ID identifies function group locks in every CheckLock, LockRecord and
            ' UnLockRecord call below.
            _lLockTypeID = gtypConnection.prmParameters.GetParamID("RECORD_LOCK_TYPE", SearchParam_Types.Lock_Type, 230, SearchParam_SortByTypes.Code)

            Call InitialiseTextBoxes()

            Select Case _eMode
                Case enumFormOpeningMode.AddNew
                    ' Add mode starts without the lookup, so the code is typed as a new code.
                    Call DisableBrowsing()
                Case enumFormOpeningMode.EditWithBrowse, enumFormOpeningMode.ViewWithBrowse
                    ' Passing the field itself lets LoadDetailToForm write the loaded values
                    ' straight into _typFunctionGroup.
                    Call LoadDetailToForm(_typFunctionGroup)
            End Select

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

        _bIsLoading = False

    End Sub

    Private Sub InitialiseTextBoxes()

        Try

            txtGroupCode.CentralHandler = gchlHandler
            ' The details object is what the lookup uses to search and resolve function group
            ' codes.
            txtGroupCode.DetailsObject = New clsFunctionGroup
            ' A positive first search value limits the lookup to web groups.
            If _bIsWebGroup Then
                ' A non-web form leaves the search value and menu at the control's defaults.
                txtGroupCode.SearchField1Value = "1"
                txtGroupCode.MenuName = "mnuWebFunctionGroup_Listbox"
            End If

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub frmFunctionGroup_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            ' Releases the lock taken in LoadDetailToForm. With no group loaded there is nothing
            ' to unlock.
            If _eMode = enumFormOpeningMode.EditWithBrowse And _typFunctionGroup.ID > 0 Then
                clsRecordLock.UnLockRecord(_lLockTypeID, _typFunctionGroup.ID, gtypConnection)
            End If

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region " Button Click Functions "

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try

            Call SaveFunctionGroupForm()

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click

        Try

            ' Unlock the locked record before clearing
            If _eMode = enumFormOpeningMode.EditWithBrowse And _typFunctionGroup.ID > 0 Then
                ' This has to run before ClearFunctionGroupDetail, which hands _typFunctionGroup
                ' to ClearFunctionGroup and so may lose the ID the unlock needs.
                clsRecordLock.UnLockRecord(_lLockTypeID, _typFunctionGroup.ID, gtypConnection)
            End If

            Call ClearFunctionGroupDetail()

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Try

            Me.Close()

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnAddUserGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUserGroup.Click

        Dim frmUserGroupList As frmUserGroup_ListBox

        Try

            ' Get User Group ListBox
            frmUserGroupList = CType(gchlHandler.ApplicationObject.GetForm("mnuusergroup_listbox"), frmUserGroup_ListBox)

            ' A cancelled list dialog adds nothing, nor does a group already in the list.
            If frmUserGroupList.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' Duplicates are judged by ID, read from the node Tags, not by the code shown.
            If IsInTree(tvUserGroups, frmUserGroupList.ID) Then Exit Sub

            ' The node shows the code, and its Tag carries the ID that Save later reads through
            ' TreeIDs.
            tvUserGroups.Nodes.Add(New TreeNode(frmUserGroupList.Code) With {.Tag = frmUserGroupList.ID})

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnRemoveUserGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveUserGroup.Click

        Try

            With tvUserGroups
                If Not .SelectedNode Is Nothing Then
                    ' Nodes are only ever added at the top level, so the selected node's index
                    ' points into tvUserGroups.Nodes. The removal reaches the database only on
                    ' Save.
                    .Nodes.RemoveAt(.SelectedNode.Index)
                End If
            End With

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnAddFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFunction.Click

        Dim frmFunctionList As frmFunctionListing

        Try

            ' Get Function ListBox
            frmFunctionList = CType(gchlHandler.ApplicationObject.GetForm("mnuFunction_Listbox"), frmFunctionListing)

            ' A cancelled list dialog adds nothing, nor does a function already in the list.
            If frmFunctionList.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            If IsInTree(tvFunctions, frmFunctionList.ID) Then Exit Sub

            ' As with user groups, the node text is the code and the Tag holds the ID.
            tvFunctions.Nodes.Add(New TreeNode(frmFunctionList.Code) With {.Tag = frmFunctionList.ID})

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnRemoveFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFunction.Click

        Try

            With tvFunctions
                If Not .SelectedNode Is Nothing Then
                    ' The removal is only on screen until Save compares the tree with
                    ' _lstLoadedFunctions.
                    .Nodes.RemoveAt(.SelectedNode.Index)
                End If
            End With

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnBrowseFunctionGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFunctionGroup.Click

        Try

            ' Browse Function Group Information
            txtGroupCode.LookupCode(True)

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region " Object Event Handler Functions "

    Private Sub txtGroupCode_ID_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGroupCode.ID_Changed

        Try
            'If loading the form, then ignore this
            If _bIsLoading Then
                Exit Sub
            End If

            ' An ID of 0 means the lookup was cleared or found nothing, so the form is left as it
            ' is.
            If txtGroupCode.ID = 0 Then Exit Sub

            ' Only the ID is set here; LoadDetailToForm searches by it and fills in the rest of
            ' the record.
            _typFunctionGroup.ID = txtGroupCode.ID

            LoadDetailToForm(_typFunctionGroup)

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region " Load Detail To Form "

    ''' <summary>
    ''' The loaded record reaches the field only because callers pass _typFunctionGroup ByRef. The
    ''' list loaders that run at the end read that field, not this parameter.
    ''' </summary>
    Private Sub LoadDetailToForm(ByRef typFunctionGroup As TB_FunctionGroup)

        Dim typSearchOption As SearchFunctionGroup_OptionTypes
        Dim strLockedBy As String = ""

        Try

            typSearchOption.SearchKey = CStr(typFunctionGroup.ID)
            typSearchOption.SearchType = SearchFunctionGroup_Types.ID

            ' A group that was not found, or could not be read, leaves ID 0.
            Call LoadFunctionGroupDetail(typFunctionGroup, typSearchOption)
            If typFunctionGroup.ID > 0 Then

                ' A record locked by another user must not be locked again.
                If _eMode = enumFormOpeningMode.EditWithBrowse Then
                    ' CheckLock fills strLockedBy with the holder of an existing lock, and the
                    ' message below shows it. View mode skips this block and never locks.
                    Select Case clsRecordLock.CheckLock(_lLockTypeID, typFunctionGroup.ID, False, gtypConnection, strLockedBy)
                        Case TrueFalseErrorType.False
                            ' For example, group 17 in edit mode that nobody holds is locked here
                            ' with its description as the lock text; the form is then filled and
                            ' browsing is disabled.
                            If Not clsRecordLock.LockRecord(_lLockTypeID, typFunctionGroup.ID, gtypConnection, typFunctionGroup.Description) Then
                                ClearFunctionGroup(typFunctionGroup)
                                txtGroupCode.ID = 0
                                Exit Sub
                            End If
                        Case TrueFalseErrorType.True
                            gchlHandler.MLMsg_Handler("stdRecordLocked", MsgBoxStyle.Exclamation, strLockedBy)
                            ClearFunctionGroup(typFunctionGroup)
                            txtGroupCode.ID = 0
                            Exit Sub
                        Case Else
                            ' When the lock check itself fails, the record is cleared, but the
                            ' lookup's ID is not reset, unlike the two cases above.
                            ClearFunctionGroup(typFunctionGroup)
                            Exit Sub
                    End Select
                End If

                With typFunctionGroup
                    txtDescription.Text = .Description
                    txtNotes.Text = .Notes
                    chkActive.Checked = (.Active = YesNoType.Yes)
                    txtGroupCode.ID = .ID
                    txtGroupCode.Code = .Code
                End With

            End If

            ' The browse button is there only while no group is loaded.
            If typFunctionGroup.ID > 0 Then
                Call DisableBrowsing()
            Else
                Call EnableBrowsing()
            End If

            ' These run after the ID check, so a group that could not be found is listed using
            ' whatever ID the record then holds.
            Call LoadUserGroupsToForm()
            Call LoadFunctionsToForm()

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub LoadUserGroupsToForm()

        Dim typSearchOption As SearchUserGroup_FunctionGroup_OptionTypes
        Dim dstUserGroups As DataSet

        Try

            tvUserGroups.Nodes.Clear()
            _lstLoadedUserGroups.Clear()

            typSearchOption.SearchKey = CStr(_typFunctionGroup.ID)
            typSearchOption.SearchType = SearchUserGroup_FunctionGroup_Types.FunctionGroupID
            dstUserGroups = GetUserGroup_FunctionGroupDetail(typSearchOption)

            ' DatasetIsEmpty has three outcomes. Error reports the connector's exception, False
            ' lists the rows, and True (no links) leaves the cleared tree empty.
            Select Case gdbcConnector.DatasetIsEmpty(dstUserGroups)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                Case TrueFalseErrorType.False
                    For Each drwUserGroup As DataRow In dstUserGroups.Tables(0).Rows
                        tvUserGroups.Nodes.Add(New TreeNode(CStr(drwUserGroup("Code"))) With {.Tag = CLng(drwUserGroup("ID"))})
                        ' Each node and its loaded-list entry are added together, so the two match
                        ' at load time.
                        _lstLoadedUserGroups.Add(CLng(drwUserGroup("ID")))
                    Next
            End Select

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub LoadFunctionsToForm()

        Dim dstFunctions As DataSet
        Dim typFunction As cls_Function

        Try

            tvFunctions.Nodes.Clear()
            _lstLoadedFunctions.Clear()

            dstFunctions = GetFunction_FunctionGroupDetail(_typFunctionGroup.ID)

            Select Case gdbcConnector.DatasetIsEmpty(dstFunctions)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                Case TrueFalseErrorType.False
                    For Each drwFunction As DataRow In dstFunctions.Tables(0).Rows
                        ' The link rows carry only FunctionID, so each function is fetched
                        ' separately to get its code, which means one call per linked row.
                        typFunction = clsFunction.GetFunction(CLng(drwFunction("FunctionID")))
                        tvFunctions.Nodes.Add(New TreeNode(typFunction.Code) With {.Tag = typFunction.ID})
                        ' The ID stored is the one on the fetched function, the same value given
                        ' to the node's Tag.
                        _lstLoadedFunctions.Add(typFunction.ID)
                    Next
            End Select

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region " Save Function Group Form "

    Private Sub SaveFunctionGroupForm()

        Try

            'If the form opened in edit mode then check the record is still locked or not
            If _eMode = enumFormOpeningMode.EditWithBrowse Then
                ' In edit mode a save goes ahead only if CheckLock reports True for this group's
                ' lock; any other result stops it.
                If clsRecordLock.CheckLock(_lLockTypeID, _typFunctionGroup.ID, True, gtypConnection) <> TrueFalseErrorType.True Then
                    gchlHandler.MLMsg_Handler("stdNotLockedError", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If

            If txtGroupCode.Text.Trim = "" Then
                gchlHandler.MLMsg_Handler("frmFunctionGroup_1", MsgBoxStyle.Exclamation)
                txtGroupCode.Focus()
                Exit Sub
            End If

            ' In edit mode an ID below 1 means no group has been picked yet.
            If _eMode = enumFormOpeningMode.EditWithBrowse And _typFunctionGroup.ID < 1 Then
                gchlHandler.MLMsg_Handler("frmFunctionGroup_2", MsgBoxStyle.Exclamation)
                txtGroupCode.Focus()
                Exit Sub
            End If

            'Populate function group information; the link arrays start at index 1
            With _typFunctionGroup
                .Code = txtGroupCode.Text.Trim
                .Description = txtDescription.Text.Trim
                .Notes = txtNotes.Text.Trim
                ' An ID left over from an earlier record must not reach an insert.
                If _eMode = enumFormOpeningMode.AddNew Then .ID = 0
                .Active = If(chkActive.Checked, YesNoType.Yes, YesNoType.No)
                .IsWebGroup = If(_bIsWebGroup, YesNoType.Yes, YesNoType.No)
                ' For example, tree IDs 5 and 9 give the array {0, 5, 9}.
                .UserGroupID = (New Long() {0}).Concat(TreeIDs(tvUserGroups)).ToArray
                .FunctionID = (New Long() {0}).Concat(TreeIDs(tvFunctions)).ToArray
            End With

            Select Case _eMode
                Case enumFormOpeningMode.EditWithBrowse
                    ' The four lists are set differences between the tree and the IDs as loaded.
                    ' With loaded user groups {3, 4} and tree {4, 7}, the added list is {7} and
                    ' the removed list is {3}.
                    If UpdateFunctionGroup(_typFunctionGroup,
                                           TreeIDs(tvUserGroups).Except(_lstLoadedUserGroups).ToList,
                                           _lstLoadedUserGroups.Except(TreeIDs(tvUserGroups)).ToList,
                                           TreeIDs(tvFunctions).Except(_lstLoadedFunctions).ToList,
                                           _lstLoadedFunctions.Except(TreeIDs(tvFunctions)).ToList) Then
                        ' Unlock and clear happen only when the update reports success; on failure
                        ' the form keeps its entries and its lock, so Save can be tried again.
                        clsRecordLock.UnLockRecord(_lLockTypeID, _typFunctionGroup.ID, gtypConnection)
                        Call ClearFunctionGroupDetail()
                    End If
                Case enumFormOpeningMode.AddNew
                    If InsertFunctionGroup(_typFunctionGroup) Then
                        ' Insert mode holds no lock, so a successful insert only clears the form.
                        Call ClearFunctionGroupDetail()
                    End If
            End Select

            txtGroupCode.Focus()

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region " Internal Function "

    ''' <summary>The IDs that the nodes of a list carry in their Tags.</summary>
    Private Function TreeIDs(ByVal tvList As TreeView) As List(Of Long)
        ' CLng turns each node's Tag back into the ID it was given when the node was added.
        Return tvList.Nodes.Cast(Of TreeNode).Select(Function(ndeNode) CLng(ndeNode.Tag)).ToList
    End Function

    Private Function IsInTree(ByVal tvList As TreeView, ByVal lID As Long) As Boolean
        ' Scans every node, which is enough for lists of this size.
        Return TreeIDs(tvList).Contains(lID)
    End Function

    Private Sub ClearFunctionGroupDetail()

        Try

            txtGroupCode.Text = ""
            ClearFunctionGroup(_typFunctionGroup)
            txtDescription.Text = ""
            txtNotes.Text = ""
            ' New entries start as active.
            chkActive.Checked = True
            tvUserGroups.Nodes.Clear()
            tvFunctions.Nodes.Clear()
            ' Emptying the loaded lists matters: otherwise the next save would compare a new
            ' group's links with the old group's and report false removals.
            _lstLoadedUserGroups.Clear()
            _lstLoadedFunctions.Clear()

            ' In add mode EnableBrowsing does nothing, so the form stays ready for a new code.
            Call EnableBrowsing()

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region " Enable/Disable function group browsing "

    Private Sub EnableBrowsing()

        Try

            ' Add mode never shows the browse button, because the code typed there is meant to be
            ' a new code rather than one looked up.
            If _eMode <> enumFormOpeningMode.AddNew Then
                ' The narrower box leaves room beside it for the browse button.
                txtGroupCode.Width = 200
                txtGroupCode.SuppressLookup = False
                btnBrowseFunctionGroup.Visible = True
                btnBrowseFunctionGroup.Enabled = True
            End If

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub DisableBrowsing()

        Try

            ' The box widens to fill the space of the hidden browse button, and SuppressLookup
            ' stops it from resolving typed codes through the lookup.
            txtGroupCode.Width = 232
            txtGroupCode.SuppressLookup = True
            btnBrowseFunctionGroup.Visible = False
            btnBrowseFunctionGroup.Enabled = False

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

End Class
