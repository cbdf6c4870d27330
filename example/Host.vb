Imports BrataTec
Imports CentralHandlerLibrary

''' <summary>
''' Plays the part of the host application that loads the Security module: it opens the database,
''' creates the central handler and the SecurityClass, logs a user in and answers the module's
''' requests for forms by menu key.
''' </summary>
Public Class Host
    Implements iApplicationObject

    ''' <summary>The host's default language (the first of the stand-in languages).</summary>
    Public Const DefaultLanguageID As Long = 1

    ''' <summary>
    ''' Handler is the hub the host builds in the constructor; the database connector, the language
    ''' settings, the multilingual processor and the SecurityClass are all reached through it, and
    ''' frmMain reads Handler.UserName from it for its title.
    ''' </summary>
    Public ReadOnly Property Handler As Handler
    Public ReadOnly Property Security As SecurityClass

    Public Sub New(ByVal sDatabaseFile As String, ByVal lLanguageID As Long, ByVal bInteractive As Boolean)
        ' The handler is created first with ApplicationObject pointing back at this host, and the
        ' database and language are set on it before the multilingual processor and the
        ' SecurityClass are constructed, so it already carries them when those objects receive it.
        Handler = New Handler With {.Interactive = bInteractive, .ApplicationObject = Me}
        Handler.DatabaseObject = New DBConnector.SQLServer(sDatabaseFile)
        Handler.Language = New clsLanguage With {.CurrentLanguageID = lLanguageID, .DefaultLanguageID = DefaultLanguageID}
        Handler.MultiLingualObject = New Multilingual.Processor(Handler)
        Security = New SecurityClass(Handler)
        ' SecurityObject can only be assigned once the SecurityClass exists, so it is the last
        ' step of the wiring.
        Handler.SecurityObject = Security
    End Sub

    ''' <summary>Logs the user in; an inactive user is refused. Returns whether the user is logged in.</summary>
    Public Function Login(ByVal sUserName As String, ByVal sPassword As String) As Boolean
        ' The checks run in a fixed order (blank name, credentials, active state), and the first
        ' that fails shows its own message and returns False; a name of only spaces is refused
        ' before the database is asked.
        If sUserName.Trim = "" Then
            Handler.Msg_Handler("Enter a user name.", MsgBoxStyle.Exclamation)
            Return False
        End If
        If Not Security.Login(sUserName, sPassword, False) Then
            Handler.Msg_Handler("The user name or the password is wrong.", MsgBoxStyle.Exclamation)
            Return False
        End If
        ' Security.UserID is read here, after a successful Security.Login, so this check relies on
        ' the user found by that call.
        If Not Security.CheckUserIsActive(Security.UserID) Then
            Handler.Msg_Handler("The user " & sUserName & " is not active.", MsgBoxStyle.Exclamation)
            Return False
        End If
        ' The user name is recorded on the handler only when all three checks have passed.
        Handler.UserName = sUserName
        Return True
    End Function

    ''' <summary>Asks for user name and password until a user logs in (True) or the login is cancelled (False).</summary>
    Public Function AskLogin() As Boolean
        ' Each pass builds a fresh dialog that the Using block disposes, so after a failed attempt
        ' the message box shows and the dialog opens again with empty boxes; Cancel or closing the
        ' dialog ends the loop with False.
        Do
            Using frmAsk As New frmLogin
                If frmAsk.ShowDialog() <> DialogResult.OK Then Return False
                If Login(frmAsk.UserName, frmAsk.Password) Then Return True
            End Using
        Loop
    End Function

    ''' <summary>A new form for a menu key, in the mode the key implies; Nothing when the user lacks the permission.</summary>
    Public Function GetMenuForm(ByVal sMenuName As String, ByVal bShow As Boolean) As Form Implements iApplicationObject.GetMenuForm
        ' The permission is checked with the key as given, while the form lookup below uses it
        ' lower-cased, so "mnuAddUser" still finds the "mnuadduser" form.
        If Not Security.Permission(sMenuName) Then Return Nothing
        ' An unknown key gives Nothing, and then nothing is shown and Nothing is returned.
        Dim frmNew As Form = NewMenuForm(sMenuName.ToLower)
        If frmNew IsNot Nothing AndAlso bShow Then frmNew.Show()
        Return frmNew
    End Function

    Private Function NewMenuForm(ByVal sKey As String) As Form
        ' Web and non-web keys share one Case each; the prefix alone sets the web flag, for
        ' example "mnuwebfunctiongroup_add" opens frmFunctionGroup with IsWebGroup True and
        ' "mnufunctiongroup_add" with False.
        Dim bWeb As Boolean = sKey.StartsWith("mnuweb")
        Select Case sKey
            Case "mnuadduser"
                Return New frmUser With {.Mode = ICS_Enums.enumFormOpeningMode.frmAddMode}
            Case "mnuedituser"
                Return New frmUser With {.Mode = ICS_Enums.enumFormOpeningMode.frmViewEditMode}
            Case "mnuviewuser"
                Return New frmUser With {.Mode = ICS_Enums.enumFormOpeningMode.frmViewReadOnlyMode}
            Case "mnuuserlisting"
                Return New frmUserListBox With {.Mode = ICS_Enums.enumFormOpeningMode.Listing}
            Case "mnuusergroup_add"
                Return New frmUserGroup With {.Mode = ICS_Enums.enumFormOpeningMode.AddNew}
            Case "mnuusergroup_edit"
                Return New frmUserGroup With {.Mode = ICS_Enums.enumFormOpeningMode.EditWithBrowse}
            Case "mnuusergroup_view"
                Return New frmUserGroup With {.Mode = ICS_Enums.enumFormOpeningMode.ViewWithBrowse}
            Case "mnuusergroup_listing"
                Return New frmUserGroup_ListBox With {.Mode = LANTAVIA_Enums.enumFormOpeningMode.enmLoads_As_Listing}
            Case "mnufunctiongroup_add", "mnuwebfunctiongroup_add"
                Return New frmFunctionGroup With {.IsWebGroup = bWeb, .Mode = ICS_Enums.enumFormOpeningMode.AddNew}
            Case "mnufunctiongroup_edit", "mnuwebfunctiongroup_edit"
                Return New frmFunctionGroup With {.IsWebGroup = bWeb, .Mode = ICS_Enums.enumFormOpeningMode.EditWithBrowse}
            Case "mnufunctiongroup_view", "mnuwebfunctiongroup_view"
                Return New frmFunctionGroup With {.IsWebGroup = bWeb, .Mode = ICS_Enums.enumFormOpeningMode.ViewWithBrowse}
            Case "mnufunctiongroup_listing", "mnuwebfunctiongroup_listing"
                Return New frmFunctionGroup_ListBox With {.IsWebGroup = bWeb, .Mode = ICS_Enums.enumFormOpeningMode.MAINTENANCE_SCREEN}
            Case "mnufunction_edit", "mnuwebfunction_edit"
                Return New frmFunction With {.WebMode = bWeb, .Mode = LANTAVIA_Enums.enumFormOpeningMode.Edit}
            Case "mnufunction_view", "mnuwebfunction_view"
                Return New frmFunction With {.WebMode = bWeb, .Mode = LANTAVIA_Enums.enumFormOpeningMode.View}
            Case "mnufunctionusers"
                Return New frmFunctionUsers
            Case "mnuuserpermissions"
                Return New frmUserPermissions
            Case "mnuchangepassword"
                ' Unlike the other keys, this form is supplied by the SecurityClass instead of
                ' being created here.
                Return Security.ChangePassword()
            Case "mnuchangeauthorisation"
                Return New frmChangeAuthorisation
        End Select
        ' "mnumenusecurity" has no Case and falls through to Nothing; frmMain opens that screen
        ' itself.
        Return Nothing
    End Function

    ''' <summary>A new pick list for a menu key, in its list-box mode.</summary>
    Public Function GetForm(ByVal sMenuName As String) As Form Implements iApplicationObject.GetForm
        ' Unlike GetMenuForm, no permission is checked here and nothing is shown; the caller
        ' receives the pick list and decides what to do with it.
        Select Case sMenuName.ToLower
            Case "mnuuserlistbox"
                Return New frmUserListBox With {.Mode = ICS_Enums.enumFormOpeningMode.Listbox}
            Case "mnuusergroup_listbox"
                Return New frmUserGroup_ListBox With {.Mode = LANTAVIA_Enums.enumFormOpeningMode.enmLoads_As_ListBox}
            Case "mnufunctiongroup_listbox", "mnuwebfunctiongroup_listbox"
                ' The same "mnuweb" prefix rule as in NewMenuForm decides IsWebGroup for the two
                ' pick-list keys.
                Return New frmFunctionGroup_ListBox With {.IsWebGroup = sMenuName.ToLower.StartsWith("mnuweb"), .Mode = ICS_Enums.enumFormOpeningMode.SELECTION_SCREEN}
            Case "mnufunction_listbox"
                Return New frmFunctionListing With {.Mode = ICS_Enums.enumFormOpeningMode.LISTBOX}
            Case "mnubranch_listbox"
                Return HostList("frmBranchListbox", "Branch")
            Case "mnuwarehouse_listbox"
                Return HostList("frmWarehouseListbox", "Warehouse")
            Case "mnudepot_listbox"
                Return HostList("frmDepotListbox", "Depot")
            Case "mnuworkcentre_listbox"
                Return HostList("frmWorkCentreListbox", "Work Centre")
            Case "mnudriver_listbox"
                Return HostList("frmDriverListbox", "Driver")
        End Select
        Return Nothing
    End Function

    ''' <summary>The host's own pick lists: a plain listing of one of its tables.</summary>
    Private Function HostList(ByVal sName As String, ByVal sCaption As String) As Form
        ' The host's own lists share one generic listing form, told apart only by Name and
        ' caption.
        Dim frmList As New AdvancedSearch.Listing With {.Name = sName, .Text = sCaption, .Mode = ICS_Enums.enumFormOpeningMode.Listbox, .CentralHandler = Handler}
        ' Initialise is deferred to the Load event, so it runs when the form is first shown, after
        ' Mode and CentralHandler have been set by the initialiser above.
        AddHandler frmList.Load, Sub() frmList.Initialise()
        Return frmList
    End Function

End Class
