' Windows form for adding, editing or viewing one user group: its code, description, manager,
' active and touch-screen flags, its member users and its function groups. Mode sets the caption
' and read-only state. Load then either hides the group lookup for a new entry or loads
' _typUserGroup, and picking a group through txtGroupName's lookup reloads the form through
' LoadDetailToForm. In edit mode, loading a group takes a record lock that saving, clearing or
' closing the form releases. SaveUserGroupForm checks the lock is still held, validates the
' inputs, copies the controls and both tree views back into _typUserGroup, and calls
' UpdateUserGroup or SaveUserGroup. The two tree views are the working lists of member and
' function group IDs, with each ID kept in its node's Tag.
#Region " New user form "
#Region " Imports "

Imports DBConnector
Imports CommonLibrary
Imports DBStructure
Imports ICS_Enums
Imports ManageParameters
Imports CentralHandlerLibrary

#End Region

''' <summary>
''' Load reads _eMode, so a Mode set after the form has loaded changes only the name, caption and
''' read-only state, not what Load did.
''' </summary>
Public Class frmUserGroup
    Inherits System.Windows.Forms.Form

#Region " Common Variables "

    ''' <summary>
    ''' The group being shown or edited, read and written by LoadDetailToForm, SaveUserGroupForm and
    ''' ClearUserGroupDetail; its ID decides locking, browsing and which members load, and ID 0
    ''' means no group is chosen yet.
    ''' </summary>
    Private _typUserGroup As TB_UserGroup
    ''' <summary>
    ''' Opening mode: AddNew saves a new record, EditWithBrowse locks and updates an existing one,
    ''' and ViewWithBrowse writes nothing.
    ''' </summary>
    Private _eMode As enumFormOpeningMode
    ''' <summary>
    ''' Parameter ID of the record lock type, looked up once in Load and passed to every lock, check
    ''' and unlock call in this form.
    ''' </summary>
    Private _lLockTypeID As Long
    ''' <summary>
    ''' Shared by every instance of this form; the Resize handler creates it the first time it finds
    ''' it unset, and InitialiseTextBoxes reads the USER_TOUCHSCREEN default from it.
    ''' </summary>
    Private Shared _typDefaultValueVar As clsDefaultValueVar
    ''' <summary>
    ''' True only while Load runs, so the txtGroupName ID_Changed handler does not reload the form
    ''' while Load is filling it.
    ''' </summary>
    Private _bIsLoading As Boolean


#End Region

#Region " Properties "

    ''' <summary>
    ''' Callers set this before showing the form in edit or view mode; LoadDetailToForm receives
    ''' this field ByRef and may reset it to Nothing when the record cannot be locked.
    ''' </summary>
    Public Property UserGroup() As TB_UserGroup
        Get
            Return _typUserGroup
        End Get
        Set(ByVal Value As TB_UserGroup)
            _typUserGroup = Value
        End Set
    End Property

    ''' <summary>
    ''' The form's Name and caption follow the mode; any mode other than edit or view, AddNew
    ''' included, gets the Entry name and caption.
    ''' </summary>
    Public Property Mode() As enumFormOpeningMode
        Get
            Return _eMode
        End Get
        Set(ByVal Value As enumFormOpeningMode)
            _eMode = Value

            Select Case _eMode
                Case enumFormOpeningMode.EditWithBrowse
                    Name = "frmUserGroup_Edit"
                    Text = "User Group - Edit"
                Case enumFormOpeningMode.ViewWithBrowse
                    Name = "frmUserGroup_View"
                    Text = "User Group - View"
                    ' Change the form to readonly form except the textbox 
                    Call gcmlCommonFunction.ChangeReadonlyForm(Me, True)
                    ' The name box and browse button are re-enabled after the form-wide read-only
                    ' call, which would otherwise cover them, so a group can still be looked up in
                    ' view mode.
                    Call gcmlCommonFunction.ChangeReadonlyTextbox(txtGroupName, False)
                    btnBrowseUserGroup.Enabled = True
                Case Else
                    Name = "frmUserGroup_Entry"
                    Text = "User Group - Entry"
            End Select

        End Set
    End Property

#End Region

#Region " Refresh Function "

    ''' <summary>
    ''' Reloads the current _typUserGroup through LoadDetailToForm, which in edit mode also runs the
    ''' lock check again.
    ''' </summary>
    Public Overrides Sub Refresh()

        ' Mono's Control.OnEnabledChanged calls Refresh whenever a modal dialog disables and
        ' re-enables the open forms; only a caller's Refresh reloads, or unsaved changes are lost.
        If New StackFrame(1).GetMethod().Name = "OnEnabledChanged" Then Exit Sub
        Try
            LoadDetailToForm(_typUserGroup)
        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region " Form Event Handler Functions "

    ''' <summary>
    ''' Order matters: the lock type is fetched first, then the textboxes are set up, then the mode
    ''' chooses the path. A new entry hides browsing, edit and view load the given group, and any
    ''' other mode loads nothing.
    ''' </summary>
    Private Sub frmUserGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            _bIsLoading = True
            ' The lock type must be known before LoadDetailToForm runs, because it locks the
            ' record in edit mode.
            _lLockTypeID = gtypConnection.prmParameters.GetParamID("RECORD_LOCK_TYPE", SearchParam_Types.Lock_Type, 229, SearchParam_SortByTypes.Code)

            Call InitialiseTextBoxes()

            Select Case _eMode
                Case enumFormOpeningMode.AddNew
                    Call DisableBrowsing()
                Case enumFormOpeningMode.EditWithBrowse, enumFormOpeningMode.ViewWithBrowse
                    Call LoadDetailToForm(_typUserGroup)
            End Select

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

        ' Reset outside the Try, so the flag clears even when loading failed and the error was
        ' reported.
        _bIsLoading = False

    End Sub

    ''' <summary>
    ''' Wires both lookup textboxes to the shared handler and hides the manager lookup and the
    ''' touch-screen option according to installed modules and defaults.
    ''' </summary>
    Private Sub InitialiseTextBoxes()

        Try

            ' Link the textboxes with the common handler

            txtGroupName.CentralHandler = gchlHandler
            txtManager.CentralHandler = gchlHandler

            txtManager.DetailsObject = New clsUser


            If Not clsModulesInstalled.IsModuleInst(enumICSModules.User, gtypConnection, False) Then
                txtManager.Visible = False
                lblManager.Visible = False
                btnBrowseManager.Visible = False

            End If

            ' Val turns a blank or non-numeric value into 0, so only a value that reads as 1 hides
            ' the checkbox.
            If Val(_typDefaultValueVar.GetValue("USER_TOUCHSCREEN", clsDefaultValueVar.EnumReturnValue.Value)) = 1 Then
                chkTouchScreen.Visible = False  'hide the touchscreen features if USER_TOUCHSCREEN is = 1
            End If

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub frmUserGroup_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Try

            ' Because the field is Shared, only the first instance to resize creates the object,
            ' and later forms reuse it.
            If _typDefaultValueVar Is Nothing Then _typDefaultValueVar = New clsDefaultValueVar(gtypConnection, "USER")

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    '13130 Unlock the record on close
    Private Sub frmUserGroup_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            ' Releases the lock that LoadDetailToForm took in edit mode; a cleared or never-loaded
            ' group has ID 0 and holds no lock.
            If _eMode = enumFormOpeningMode.EditWithBrowse And _typUserGroup.ID > 0 Then
                clsRecordLock.UnLockRecord(_lLockTypeID, _typUserGroup.ID, gtypConnection)
            End If

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region

