Imports System.Windows.Forms
Imports CentralHandlerLibrary
Imports DBStructure
Imports ManageParameters
Imports ICS_Enums
Imports DBConnector

''' <summary>
''' Form for adding, editing and viewing one user record, its user-group memberships and its
''' password. In edit mode it holds a record lock on the loaded user, which it releases on clear, on
''' a successful save and on close.
''' </summary>
Public Class frmUser
    ''' <summary>
    ''' Working copy of the user. It is filled by clsUser.LoadUserDetail, shown by LoadClassToForm,
    ''' and overwritten from the controls by SaveFormToClass before insert or update.
    ''' </summary>
    Private _typUser As New cls_User
    ''' <summary>
    ''' Deep copy taken right after a successful load. SaveUser compares it against _typUser to
    ''' build the audit-log description of what changed.
    ''' </summary>
    Private _typOriginalUser As New cls_User
    Private _eMode As enumFormOpeningMode
    ''' <summary>
    ''' Shared by every instance of the form and created only in frmUser_Resize.
    ''' InitialiseTextBoxes, LoadLanguages and SaveFormToClass all read it, so they depend on that
    ''' handler having run first.
    ''' </summary>
    Private Shared _typDefaultValueVar As clsDefaultValueVar
    ''' <summary>
    ''' Running vertical position for the optional rows. Each optional row that is shown takes the
    ''' current value and then advances it by 24 pixels.
    ''' </summary>
    Private _iTopHiddenFields As Integer 'the top of the first hidden field
    ''' <summary>
    ''' Parameter ID of the record-lock type. Every LockRecord, CheckLock and UnLockRecord call on
    ''' this form passes it, so it must be read (in Load) before any lock work.
    ''' </summary>
    Private _lLockTypeID As Long

