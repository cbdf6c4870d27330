Imports CentralHandlerLibrary
Imports LANTAVIA_Enums

''' <summary>
''' The host's menu as a tree under the application's root node, to keep the module's secured functions in step with it: Secure adds the
''' selected item (and its missing parents), Remove takes it out, Rename key renames its key in the
''' host and in the secured functions. Secured items are shown in bold.
''' </summary>
Public Class frmMenuSecurity
    Inherits Form

    Private ReadOnly _hstHost As Host
    Private ReadOnly _frmMain As frmMain
    ''' <summary>
    ''' Maps each tree node back to its frmMain menu item, so a rename can also change the item's
    ''' Tag, the key that ApplyPermissions and MenuItem_Click read; the root node is never in it.
    ''' </summary>
    Private ReadOnly _dicMenuItems As New Dictionary(Of TreeNode, ToolStripMenuItem)
    Friend ReadOnly trvMenu As New TreeView With {.Name = "trvMenu", .Location = New Point(8, 8), .Size = New Size(300, 360), .HideSelection = False}
    Friend ReadOnly cmbType As New ComboBox With {.Name = "cmbType", .Location = New Point(320, 28), .Width = 150, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend ReadOnly txtKey As New TextBox With {.Name = "txtKey", .Location = New Point(320, 152), .Width = 150}

    Public Sub New(ByVal hstHost As Host, ByVal frmOwner As frmMain)
        _hstHost = hstHost
        _frmMain = frmOwner
        Name = "frmMenuSecurity"
        Text = "Menu security"
        ClientSize = New Size(480, 376)
        ' The selected item type is passed to the SecurityClass when securing and mapped to a
        ' function type when renaming.
        cmbType.DataSource = [Enum].GetValues(GetType(enumLANTAVIAMenuItemType))
        Dim btnSecure As New Button With {.Name = "btnSecure", .Text = "&Secure", .Location = New Point(320, 60), .Width = 150}
        Dim btnRemove As New Button With {.Name = "btnRemove", .Text = "&Remove", .Location = New Point(320, 92), .Width = 150}
        Dim btnRename As New Button With {.Name = "btnRename", .Text = "Re&name key", .Location = New Point(320, 180), .Width = 150}
        Dim btnClose As New Button With {.Name = "btnClose", .Text = "&Close", .Location = New Point(320, 344), .Width = 150}
        AddHandler btnSecure.Click, Sub() SecureSelected()
        AddHandler btnRemove.Click, Sub() RemoveSelected()
        AddHandler btnRename.Click, Sub() RenameSelected(txtKey.Text.Trim)
        AddHandler btnClose.Click, Sub() Close()
        ' Selecting a node copies its key into txtKey, so a rename starts from the current key.
        AddHandler trvMenu.AfterSelect, Sub() txtKey.Text = KeyOf(trvMenu.SelectedNode)
        Controls.AddRange(New Control() {trvMenu, New Label With {.Text = "Item type:", .Location = New Point(320, 10), .AutoSize = True}, cmbType, btnSecure, btnRemove,
                                         New Label With {.Text = "Key:", .Location = New Point(320, 134), .AutoSize = True}, txtKey, btnRename, btnClose})
        ' The tree is built in the constructor, and ShowSecured already asks the SecurityClass for
        ' each key there.
        LoadTree()
        ' The default type is chosen on Load, once the data-bound combo has its items.
        AddHandler Load, Sub() cmbType.SelectedItem = enumLANTAVIAMenuItemType.Node
    End Sub

    ''' <summary>Under the application's root, the top-level menus carry a cls_MenuStructure in their Tag, their items the key as a String.</summary>
    Private Sub LoadTree()
        ' The root carries a cls_MenuStructure like the top-level menus, so KeyOf and ShowSecured
        ' treat it as a menu with the key "mnuexample".
        Dim ndeRoot As New TreeNode("Security example") With {.Tag = New cls_MenuStructure With {._DecryptedMenuName = "mnuexample"}}
        trvMenu.Nodes.Add(ndeRoot)
        For Each mnuTop As ToolStripMenuItem In _frmMain.mnuMain.Items
            ' The File menu has no Tag, so it never appears in the tree.
            If mnuTop.Tag Is Nothing Then Continue For
            ' Replace strips the mnemonic markers from the captions, for example "User &groups"
            ' becomes "User groups".
            Dim ndeTop As New TreeNode(mnuTop.Text.Replace("&", "")) With {.Tag = New cls_MenuStructure With {._DecryptedMenuName = CStr(mnuTop.Tag)}}
            _dicMenuItems(ndeTop) = mnuTop
            For Each mnuItem As ToolStripMenuItem In mnuTop.DropDownItems
                Dim ndeItem As New TreeNode(mnuItem.Text.Replace("&", "")) With {.Tag = CStr(mnuItem.Tag)}
                _dicMenuItems(ndeItem) = mnuItem
                ndeTop.Nodes.Add(ndeItem)
            Next
            ndeRoot.Nodes.Add(ndeTop)
        Next
        trvMenu.ExpandAll()
        ShowSecured()
    End Sub

    Private Shared Function KeyOf(ByVal ndeNode As TreeNode) As String
        If ndeNode Is Nothing Then Return ""
        ' A node's key lives either in a cls_MenuStructure (root and menus) or as a plain String
        ' (items); no selected node gives "".
        If TypeOf ndeNode.Tag Is cls_MenuStructure Then Return CType(ndeNode.Tag, cls_MenuStructure)._DecryptedMenuName
        Return CStr(ndeNode.Tag)
    End Function

    Private Sub ShowSecured()
        Dim fntBold As New Font(trvMenu.Font, FontStyle.Bold)
        ' The root is added to the dictionary's nodes so it is checked as well; a node is bold
        ' when its key exists as a secured function.
        For Each ndeNode As TreeNode In _dicMenuItems.Keys.Concat({trvMenu.Nodes(0)})
            ndeNode.NodeFont = If(_hstHost.Security.FunctionExists(KeyOf(ndeNode)), fntBold, trvMenu.Font)
        Next
    End Sub

    ''' <summary>Reloads the permissions after a change, and the menu follows them.</summary>
    Private Sub AfterChange()
        ' Permissions are reloaded before the menu is re-enabled, otherwise ApplyPermissions would
        ' still see the old ones.
        _hstHost.Security.Refresh()
        _frmMain.ApplyPermissions()
        ShowSecured()
    End Sub

    Friend Sub SecureSelected()
        If trvMenu.SelectedNode Is Nothing Then Return
        ' The whole tree view is passed, and the selected node and its missing parents are found
        ' from it.
        _hstHost.Security.AddSelectedNodeSecurity(trvMenu, CType(cmbType.SelectedItem, enumLANTAVIAMenuItemType))
        AfterChange()
    End Sub

    Friend Sub RemoveSelected()
        If trvMenu.SelectedNode Is Nothing Then Return
        _hstHost.Security.RemoveNodeSecurity(trvMenu.SelectedNode)
        AfterChange()
    End Sub

    ''' <summary>Gives the selected item a new key, in the host's menu and in the secured functions.</summary>
    Friend Sub RenameSelected(ByVal sNewKey As String)
        Dim ndeNode As TreeNode = trvMenu.SelectedNode
        ' An empty key or one equal to the current key changes nothing; retyping "mnuadduser" over
        ' itself, for example, returns here.
        If ndeNode Is Nothing OrElse sNewKey = "" OrElse sNewKey = KeyOf(ndeNode) Then Return
        ' The function type comes from the combo, not from the node, so the type chosen there is
        ' the one stored with the new key.
        Dim eType As enumFunctionType = clsMenuItemCommon.MapSecurityFunctionType(CType(cmbType.SelectedItem, enumLANTAVIAMenuItemType))
        ' The local tags change only after the database update succeeded, so on failure the tree
        ' and the menu keep the old key.
        If Not _hstHost.Security.UpdateMultipleMenuSecurityItems(KeyOf(ndeNode), sNewKey, ndeNode.Text, eType) Then Return
        If TypeOf ndeNode.Tag Is cls_MenuStructure Then
            CType(ndeNode.Tag, cls_MenuStructure)._DecryptedMenuName = sNewKey
        Else
            ndeNode.Tag = sNewKey
        End If
        ' Only nodes that map to a menu item update a Tag there; the root changes only in the
        ' tree.
        If _dicMenuItems.ContainsKey(ndeNode) Then _dicMenuItems(ndeNode).Tag = sNewKey
        AfterChange()
    End Sub
End Class