#Region " Button Click Functions "

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try

            Call SaveUserGroupForm()

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click

        Try

            ' Unlock the locked record before clearing
            If _eMode = enumFormOpeningMode.EditWithBrowse And _typUserGroup.ID > 0 Then
                ' Unlocks before clearing, because ClearUserGroupDetail sets _typUserGroup.ID to 0
                ' and the ID needed for the unlock would be gone.
                clsRecordLock.UnLockRecord(_lLockTypeID, _typUserGroup.ID, gtypConnection)
            End If

            'Clear the information even information is locked by other users.
            Call ClearUserGroupDetail(True)

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Try

            ' Closing raises Closed, which releases any edit lock.
            Me.Close()

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the function group picker modally. A cancelled pick or a group already in the list
    ''' adds nothing; otherwise a top-level node is added with the code as its text and the ID in
    ''' Tag, which SaveUserGroupForm later copies into FunctionGroupID.
    ''' </summary>
    Private Sub btnAddFunctGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFunctGroup.Click

        Dim frmFunctionGroupList As frmFunctionGroup_ListBox
        Dim dlgDialog As DialogResult
        Dim eblnIsFunctionGroupAlreadyInGroup As TrueFalseErrorType
        Dim typFunctionGroup As System.Windows.Forms.TreeNode

        Try

            ' Get Function Group ListBox
            frmFunctionGroupList = CType(gchlHandler.ApplicationObject.GetForm("mnuFunctionGroup_Listbox"), frmFunctionGroup_ListBox)
            dlgDialog = frmFunctionGroupList.ShowDialog(Me)

            If dlgDialog <> DialogResult.OK Then Exit Sub

            ' Check whether function group is already in Group, if so, do not add it 
            eblnIsFunctionGroupAlreadyInGroup = IsFunctionBelongToGroup(frmFunctionGroupList.ID)
            ' Error stops the add as well as True, so a failed duplicate check never adds a node.
            If eblnIsFunctionGroupAlreadyInGroup <> TrueFalseErrorType.False Then Exit Sub

            ' Add the function group to the treeview
            typFunctionGroup = New TreeNode()
            typFunctionGroup.Checked = False
            typFunctionGroup.Text = frmFunctionGroupList.Code
            typFunctionGroup.Tag = frmFunctionGroupList.ID
            typFunctionGroup.ImageIndex = 1
            tvFunctionGroup.Nodes.Add(typFunctionGroup)

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub btnRemoveFunctGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFunctGroup.Click

        Try

            ' Remove function group in Group
            With tvFunctionGroup
                If Not .SelectedNode Is Nothing Then
                    ' Index is the node's position among its siblings; every node here is added at
                    ' top level, so it is also its position in tvFunctionGroup.Nodes.
                    .Nodes.RemoveAt(.SelectedNode.Index)
                End If
            End With

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try


    End Sub

    ''' <summary>
    ''' Same flow as btnAddFunctGroup_Click, using the user picker and tvMembers; Tag holds the user
    ''' ID that IsUserBelongToGroup compares and that SaveUserGroupForm copies into UserID.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim frmUserList As frmUserListBox
        Dim dlgDialog As DialogResult
        Dim eblnIsUserAlreadyInGroup As TrueFalseErrorType
        Dim typUser As System.Windows.Forms.TreeNode

        Try

            ' Get User ListBox
            frmUserList = CType(gchlHandler.ApplicationObject.GetForm("mnuuserlistbox"), frmUserListBox)
            dlgDialog = frmUserList.ShowDialog(Me)

            If dlgDialog <> DialogResult.OK Then Exit Sub

            ' Check whether User is already in Group, if so, do not add it 
            eblnIsUserAlreadyInGroup = IsUserBelongToGroup(frmUserList.ID)
            ' Anything other than False, Error included, cancels the add.
            If eblnIsUserAlreadyInGroup <> TrueFalseErrorType.False Then Exit Sub

            ' Add the user to the treeview
            typUser = New TreeNode()
            typUser.Text = frmUserList.Code
            typUser.Tag = frmUserList.ID
            typUser.ImageIndex = 2
            tvMembers.Nodes.Add(typUser)

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        Try

            ' Remove User in Group
            With tvMembers
                If Not .SelectedNode Is Nothing Then
                    ' All member nodes are top level, so the selected node's Index is its position
                    ' in tvMembers.Nodes.
                    .Nodes.RemoveAt(.SelectedNode.Index)
                End If
            End With

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' When the lookup changes txtGroupName.ID, txtGroupName_ID_Changed loads that group into the
    ''' form.
    ''' </summary>
    Private Sub btnBrowseUserGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseUserGroup.Click

        Try

            ' Browse User Group Information
            txtGroupName.LookupCode(True)

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try


    End Sub