#Region "Windows Code"

    Public Property User() As cls_User
        Get
            Return _typUser
        End Get

        Set(ByVal Value As cls_User)
            _typUser = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the mode also retitles and reshapes the form. In edit mode it copies
    ''' _typUser.Username into the lookup box, so User should be assigned before Mode.
    ''' </summary>
    Public Property Mode() As enumFormOpeningMode
        Get
            Return _eMode
        End Get

        Set(ByVal value As enumFormOpeningMode)
            _eMode = value
            Select Case _eMode
                Case enumFormOpeningMode.frmViewEditMode


                    Me.Name = "frmUser_Edit"
                    Me.Text = "User - Edit"
                    btnBrowseCode.Visible = True
                    txtUsername.Text = _typUser.Username


                ' The whole form is made read-only, and then the username box is switched back, so
                ' the viewer can still pick which user to display.
                Case enumFormOpeningMode.frmViewReadOnlyMode
                    Me.Name = "frmUser_View"
                    Me.Text = "User - View"
                    gcmlCommonFunction.ChangeReadonlyForm(Me, True)
                    gcmlCommonFunction.ChangeReadonlyTextbox(txtUsername, False)
                    btnBrowseCode.Enabled = True

                ' Any mode other than edit or view is treated as entry. The username box acts as
                ' plain text, with no lookup, and the last-updated labels are hidden because no
                ' stored record exists yet.
                Case Else
                    Me.Name = "frmUser_Entry"
                    Me.Text = "User - Entry"
                    btnBrowseCode.Visible = False
                    txtUsername.SuppressLookup = True
                    lblLastUpdated.Visible = False
                    lblLastUpdatedDate.Visible = False

            End Select
        End Set

    End Property

    Private Sub frmUser_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try
            ' Looks up the lock-type parameter whose code is "228" by type, sorting by code.
            _lLockTypeID = gtypConnection.prmParameters.GetParamID("RECORD_LOCK_TYPE", ManageParameters.SearchParam_Types.Type, "228", SearchParam_SortByTypes.Code)

            'Initialise the textboxes
            InitialiseTextBoxes()

            'load languages
            LoadLanguages()

            txtUsername.Focus()

            ' When the caller supplied an existing user, its ID is put into the lookup box. The
            ' record itself is loaded and locked by txtUsername_ID_Changed.
            If _typUser.ID > 0 Then txtUsername.ID = _typUser.ID

            'set chkSuperUser Visibility
            If gchlHandler.SecurityObject.IsSuperUser Then
                chkSuperUser.Visible = True
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try


    End Sub

    ''' <summary>
    ''' Binds each lookup box to the central handler and, where needed, a details object used to
    ''' resolve IDs to code and description. It then stacks the optional rows one below another.
    ''' Trace with base top T and every option on: authorisation stays at T, PDA goes to T+24,
    ''' security to T+48, super-user shares PDA's row at T+24, and the counter ends at T+72 for the
    ''' language row.
    ''' </summary>
    Private Sub InitialiseTextBoxes()

        Try

            txtUsername.CentralHandler = gchlHandler
            txtCountry.CentralHandler = gchlHandler
            'Default
            txtDefaultBranch.CentralHandler = gchlHandler
            txtDefaultBranch.DetailsObject = New clsBranch
            txtDefaultDepot.CentralHandler = gchlHandler
            txtDefaultDepot.DetailsObject = New clsTMS_Depot
            txtDefaultWarehouse.CentralHandler = gchlHandler
            txtDefaultWarehouse.DetailsObject = New clsWarehouse

            txtDriver.CentralHandler = gchlHandler
            txtDriver.DetailsObject = New clsDriver
            ' The driver box starts read-only; ticking chkDriver unlocks it.
            clsCommonFunctions.ChangeReadonlyAdvTextbox(txtDriver, True, gtypConnection)

            txtDefaultWorkCentre.CentralHandler = gchlHandler
            txtDefaultWorkCentre.DetailsObject = New clsWorkCentre
            txtAuthorisationLevel.CentralHandler = gchlHandler
            txtSecurityLevel.CentralHandler = gchlHandler

            'Position the hidden fields
            _iTopHiddenFields = lblAuthorisationLevel.Top


            ' Default values are compared by the numeric ID of the "Yes" entry, so a setting
            ' stored as anything other than Yes leaves the row hidden.
            If Val(_typDefaultValueVar.GetValue("SHOW_AUTHORISATION_LEVELS", clsDefaultValueVar.EnumReturnValue.ID)) = Val(clsYesNoVar.GetValue(gtypConnection, YesNoType.Yes, ReturnTypes.ID)) Then
                lblAuthorisationLevel.Visible = True
                txtAuthorisationLevel.Visible = True
                btnBrowseAuthorisationLevel.Visible = True
                ' The authorisation row keeps its designed position at the starting top, so only
                ' the counter moves.
                _iTopHiddenFields += 24
            End If

            ' set the pda user flag
            If clsModulesInstalled.IsModuleInst(enumICSModules.ICS_Mobile, gtypConnection, False) Then
                chkPDAUser.Visible = True
                chkPDAUser.Top = _iTopHiddenFields
                _iTopHiddenFields += 24
            End If


            If Val(_typDefaultValueVar.GetValue("SHOW_SECURITY_LEVEL", clsDefaultValueVar.EnumReturnValue.ID)) = Val(clsYesNoVar.GetValue(gtypConnection, YesNoType.Yes, ReturnTypes.ID)) Then
                lblSecurityLevel.Visible = True
                txtSecurityLevel.Visible = True
                btnBrowseSecurityLevel.Visible = True

                lblSecurityLevel.Top = _iTopHiddenFields
                txtSecurityLevel.Top = _iTopHiddenFields
                btnBrowseSecurityLevel.Top = _iTopHiddenFields
                _iTopHiddenFields += 24
            End If

            If gchlHandler.SecurityObject.IsSuperUser Then
                If chkPDAUser.Visible = True Then
                    ' A super user on a system with the mobile module gets the super-user box on
                    ' the PDA row, and the counter is not advanced for it.
                    chkSuperUser.Top = chkPDAUser.Top
                Else
                    chkSuperUser.Top = _iTopHiddenFields
                    _iTopHiddenFields += 24
                End If
            End If

            'set the driver/linked to driver field visibility
            If Val(_typDefaultValueVar.GetValue("USER_LINKEDTODRIVER", clsDefaultValueVar.EnumReturnValue.Value)) = 1 Then
                chkDriver.Visible = False
                txtDriver.Visible = False
                btnBrowseDriver.Visible = False
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the language combo in array order, starting from element 1, so combo index = array
    ''' index − 1. For example, if the current language is sysInfo.Languages(3), SelectedIndex
    ''' becomes 2.
    ''' </summary>
    Private Sub LoadLanguages()

        Dim intCtr As Integer
        Dim intNumberOfLanguage As Integer

        Try

            cmbLanguage.Items.Clear()

            ' UBound gives the highest index, which is also the count of languages, because
            ' element 0 is never used.
            intNumberOfLanguage = UBound(sysInfo.Languages)

            For intCtr = 1 To intNumberOfLanguage
                With cmbLanguage
                    .Items.Add(sysInfo.Languages(intCtr).Description)
                    If sysInfo.Languages(intCtr).ID = sysInfo.CurrentLanguageID Then .SelectedIndex = intCtr - 1
                End With
            Next intCtr


            If Val(_typDefaultValueVar.GetValue("SHOW_DEFAULT_LANGUAGE", clsDefaultValueVar.EnumReturnValue.ID)) = Val(clsYesNoVar.GetValue(gtypConnection, YesNoType.Yes, ReturnTypes.ID)) Then
                lblDefaultLanguage.Visible = True
                cmbLanguage.Visible = True

                ' The language row takes the last free position without advancing the counter,
                ' since it is the final optional row.
                lblDefaultLanguage.Top = _iTopHiddenFields
                cmbLanguage.Top = _iTopHiddenFields
            End If


        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub frmUser_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Try

            ' Creates the shared default-value reader for the "USER" group once. Later resizes,
            ' and later instances of the form, reuse it.
            If _typDefaultValueVar Is Nothing Then _typDefaultValueVar = New clsDefaultValueVar(gtypConnection, "USER")

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub frmUser_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

        Try
            ' The lock is held only in edit mode for a loaded user, so those are the only cases
            ' that release it on close.
            If _eMode = enumFormOpeningMode.frmViewEditMode And _typUser.ID > 0 Then
                clsRecordLock.UnLockRecord(_lLockTypeID, _typUser.ID, gtypConnection)
            End If
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSave.Click

        Try

            SaveUser()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClear.Click

        Try
            ' The current user's lock is released before the form is emptied, because
            ' ClearUserDetail resets _typUser.ID to 0. After that reset the ID would no longer be
            ' known.
            If _eMode = enumFormOpeningMode.frmViewEditMode And _typUser.ID > 0 Then
                clsRecordLock.UnLockRecord(_lLockTypeID, _typUser.ID, gtypConnection)
            End If
            ClearUserDetail(True)

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Adds one group picked from the group list dialog as a top-level node. The node's Tag holds
    ''' the group ID, which SaveFormToClass later copies into UserGroupID.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAdd.Click

        Try

            Dim frmUserGroupList As frmUserGroup_ListBox
            Dim iBelongsTo As DBConnector.TrueFalseErrorType
            Dim dlgResult As DialogResult

            'Open the prompt
            frmUserGroupList = CType(gchlHandler.ApplicationObject.GetForm("mnuusergroup_listbox"), frmUserGroup_ListBox)
            dlgResult = frmUserGroupList.ShowDialog(Me)

            'If OK is press
            If dlgResult = DialogResult.OK Then

                'Check if it already there
                iBelongsTo = IsGroupBelongToUser(frmUserGroupList.ID)

                'if occur
                If iBelongsTo Then
                    'stop the flow
                    Exit Sub

                End If

                Dim node As New System.Windows.Forms.TreeNode
                node.Text = frmUserGroupList.Code
                node.Tag = frmUserGroupList.ID
                node.ImageIndex = 1

                tvMemberOf.Nodes.Add(node)

            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRemove.Click

        Try

            With tvMemberOf

                ' Groups are only ever added at the root, so the selected node's index is its
                ' position in the root collection.
                If Not .SelectedNode Is Nothing Then
                    .Nodes.RemoveAt(.SelectedNode.Index)
                End If

            End With

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Runs whenever the lookup box resolves a new user ID. It releases any lock on the previously
    ''' shown user, loads the new one and snapshots it for auditing. In edit mode it shows the user
    ''' only if this session can take the lock. Entry mode skips all of this, because there is no
    ''' existing record to load.
    ''' </summary>
    Private Sub txtUsername_ID_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsername.ID_Changed

        Try
            Dim typUserSearchOptions As New cls_SearchUser_OptionTypes
            Dim strDummy As String = ""

            If txtUsername.ID = 0 Then Exit Sub 'No point to select anything because there id = 0

            If _eMode <> enumFormOpeningMode.frmAddMode Then

                With typUserSearchOptions

                    .SearchKey = CStr(txtUsername.ID)
                    .SearchType = SearchUser_Types.ID
                    ' Inactive users must still be loadable so they can be edited or reactivated.
                    .ActiveOnly = False

                End With


                'if it is edit mode, unlock the previous selected
                'lock it after load succesful or not at all

                If _eMode = enumFormOpeningMode.frmViewEditMode And _typUser.ID > 0 Then
                    clsRecordLock.UnLockRecord(_lLockTypeID, _typUser.ID, gtypConnection)
                End If

                ' If the load fails, nothing else changes: the form keeps its previous contents,
                ' and the earlier lock has already been released.
                If (clsUser.LoadUserDetail(_typUser, typUserSearchOptions) = TrueFalseErrorType.True) Then

                    'do a deep copy
                    _typOriginalUser = _typUser.Clone

                    If _eMode = enumFormOpeningMode.frmViewEditMode Then
                        ' Branches on the lock state of the newly loaded user. If the record is
                        ' free, it is locked under this user's name and then displayed. If another
                        ' user holds it, a message is shown and nothing is displayed. In every
                        ' branch where the user is not displayed, _typUser is replaced with an
                        ' empty object, so its ID is 0 and the edit-mode check in ValidateForm
                        ' blocks saving.
                        Select Case clsRecordLock.CheckLock(_lLockTypeID, _typUser.ID, False, gtypConnection, strDummy, "", 0)
                            Case DBConnector.LockType.NotLocked
                                If clsRecordLock.LockRecord(_lLockTypeID, _typUser.ID, gtypConnection, _typUser.Username) Then


                                    ' Once a record is shown, the browse button is hidden and
                                    ' lookup is suppressed, so the username box can be edited as
                                    ' text. ClearUserDetail reverses both.
                                    btnBrowseCode.Visible = False
                                    txtUsername.SuppressLookup = True

                                    LoadClassToForm()
                                Else
                                    'clear the variable
                                    _typUser = New cls_User
                                End If

                            Case DBConnector.LockType.UserLocked
                                gchlHandler.MLMsg_Handler("stdRecordLocked", vbExclamation, strDummy)
                                'clear the variable
                                _typUser = New cls_User
                            Case DBConnector.LockType.LockError
                                clsRecordLock.LockRecord(_lLockTypeID, _typUser.ID, gtypConnection, _typUser.Username)
                                'the user is not loaded, so give the lock back
                                clsRecordLock.UnLockRecord(_lLockTypeID, _typUser.ID, gtypConnection)


                                'clear the variable
                                _typUser = New cls_User
                        End Select
                    Else
                        btnBrowseCode.Visible = False
                        txtUsername.SuppressLookup = True

                        LoadClassToForm()

                    End If

                Else
                    'end flow occur error 
                    Exit Sub
                End If


            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub chkDriver_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDriver.CheckedChanged

        ' Unticking clears any linked driver, so SaveFormToClass stores its ID as whatever the
        ' cleared box reports. The box is read-only exactly when the tick is off.
        If Not chkDriver.Checked Then
            txtDriver.Text = ""
        End If
        clsCommonFunctions.ChangeReadonlyAdvTextbox(txtDriver, Not chkDriver.Checked, gtypConnection)

    End Sub
#End Region

#Region "Function and Methods"

    ''' <summary>
    ''' Copies _typUser into the controls, then rebuilds the group tree and the super-user tick. The
    ''' password boxes are always blanked. The stored password is never shown; SaveFormToClass keeps
    ''' it when the boxes stay empty.
    ''' </summary>
    Private Sub LoadClassToForm()

        Try

            With _typUser

                'General
                txtUsername.Code = _typUser.Username
                txtName.Text = .Name
                txtPassword.Text = ""
                txtConfPassword.Text = ""
                txtAddress.Text = .Address
                txtCity.Text = .City
                txtState.Text = .State
                txtPostCode.Text = .PostCode
                'Country
                txtCountry.Code = .CountryCode
                txtCountry.Description = .CountryDescription
                txtCountry.ID = .CountryID
                txtTelephone1.Text = .Phone1
                txtTelephone2.Text = .Phone2
                txtMobilePhone.Text = .MobilePhone
                txtFax.Text = .Fax
                txtEmail.Text = .Email
                txtWebsite.Text = .Website
                txtNotes.Text = .Notes

                ' Each lookup box is given only an ID. PopulateDetails then fetches its code and
                ' description through the details object set in InitialiseTextBoxes.
                txtDefaultBranch.ID = .DefaultBranchID
                txtDefaultBranch.PopulateDetails(0)
                txtDefaultWarehouse.ID = .DefaultWarehouseID
                txtDefaultWarehouse.PopulateDetails(0)
                txtDefaultWorkCentre.ID = .DefaultWorkCentreID
                txtDefaultWorkCentre.PopulateDetails(0)

                txtDriver.ID = .DriverID
                txtDriver.PopulateDetails(0)

                ' The driver tick is only ever set here, never cleared. The form relies on
                ' ClearUserDetail having unticked it before another user is loaded.
                If txtDriver.Text <> "" Then
                    chkDriver.Checked = True
                End If


                txtDefaultDepot.ID = .DefaultDepotID
                txtDefaultDepot.PopulateDetails(0)

                txtAuthorisationLevel.Code = .AuthorisationLevelCode
                txtAuthorisationLevel.Description = .AuthorisationLevelDescription
                txtAuthorisationLevel.ID = .AuthorisationLevelID

                chkPDAUser.Checked = _typUser.PDAUserFlag = DBConnector.YesNoType.True

                txtSecurityLevel.ID = .SecurityLevelID
                txtSecurityLevel.Code = .SecurityLevelCode
                txtSecurityLevel.Description = .SecurityLevelDescription

                'Language
                If _typUser.DefaultLanguageID = 0 Then
                    _typUser.DefaultLanguageID = sysInfo.CurrentLanguageID
                End If
                SetLanguageCombo(_typUser.DefaultLanguageID)

                If .Active = DBConnector.YesNoType.Yes Then
                    chkActive.Checked = True
                Else
                    chkActive.Checked = False
                End If

                lblLastUpdatedDate.Text = gmlpProcessor.FormatDate(.LastUpdatedDateTime, CStr(lblLastUpdatedDate.Tag))


            End With


            LoadUserGroupToForm()
            ' ID 0 means no stored user exists, so the security object is not asked about
            ' super-user status.
            If _typUser.ID = 0 Then
                chkSuperUser.Checked = False
            Else
                chkSuperUser.Checked = gchlHandler.SecurityObject.CheckUserIsSuperuser(_typUser.ID, _typUser.Username)
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the membership tree from the database rows for _typUser.ID. Each row's Code becomes
    ''' the node text and its ID the Tag, matching the nodes btnAdd_Click creates.
    ''' </summary>
    Private Sub LoadUserGroupToForm()

        Dim node As System.Windows.Forms.TreeNode
        Dim dstDataset As DataSet
        Dim dtblDatatable As DataTable
        Dim i As Long
        Dim params_SearchUser_UserGroup_OptionTypes As Mod_User_UserGroup.SearchUser_UserGroup_OptionTypes


        Try

            tvMemberOf.Nodes.Clear()

            With params_SearchUser_UserGroup_OptionTypes
                .SearchKey = CStr(_typUser.ID)
                .SearchType = Mod_User_UserGroup.SearchUser_UserGroup_Types.UserID
            End With

            dstDataset = Mod_User_UserGroup.GetUser_UserGroupDetail(params_SearchUser_UserGroup_OptionTypes)

            ' The emptiness check is three-way: False fills the tree, True leaves it empty, and
            ' Error reports the connector's stored exception.
            Select Case gdbcConnector.DatasetIsEmpty(dstDataset)

                Case TrueFalseErrorType.False
                    dtblDatatable = dstDataset.Tables(0)

                    For i = 0 To dtblDatatable.Rows.Count - 1

                        node = New System.Windows.Forms.TreeNode
                        node.Text = CStr(dtblDatatable.Rows(CInt(i)).Item("Code"))
                        node.Tag = dtblDatatable.Rows(CInt(i)).Item("ID")
                        node.ImageIndex = 1
                        tvMemberOf.Nodes.Add(node)

                    Next i

                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
            End Select


        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' The save sequence is: validate and copy the controls into _typUser, reject a duplicate
    ''' username, confirm this session still holds the lock in edit mode, build the audit text, then
    ''' insert or update. The audit text is built before the write, while _typOriginalUser still
    ''' reflects the loaded state. An audit entry is written only after a successful write.
    ''' </summary>
    Private Sub SaveUser()

        Dim bCheck As Boolean
        Dim iCheckResult As DBConnector.TrueFalseErrorType
        Dim strDescriptionChange As String

        Try
            'Validate the input of the form before save it  
            bCheck = SaveFormToClass()
            If Not bCheck Then
                Exit Sub
            End If

            ' Only a True result stops the save. It means another user, found by ID and username
            ' together, already has this name.
            iCheckResult = clsUser.IsUserExist(_typUser.ID, _typUser.Username)
            Select Case iCheckResult

                Case TrueFalseErrorType.True
                    gchlHandler.MLMsg_Handler("frmUser_7", vbExclamation)
                    Exit Sub

                Case TrueFalseErrorType.False
            End Select

            'need a lock check before updating
            'lock it after Update succesful or not at all
            If _eMode = enumFormOpeningMode.frmViewEditMode Then
                ' Passing True checks that the lock belongs to this session, not just that the
                ' record is locked. A lock lost or taken elsewhere since loading aborts the save.
                If clsRecordLock.CheckLock(_lLockTypeID, _typUser.ID, True, gtypConnection, "", "", 0) <> TrueFalseErrorType.True Then
                    gchlHandler.MLMsg_Handler("stdNotLockedError", vbExclamation)
                    Exit Sub
                End If
            End If


            strDescriptionChange = clsAuditLog.GetComparisonResult(_typOriginalUser, _typUser, gtypConnection, "")
            ' Worked example: for user "jsmith" the audit text starts "Username : jsmith", then a
            ' line break, then the field-by-field differences.
            strDescriptionChange = "Username : " & _typUser.Username & vbCrLf & strDescriptionChange

            If _eMode = enumFormOpeningMode.frmViewEditMode Then
                bCheck = clsUser.Update_User(_typUser)
                ' only write audit if successful update
                If bCheck = True Then
                    clsAuditLog.AuditLog(DBStructure.EnumAuditLog_SourceName.CODE_Security, DBStructure.EnumAuditLog_Action.Update, CStr(_typUser.ID), strDescriptionChange, gtypConnection, False)
                End If

            End If

            If _eMode = enumFormOpeningMode.frmAddMode Then
                bCheck = clsUser.Insert_User(_typUser)
                If bCheck = True Then
                    clsAuditLog.AuditLog(DBStructure.EnumAuditLog_SourceName.CODE_Security, DBStructure.EnumAuditLog_Action.Insert, CStr(_typUser.ID), strDescriptionChange, gtypConnection, False)
                End If

            End If

            'needed to reset status if necessary after updating
            If bCheck Then
                ' After a successful save the edit lock is released and the form is emptied, so
                ' the next user can be picked.
                If _eMode = enumFormOpeningMode.frmViewEditMode Then clsRecordLock.UnLockRecord(_lLockTypeID, _typUser.ID, gtypConnection)
                ClearUserDetail(True)
                txtUsername.Focus()
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order. The first failure shows its message, focuses the
    ''' offending control and returns False; SaveFormToClass then stops without touching _typUser.
    ''' </summary>
    Private Function ValidateForm() As Boolean

        Try
            '  check that a user is selected in edit mode
            If _eMode = enumFormOpeningMode.frmViewEditMode Then
                If _typUser.ID < 1 Then
                    gchlHandler.MLMsg_Handler("frmUser_6", vbExclamation)
                    txtUsername.Focus()
                    Return False
                End If
            End If
            If txtUsername.Text.Trim = "" Then
                gchlHandler.MLMsg_Handler("frmUser_3", vbExclamation)
                txtUsername.Focus()
                Return False
            End If
            ' A password is required only for a new user. When editing, a blank password means the
            ' stored one is kept.
            If _eMode = enumFormOpeningMode.frmAddMode Then
                If txtPassword.Text.Trim = "" Then
                    gchlHandler.MLMsg_Handler("frmUser_4", vbExclamation)
                    txtPassword.Focus()
                    Return False
                End If
            End If

            ' The comparison uses the raw text. Boxes that differ only by surrounding spaces are
            ' rejected, even though SaveFormToClass trims the password.
            If txtPassword.Text <> txtConfPassword.Text Then
                gchlHandler.MLMsg_Handler("frmUser_1", vbExclamation)
                txtPassword.Focus()
                Return False
            End If

            If Not txtCountry.IsExactMatch() Then
                gchlHandler.MLMsg_Handler("frmUser_2", vbExclamation)
                txtCountry.Focus()
                Return False
            End If

            'Countryid is required to set gtypconnection.locationid and gtypconnection.country. which is required to excute Dml for all other table
            'eg branch or warehouse table

            If txtCountry.ID = 0 And Not chkSuperUser.Checked Then
                gchlHandler.MLMsg_Handler("frmUser_8", vbExclamation)
                txtCountry.Focus()
                Return False
            End If

            '  check for linked to driver
            If txtDriver.ID <> 0 Then
                Dim sUsername As String
                ' Looks for any other user already linked to this driver. For example, editing
                ' user 5 with driver 12 filters on DriverID = 12 AND ID <> 5; in entry mode the ID
                ' is 0, so every existing user is checked.
                sUsername = clsUser.GetUser(" WHERE DriverID = " & txtDriver.ID & " AND ID <> " & _typUser.ID).Username
                If sUsername <> "" Then
                    gchlHandler.MLMsg_Handler("frmUser_9", vbExclamation, sUsername)
                    txtDriver.Focus()
                    Return False
                End If

            End If



            Return True


        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns False without changing _typUser if validation fails. Otherwise it copies every
    ''' control into _typUser, including the group IDs and, when needed, a rebuilt encrypted
    ''' password.
    ''' </summary>
    Private Function SaveFormToClass() As Boolean
        Dim strOperatorPassword As String

        Try

            If Not ValidateForm() Then
                Return False
            End If

            With _typUser

                'General 
                .Username = txtUsername.Text.Trim()
                .Name = txtName.Text.Trim
                .Address = txtAddress.Text.Trim
                .City = txtCity.Text.Trim
                .Email = txtEmail.Text.Trim
                .Fax = txtFax.Text.Trim
                If chkActive.Checked Then
                    .Active = DBConnector.YesNoType.True
                Else
                    .Active = DBConnector.YesNoType.False
                End If
                .MobilePhone = txtMobilePhone.Text.Trim
                .Notes = txtNotes.Text.Trim
                .Phone1 = txtTelephone1.Text.Trim
                .Phone2 = txtTelephone2.Text.Trim
                .PostCode = txtPostCode.Text.Trim
                If chkSuperUser.Checked Then
                    ' −1 marks a super user's country instead of the lookup's ID; ValidateForm
                    ' allows such a user to have no country.
                    .CountryID = -1
                Else
                    .CountryID = CInt(txtCountry.ID)
                End If
                .State = txtState.Text.Trim
                .Website = txtWebsite.Text.Trim

                .DefaultBranchID = txtDefaultBranch.ID
                .DefaultDepotID = txtDefaultDepot.ID
                .DefaultWarehouseID = txtDefaultWarehouse.ID
                .DefaultWorkCentreID = txtDefaultWorkCentre.ID

                .DriverID = txtDriver.ID

                .AuthorisationLevelID = txtAuthorisationLevel.ID

                .PDAUserFlag = clsCommonFunctions.BooleanToYesNo(chkPDAUser.Checked, gtypConnection)

                .SecurityLevelID = txtSecurityLevel.ID

                ._IsSuperUser = chkSuperUser.Checked

                'Language
                If Val(_typDefaultValueVar.GetValue("SHOW_DEFAULT_LANGUAGE", clsDefaultValueVar.EnumReturnValue.ID)) = Val(clsYesNoVar.GetValue(gtypConnection, YesNoType.Yes, ReturnTypes.ID)) Then
                    'default language
                    .DefaultLanguageID = sysInfo.Languages(cmbLanguage.SelectedIndex + 1).ID
                Else
                    ' When the language row is hidden, the system default language is saved rather
                    ' than the combo's selection. The combo index is converted back to the array
                    ' position by adding 1.
                    .DefaultLanguageID = sysInfo.DefaultLanguageID
                End If

                'Usergroup
                'this UBound is based on 0 based value
                ReDim .UserGroupID(0)
                Dim i As Integer
                Dim iLargestIndex As Integer
                iLargestIndex = tvMemberOf.Nodes.Count - 1
                For i = 0 To iLargestIndex
                    ReDim Preserve .UserGroupID(UBound(.UserGroupID) + 1)
                    .UserGroupID(UBound(.UserGroupID)) = CType(tvMemberOf.Nodes(i).Tag, Long)
                Next i

                'password - store this as the username & "entered username" to prevent sharing of passwords referenced on the old password
                'in the user entry history

                'only perform once any of these conditions exist
                If txtPassword.Text.Trim <> "" Or _eMode = enumFormOpeningMode.frmAddMode Or .Username <> ._OrigUsername Then

                    If txtPassword.Text.Trim <> "" Then
                        strOperatorPassword = txtPassword.Text.Trim
                    Else
                        strOperatorPassword = .Password
                        gcmlEncryption.Decrypt(strOperatorPassword)

                        If strOperatorPassword.IndexOf(Chr(253)) > 0 Then
                            strOperatorPassword = strOperatorPassword.Split(Chr(253))(1)
                        End If


                    End If

                    ' Worked example: username "JSmith" and password "abc" give "jsmith" &
                    ' Chr(253) & "abc", which is then encrypted.
                    strOperatorPassword = .Username.ToLower & Chr(253) & strOperatorPassword

                    .Password = strOperatorPassword
                    ' only encrypt once, since encrypt is not one way
                    gcmlEncryption.Encrypt(.Password)

                End If

            End With
            Return True


        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the form to its empty state and zeroes the IDs in _typUser that drive locking and
    ''' validation. Browse and lookup are re-enabled, and the language combo is reset to the current
    ''' language. Any lock must be released before calling this, because it discards _typUser.ID.
    ''' </summary>
    Private Sub ClearUserDetail(ByVal bCleanUserName As Boolean)
        Try
            ' Passing False leaves the typed username in place; every other field is still
            ' cleared.
            If bCleanUserName Then txtUsername.Text = ""
            btnBrowseCode.Visible = True
            txtUsername.SuppressLookup = False
            txtPassword.Text = ""
            txtConfPassword.Text = ""
            txtName.Text = ""
            txtAddress.Text = ""
            txtCity.Text = ""
            txtState.Text = ""
            txtPostCode.Text = ""
            txtCountry.Text = ""
            txtAuthorisationLevel.Text = ""
            _typUser.ID = 0
            _typUser.CountryID = 0
            _typUser.AuthorisationLevelID = 0
            txtTelephone1.Text = ""
            txtTelephone2.Text = ""
            txtMobilePhone.Text = ""
            txtFax.Text = ""
            txtEmail.Text = ""
            txtWebsite.Text = ""
            txtNotes.Text = ""
            lblLastUpdatedDate.Text = ""
            chkActive.Checked = True
            txtDefaultBranch.Text = ""
            txtDefaultWarehouse.Text = ""
            txtDefaultWorkCentre.Text = ""
            txtDefaultDepot.Text = ""
            chkPDAUser.Checked = False
            txtSecurityLevel.Text = ""

            chkDriver.Checked = False
            txtDriver.Text = ""
            clsCommonFunctions.ChangeReadonlyAdvTextbox(txtDriver, True, gtypConnection)

            chkSuperUser.Checked = False

            SetLanguageCombo()
            tvMemberOf.Nodes.Clear()


        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Linear scan of the root nodes, comparing each Tag with the group ID. On any exception it
    ''' reports the error and answers False.
    ''' </summary>
    Private Function IsGroupBelongToUser(ByVal _UserGroupID As Long) As DBConnector.TrueFalseErrorType

        Try

            Dim i As Integer

            With tvMemberOf

                For i = 0 To .Nodes.Count - 1
                    If .Nodes(i).Tag = _UserGroupID Then
                        Return DBConnector.TrueFalseErrorType.True
                    End If

                Next i

                Return DBConnector.TrueFalseErrorType.False
            End With


        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
            Return DBConnector.TrueFalseErrorType.False
        End Try

    End Function

    ''' <summary>
    ''' The default of Nothing makes lLanguageID 0, which means the session's current language. The
    ''' combo index is the array position minus 1, as in LoadLanguages. If no language matches, the
    ''' current selection is left unchanged.
    ''' </summary>
    Private Sub SetLanguageCombo(Optional ByVal lLanguageID As Long = Nothing)

        Try

            Dim intLoop As Integer

            If lLanguageID = 0 Then
                lLanguageID = sysInfo.CurrentLanguageID
            End If

            With cmbLanguage

                For intLoop = 1 To UBound(sysInfo.Languages)
                    If sysInfo.Languages(intLoop).ID = lLanguageID Then .SelectedIndex = intLoop - 1
                Next
            End With

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

End Class
