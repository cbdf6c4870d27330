''' <summary>
''' The host's main window: a menu that opens each screen of the module by its menu key. An item
''' is enabled when the logged-in user has the permission of its key.
''' </summary>
Public Class frmMain
    Inherits Form

    Private ReadOnly _hstHost As Host
    Friend ReadOnly mnuMain As New MenuStrip With {.Name = "mnuMain"}

    ''' <summary>True when the window was closed through Log out.</summary>
    Public Property LoggedOut As Boolean

    Public Sub New(ByVal hstHost As Host)
        _hstHost = hstHost
        Name = "frmMain"
        Text = "Security example host - " & hstHost.Handler.UserName
        ClientSize = New Size(1000, 400)
        Dim mnuFile As New ToolStripMenuItem("&File")
        mnuFile.DropDownItems.Add("&Log out", Nothing, AddressOf LogOut_Click)
        mnuFile.DropDownItems.Add("E&xit", Nothing, Sub() Close())
        mnuMain.Items.Add(mnuFile)
        AddMenu("&Users", "mnuusers", "&Add", "mnuadduser", "&Edit", "mnuedituser", "&View", "mnuviewuser", "&Listing", "mnuuserlisting")
        AddMenu("User &groups", "mnuusergroups", "&Add", "mnuusergroup_add", "&Edit", "mnuusergroup_edit", "&View", "mnuusergroup_view", "&Listing", "mnuusergroup_listing")
        AddMenu("&Function groups", "mnufunctiongroups", "&Add", "mnufunctiongroup_add", "&Edit", "mnufunctiongroup_edit", "&View", "mnufunctiongroup_view", "&Listing", "mnufunctiongroup_listing")
        AddMenu("&Web function groups", "mnuwebfunctiongroups", "&Add", "mnuwebfunctiongroup_add", "&Edit", "mnuwebfunctiongroup_edit", "&View", "mnuwebfunctiongroup_view", "&Listing", "mnuwebfunctiongroup_listing")
        AddMenu("F&unctions", "mnufunctions", "&Functions", "mnufunction_edit", "Functions (&view)", "mnufunction_view", "&Web functions", "mnuwebfunction_edit", "Web functions (v&iew)", "mnuwebfunction_view")
        AddMenu("&Reports", "mnureports", "&Who has a function", "mnufunctionusers", "A user's &permissions", "mnuuserpermissions")
        AddMenu("&Account", "mnuaccount", "Change &password", "mnuchangepassword", "Change &authorisation", "mnuchangeauthorisation")
        AddMenu("A&dministration", "mnuadministration", "&Menu security", "mnumenusecurity")
        MainMenuStrip = mnuMain
        Controls.Add(mnuMain)
        ApplyPermissions()
    End Sub

    ''' <summary>Adds a top-level menu and its items, given as pairs of caption and menu key.</summary>
    Private Sub AddMenu(ByVal sCaption As String, ByVal sKey As String, ByVal ParamArray asItems() As String)
        Dim mnuTop As New ToolStripMenuItem(sCaption) With {.Name = sKey, .Tag = sKey}
        For i As Integer = 0 To asItems.Length - 1 Step 2
            mnuTop.DropDownItems.Add(New ToolStripMenuItem(asItems(i), Nothing, AddressOf MenuItem_Click) With {.Name = asItems(i + 1), .Tag = asItems(i + 1)})
        Next
        mnuMain.Items.Add(mnuTop)
    End Sub

    ''' <summary>Enables each item whose key the user has the permission of, and each menu that holds such an item.</summary>
    Friend Sub ApplyPermissions()
        For Each mnuTop As ToolStripMenuItem In mnuMain.Items
            If mnuTop.Tag Is Nothing Then Continue For
            For Each mnuItem As ToolStripMenuItem In mnuTop.DropDownItems
                mnuItem.Enabled = _hstHost.Security.Permission(CStr(mnuItem.Tag))
            Next
            mnuTop.Enabled = mnuTop.DropDownItems.Cast(Of ToolStripMenuItem).Any(Function(mnuItem) mnuItem.Enabled)
        Next
    End Sub

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sKey As String = CStr(CType(sender, ToolStripMenuItem).Tag)
        If sKey = "mnumenusecurity" Then
            If _hstHost.Security.Permission(sKey) Then Call New frmMenuSecurity(_hstHost, Me).Show()
        Else
            _hstHost.GetMenuForm(sKey, True)
        End If
    End Sub

    Private Sub LogOut_Click(ByVal sender As Object, ByVal e As EventArgs)
        LoggedOut = True
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToList
            If frmOpen IsNot Me Then frmOpen.Close()
        Next
        Close()
    End Sub
End Class