#End Region

#Region " Functions "

    ''' <summary>
    ''' Supports the rule that only one active group may use touch screen. Returns True, and the
    ''' Code of the first match in sGroupCode, when any other active group has the flag set.
    ''' </summary>
    Private Function FindGroupsWithTouchScreen(ByVal lExceptThisID As Long, _
                                                                    ByRef sGroupCode As String) As Boolean
        '************************
        'FindGroupsWithTouchScreen
        'Find if there's any other group using touch screen feature , except this one
        '************************

        Try
            Dim sSql As String
            Dim dstGroupsWithTouchScreen As DataSet
            Dim sWhereclause As String

            ' Excluding the group's own ID keeps its saved flag from counting against it. For a
            ' group with ID 7 the clause ends "ID <> 7", and for a new group it ends "ID <> 0".
            sWhereclause = " WHERE ([IsTouchScreenGroup] = 1) AND ([Active] = 1) AND ID <> " & lExceptThisID
            sSql = GetSQL_Search_UserGroup(sWhereclause, 0)
            dstGroupsWithTouchScreen = gdbcConnector.GetDataSet(sSql)

            Select Case gdbcConnector.DatasetIsEmpty(dstGroupsWithTouchScreen)
                Case TrueFalseErrorType.True
                    'no groups using touch screen yet
                    FindGroupsWithTouchScreen = False
                    Exit Function
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                Case TrueFalseErrorType.False
                    'yes, there's a group already running on touch screen
                    sGroupCode = dstGroupsWithTouchScreen.Tables(0).Rows(0).Item("Code")
                    FindGroupsWithTouchScreen = True
                    Exit Function

            End Select


        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Function

#End Region

#Region " Object Event Handler Functions "

    ''' <summary>
    ''' Reacts to a lookup pick outside loading. ID 0 means the lookup was cleared and nothing is
    ''' loaded; otherwise the new ID is stored and the group loaded, which in edit mode also locks
    ''' it.
    ''' </summary>
    Private Sub txtGroupName_ID_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGroupName.ID_Changed

        Try
            'If loading the form, then ignore this
            If _bIsLoading Then
                Exit Sub
            End If

            If txtGroupName.ID = 0 Then Exit Sub

            _typUserGroup.ID = txtGroupName.ID

            LoadDetailToForm(_typUserGroup)

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub txtDescription_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtDescription.KeyDown
        Try
            Call gcmlCommonFunction.GotoNextField(e, sender, Me)

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region


#Region " Load Detail To Form "

    ''' <summary>
    ''' Loads the group by ID and, in edit mode, locks it before showing it. It then sets browsing
    ''' from the ID and refills both tree views from _typUserGroup.ID. Every caller passes
    ''' _typUserGroup ByRef, so setting typUserGroup to Nothing also resets the field.
    ''' </summary>
    Private Sub LoadDetailToForm(ByRef typUserGroup As TB_UserGroup)

        Dim typSearchOption As SearchUserGroup_OptionTypes
        Dim eblnRet As TrueFalseErrorType
        Dim strLockedBy As String

        Try

            strLockedBy = ""
            'Task 11722
            'A record locked by another user must not be locked again

            'Load information to form
            typSearchOption.SearchKey = typUserGroup.ID
            typSearchOption.SearchType = SearchUserGroup_Types.ID

            ' Only a True result shows details or takes a lock; False or Error goes straight to
            ' the browsing toggle and the tree reload.
            eblnRet = LoadUserGroupDetail(typUserGroup, typSearchOption)
            If eblnRet = TrueFalseErrorType.True Then

                'Check to see if the record is locked and if so then the user cannot lock the record.
                If _eMode = enumFormOpeningMode.EditWithBrowse And _typUserGroup.ID > 0 Then
                    ' When no lock is held, this form takes it. When another user holds it,
                    ' strLockedBy names them in the message.
                    Select Case clsRecordLock.CheckLock(_lLockTypeID, typUserGroup.ID, False, gtypConnection, strLockedBy)
                        Case LockType.NotLocked
                            ' If the lock cannot be taken, the group is dropped and the lookup
                            ' reset to 0, so nothing is shown for editing without a lock.
                            If clsRecordLock.LockRecord(_lLockTypeID, typUserGroup.ID, gtypConnection, typUserGroup.Description) = False Then
                                'Failed to lock record
                                typUserGroup = Nothing
                                txtGroupName.ID = 0
                                Exit Sub
                            End If
                        Case LockType.UserLocked
                            gchlHandler.MLMsg_Handler("stdRecordLocked", MsgBoxStyle.Exclamation, strLockedBy)
                            ' Clearing the group and the lookup ID leaves the form blank instead
                            ' of showing a record another user is editing.
                            typUserGroup = Nothing
                            txtGroupName.ID = 0
                            Exit Sub
                        ' On an error the record is cleared and nothing is shown on the form, so the
                        ' lock taken here is given back.
                        Case LockType.LockError
                            clsRecordLock.LockRecord(_lLockTypeID, typUserGroup.ID, gtypConnection, typUserGroup.Description)
                            clsRecordLock.UnLockRecord(_lLockTypeID, typUserGroup.ID, gtypConnection)
                            typUserGroup = Nothing
                            Exit Sub
                    End Select
                End If

                With typUserGroup

                    txtDescription.Text = .Description
                    ' opt 3568 set the checkbox when adding a group
                    If .Active = YesNoType.Yes Then
                        chkActive.Checked = True
                    Else
                        chkActive.Checked = False
                    End If

                    txtManager.PopulateDetails(.ManagerID)
                    ' IsTouchScreenGroup is stored as 1 or 0; any value other than 1 shows
                    ' unchecked.
                    If .IsTouchScreenGroup = 1 Then
                        chkTouchScreen.Checked = True
                    Else
                        chkTouchScreen.Checked = False
                    End If
                    With txtGroupName
                        .ID = typUserGroup.ID
                        .Code = typUserGroup.Code

                        'Set On Focus txtbox
                        If .Enabled And .Visible Then
                            .Focus()
                        End If
                        .SelectionStart = .Text.Length
                        .SelectionLength = .Text.Length
                    End With


                End With

            End If

            'TASK95684  Browse button should not be there in entry mode. Hence checking this condition
            If typUserGroup.ID > 0 Then 'dont clear
                ' A loaded group fixes the name field with no lookup; with ID 0, as before any
                ' group is picked, the lookup is offered.
                Call DisableBrowsing()
            Else 'if searching
                Call EnableBrowsing()
            End If
            'Load user to treeview
            Call LoadUserToForm()

            'Load function group to treeview
            Call LoadFunctionGroupToForm()

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds tvMembers from the user-to-group rows for _typUserGroup.ID. An empty result leaves
    ''' the tree empty, and an error is reported and also leaves it empty. Otherwise each row
    ''' becomes one top-level node with Username as its text and the row's ID column as its Tag.
    ''' </summary>
    Private Sub LoadUserToForm()

        Dim typUserNode As System.Windows.Forms.TreeNode
        Dim dstUser_UserGroup As DataSet
        Dim lRecordCounter As Long
        Dim typSearchOption As SearchUser_UserGroup_OptionTypes
        Dim eblnRet As TrueFalseErrorType
        Dim dtbUserUserGroup As DataTable

        Try

            'Clear tree view first
            tvMembers.Nodes.Clear()

            'Populate tree view
            'Load information to form
            typSearchOption.SearchKey = _typUserGroup.ID
            typSearchOption.SearchType = SearchUser_UserGroup_Types.UserGroupID

            dstUser_UserGroup = GetUser_UserGroupDetail(typSearchOption)
            eblnRet = gdbcConnector.DatasetIsEmpty(dstUser_UserGroup)

            Select Case eblnRet
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)

                Case TrueFalseErrorType.False

                    dtbUserUserGroup = dstUser_UserGroup.Tables(0)
                    For lRecordCounter = 0 To dtbUserUserGroup.Rows.Count - 1

                        typUserNode = New TreeNode
                        typUserNode.Text = dtbUserUserGroup.Rows(lRecordCounter).Item("Username")
                        typUserNode.Tag = dtbUserUserGroup.Rows(lRecordCounter).Item("ID")
                        typUserNode.ImageIndex = 2
                        tvMembers.Nodes.Add(typUserNode)

                    Next lRecordCounter

                    dtbUserUserGroup = Nothing


            End Select

            typUserNode = Nothing
            dstUser_UserGroup = Nothing

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try


    End Sub

    ''' <summary>
    ''' Same pattern as LoadUserToForm, for the group's function groups, with Code as the node text.
    ''' </summary>
    Private Sub LoadFunctionGroupToForm()

        Dim typFunctionGroupNode As System.Windows.Forms.TreeNode
        Dim dstUserGroup_FunctionGroup As DataSet
        Dim lRecordCounter As Long
        Dim typSearchOption As SearchUserGroup_FunctionGroup_OptionTypes
        Dim eblnRet As TrueFalseErrorType
        Dim dtbGroupFunction As DataTable

        Try

            'Clear tree view
            tvFunctionGroup.Nodes.Clear()

            'Populate tree view
            'Load information to form
            typSearchOption.SearchKey = _typUserGroup.ID
            typSearchOption.SearchType = SearchUserGroup_FunctionGroup_Types.UserGroupID

            dstUserGroup_FunctionGroup = GetUserGroup_FunctionGroupDetail(typSearchOption)
            eblnRet = gdbcConnector.DatasetIsEmpty(dstUserGroup_FunctionGroup)

            Select Case eblnRet
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)

                Case TrueFalseErrorType.False

                    dtbGroupFunction = dstUserGroup_FunctionGroup.Tables(0)
                    For lRecordCounter = 0 To dtbGroupFunction.Rows.Count - 1

                        typFunctionGroupNode = New TreeNode
                        typFunctionGroupNode.Text = dtbGroupFunction.Rows(lRecordCounter).Item("Code")
                        typFunctionGroupNode.Tag = dtbGroupFunction.Rows(lRecordCounter).Item("ID")
                        typFunctionGroupNode.ImageIndex = 2
                        tvFunctionGroup.Nodes.Add(typFunctionGroupNode)

                    Next lRecordCounter

                    dtbGroupFunction = Nothing

            End Select

            typFunctionGroupNode = Nothing
            dstUserGroup_FunctionGroup = Nothing

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try


    End Sub

#End Region


#Region " Save User Group Form "

    ''' <summary>
    ''' Checks run in a fixed order, and each failure shows a message and returns before anything is
    ''' changed. The order is: lock still held (edit), non-blank name, a chosen group (edit),
    ''' manager validation, then touch-screen uniqueness. Only after all of them pass are the
    ''' controls copied into _typUserGroup and the record written.
    ''' </summary>
    Private Sub SaveUserGroupForm()

        Try

            'If the form opened in edit mode then check the record is still locked or not
            If _eMode = enumFormOpeningMode.EditWithBrowse Then
                Dim strLockedBy As String = ""
                Dim strSQLID As String = ""
                'field does not really matter except it is not null, this function will just give us
                'if there is a lock or not
                If clsRecordLock.CheckLock(_lLockTypeID, _typUserGroup.ID, True, _
                    gtypConnection, strLockedBy, strSQLID) <> TrueFalseErrorType.True Then
                    ' Any CheckLock result other than True, error included, blocks the save, so an
                    ' edit whose lock is no longer held cannot be written.
                    gchlHandler.MLMsg_Handler("stdNotLockedError", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If

            'Validate the user groupname textbox
            With txtGroupName

                If .Text.Trim = "" Then
                    'Show error message to ensure to capture data
                    gchlHandler.MLMsg_Handler("frmUserGroup_1", MsgBoxStyle.Exclamation)

                    txtGroupName.Focus() 'Focus to textbox
                    Exit Sub
                End If

            End With

            'Check edit mode is edit and whether the code is yet to selected from the listbx
            If _eMode = enumFormOpeningMode.EditWithBrowse Then
                ' An ID below 1 means a name was typed in edit mode without a group being picked,
                ' so there is no record to update.
                If _typUserGroup.ID < 1 Then
                    gchlHandler.MLMsg_Handler("frmUserGroup_2", MsgBoxStyle.Exclamation)
                    'Show error message to select a group from the listbox
                    txtGroupName.Focus() 'Focus to textbox
                    Exit Sub
                End If
            End If

            If Not clsCommonFunctions.ValidateAdvText(txtManager, lblManager.Text, eValAdvText.OneFieldReq, gtypConnection, False) Then
                Exit Sub
            End If

            Dim strGroupCode As String
            If chkTouchScreen.Checked = True Then
                'if user checks the Touch screen option, check if any other groups are using it already
                strGroupCode = ""
                ' Passing the current ID excludes this group's own row, so saving a touch-screen
                ' group again is not blocked by its own flag.
                If FindGroupsWithTouchScreen(_typUserGroup.ID, strGroupCode) Then
                    
                    gchlHandler.MLMsg_Handler("frmUserGroup_3", MsgBoxStyle.Exclamation, strGroupCode)
                    Exit Sub
                End If
            End If

            'Populate user group information
            With _typUserGroup

                ' Code and description are stored trimmed, so "  Sales " is saved as "Sales".
                .Code = txtGroupName.Text.Trim
                .Description = txtDescription.Text.Trim

                'Only new group will have ID's equals to 0
                If _eMode = enumFormOpeningMode.AddNew Then .ID = 0

                .Notes = ""
                .ManagerID = txtManager.ID


                If chkActive.Checked = True Then
                    .Active = YesNoType.Yes
                Else
                    .Active = YesNoType.No
                End If
                If chkTouchScreen.Checked = True Then
                    .IsTouchScreenGroup = 1 'Active
                Else
                    .IsTouchScreenGroup = 0 'Inactive
                End If
                ' The array starts with one element, index 0, left as 0, and each node grows it by
                ' one. Three members give four elements, with their IDs at indexes 1 to 3; each
                ' Tag is converted to Int64 on assignment.
                .UserID = New Int64(0) {}  'reset any user id's  that might be on the list
                Dim lRecordCounter As Integer
                For lRecordCounter = 0 To tvMembers.Nodes.Count - 1
                    ReDim Preserve .UserID(UBound(.UserID) + 1)

                    .UserID(UBound(.UserID)) = tvMembers.Nodes(lRecordCounter).Tag
                Next

                ' Built the same way: element 0 stays 0 and the function group IDs start at index
                ' 1.
                .FunctionGroupID = New Int64(0) {}  'reset any function group id's  that might be on the list
                For lRecordCounter = 0 To tvFunctionGroup.Nodes.Count - 1
                    ReDim Preserve .FunctionGroupID(UBound(.FunctionGroupID) + 1)

                    .FunctionGroupID(UBound(.FunctionGroupID)) = tvFunctionGroup.Nodes(lRecordCounter).Tag
                Next

            End With

            'Save the record
            Select Case _eMode
                'Update User information
                Case enumFormOpeningMode.EditWithBrowse
                    ' The lock is released and the form cleared only on a successful update; if
                    ' the update fails, the lock stays and the entries remain for another try.
                    If UpdateUserGroup(_typUserGroup) Then
                        'remove lock once user group information saved
                        clsRecordLock.UnLockRecord(_lLockTypeID, _typUserGroup.ID, gtypConnection)
                        Call ClearUserGroupDetail(True)
                    End If

                    'Save User information
                Case enumFormOpeningMode.AddNew
                    ' A new group holds no lock to release; clearing leaves the form ready for the
                    ' next entry.
                    If SaveUserGroup(_typUserGroup) Then
                        Call ClearUserGroupDetail(True)
                    End If

                ' View mode passes the checks but writes nothing.
                Case enumFormOpeningMode.ViewWithBrowse

            End Select

            txtGroupName.Focus()   'Focus on User Group name

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region " Internal Function "

    ''' <summary>
    ''' Scans tvMembers for a node whose Tag equals the ID. The Object-to-Long comparison is
    ''' late-bound, so a Tag holding an Integer or Long ID matches numerically. Returns Error only
    ''' if the scan throws, after reporting it.
    ''' </summary>
    Private Function IsUserBelongToGroup(ByVal _UserID As Long) As TrueFalseErrorType

        Dim lRecordCounter As Integer

        Try

            With tvMembers
                For lRecordCounter = 0 To .Nodes.Count - 1
                    If .Nodes(lRecordCounter).Tag = _UserID Then Return TrueFalseErrorType.True
                Next lRecordCounter
            End With

            Return TrueFalseErrorType.False

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
            Return TrueFalseErrorType.Error

        End Try

    End Function

    ''' <summary>
    ''' Same scan as IsUserBelongToGroup, over tvFunctionGroup.
    ''' </summary>
    Private Function IsFunctionBelongToGroup(ByVal _FunctionGroupID As Long) As TrueFalseErrorType

        Dim lRecordCounter As Integer

        Try

            With tvFunctionGroup
                For lRecordCounter = 0 To .Nodes.Count - 1
                    If .Nodes(lRecordCounter).Tag = _FunctionGroupID Then Return TrueFalseErrorType.True
                Next lRecordCounter
            End With

            Return TrueFalseErrorType.False

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
            Return TrueFalseErrorType.Error


        End Try

    End Function

    ''' <summary>
    ''' Resets the entry fields to their defaults: active checked, touch screen unchecked, both
    ''' lists empty. With bClearUserGroupName False the name and ID are kept, and the browsing state
    ''' follows that kept ID.
    ''' </summary>
    Private Sub ClearUserGroupDetail(ByVal bClearUserGroupName As Boolean)

        Try

            If bClearUserGroupName Then
                txtGroupName.Text = ""
                ' ID 0 is what the Closed handler, btnClear_Click and SaveUserGroupForm test to
                ' know no lock is held, and it makes the browsing check below offer the lookup
                ' again.
                _typUserGroup.ID = 0
            End If

            txtDescription.Text = ""
            txtManager.Text = ""

            chkActive.Checked = True
            chkTouchScreen.Checked = False

            With tvMembers
                .Nodes.Clear()
            End With

            With tvFunctionGroup
                .Nodes.Clear()
            End With

            If _typUserGroup.ID > 0 Then
                Call DisableBrowsing()
            Else
                Call EnableBrowsing()
            End If


        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region


#Region " Enable/Disable user group browsing "

    ''' <summary>
    ''' Does nothing in AddNew, so a new entry never offers group lookup; in other modes it narrows
    ''' the name box to 200 and shows and enables the browse button.
    ''' </summary>
    Private Sub EnableBrowsing()

        Try

            If _eMode <> enumFormOpeningMode.AddNew Then

                With txtGroupName
                    .Width = 200
                End With

                txtGroupName.SuppressLookup = False
                btnBrowseUserGroup.Visible = True
                btnBrowseUserGroup.Enabled = True

            End If

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Applies in every mode: widens the name box to 232, turns off its lookup and hides the browse
    ''' button.
    ''' </summary>
    Private Sub DisableBrowsing()

        Try

            With txtGroupName
                .Width = 232
            End With

            txtGroupName.SuppressLookup = True

            btnBrowseUserGroup.Visible = False
            btnBrowseUserGroup.Enabled = False

        Catch exp As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod().Name, exp, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region


End Class
#End Region
