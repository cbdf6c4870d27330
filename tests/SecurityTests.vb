Imports CentralHandlerLibrary
Imports DBConnector

''' <summary>What a host asks of SecurityClass: permissions, user checks and menu security.</summary>
Public Class SecurityTests

    <Fact>
    Public Sub Permission_follows_user_group_function_group_and_function()
        ' Built on an empty file rather than the sample, so the only rows are the ones inserted
        ' below.
        Dim hstHost As New Example.Host(TestDatabase.NewFile(), Example.Host.DefaultLanguageID, False)
        Dim dbcData As SQLServer = TestDatabase.Data(hstHost)
        Dim lClerkID As Long = TestDatabase.AddUser(hstHost, "clerk", "secret")
        ' mnuOne and mnuTwo go into FG, while mnuThree stays outside every group.
        dbcData.Execute("INSERT INTO [Function] (ID, Code, Type) VALUES (1, 'mnuOne', 2), (2, 'mnuTwo', 2), (3, 'mnuThree', 2)")
        dbcData.Execute("INSERT INTO FunctionGroup (ID, Code) VALUES (1, 'FG')")
        dbcData.Execute("INSERT INTO Function_FunctionGroup (FunctionID, FunctionGroupID) VALUES (1, 1), (2, 1)")
        dbcData.Execute("INSERT INTO UserGroup (ID, Code) VALUES (1, 'UG')")
        dbcData.Execute("INSERT INTO UserGroup_FunctionGroup (UserGroupID, FunctionGroupID) VALUES (1, 1)")
        ' This completes the chain user → user group → function group → function that Permission
        ' follows. Removing any link would make every Permission check false.
        dbcData.Execute("INSERT INTO User_UserGroup (UserID, UserGroupID) VALUES (@p0, 1)", lClerkID)

        Assert.True(hstHost.Login("clerk", "secret"))
        Assert.False(hstHost.Security.IsSuperUser)
        ' "MNUONE" matches the stored "mnuOne", so the code lookup ignores case.
        Assert.True(hstHost.Security.Permission("MNUONE"))
        Assert.True(hstHost.Security.Permission("mnuTwo"))
        ' mnuThree exists but is reachable through no function group of clerk.
        Assert.False(hstHost.Security.Permission("mnuThree"))
        Assert.True(hstHost.Security.CheckUserIsActive(lClerkID))
        Assert.False(hstHost.Security.CheckUserIsSuperuser(lClerkID))
        ' On a new database, user 1 reports as superuser while the freshly added clerk does not.
        Assert.True(hstHost.Security.CheckUserIsSuperuser(1))

        ' The row is changed behind the logged-in session. Both checks below read the current
        ' Active flag, so even the correct password no longer logs in.
        dbcData.Execute("UPDATE [User] SET Active = 0 WHERE ID = @p0", lClerkID)
        Assert.False(hstHost.Security.CheckUserIsActive(lClerkID))
        Assert.False(hstHost.Login("clerk", "secret"))
    End Sub

    <Fact>
    Public Sub Menu_security_adds_parents_removes_and_renames()
        Dim hstHost As New Example.Host(TestDatabase.NewFile(), Example.Host.DefaultLanguageID, False)
        Assert.True(hstHost.Login("admin", "admin"))
        Dim trvMenu As New TreeView
        Dim ndeRoot As TreeNode = trvMenu.Nodes.Add("Example")
        ' Tags come in two forms: cls_MenuStructure for the branches and a plain string for the
        ' leaf. Both must yield a code.
        ndeRoot.Tag = New cls_MenuStructure With {._DecryptedMenuName = "mnuexample"}
        Dim ndeUsers As TreeNode = ndeRoot.Nodes.Add("Users")
        ndeUsers.Tag = New cls_MenuStructure With {._DecryptedMenuName = "mnuusers"}
        Dim ndeAdd As TreeNode = ndeUsers.Nodes.Add("Add user")
        ndeAdd.Tag = "mnuadduser"

        trvMenu.SelectedNode = ndeAdd
        ' Only the leaf is selected, yet rows are created for its two ancestors as well. Parents
        ' get the Node type and the leaf gets Button.
        Assert.True(hstHost.Security.AddSelectedNodeSecurity(trvMenu, LANTAVIA_Enums.enumLANTAVIAMenuItemType.Button))
        Dim dtbRows As DataTable = TestDatabase.Data(hstHost).Query("SELECT ID, Code, ParentID, Type, SortingPosition, UserID, Description FROM [Function] ORDER BY SortingPosition")
        Assert.Equal({"mnuexample", "mnuusers", "mnuadduser"}, dtbRows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Code"))).ToArray)
        ' Root has ParentID 0, and each later row points at the previous one, giving a three-deep
        ' chain.
        Assert.Equal(0L, dtbRows.Rows(0)("ParentID"))
        Assert.Equal(dtbRows.Rows(0)("ID"), dtbRows.Rows(1)("ParentID"))
        Assert.Equal(dtbRows.Rows(1)("ID"), dtbRows.Rows(2)("ParentID"))
        Assert.Equal(CLng(LANTAVIA_Enums.enumFunctionType.Node), dtbRows.Rows(1)("Type"))
        Assert.Equal(CLng(LANTAVIA_Enums.enumFunctionType.Button), dtbRows.Rows(2)("Type"))
        ' The description is taken from the node's text.
        Assert.Equal("Add user", dtbRows.Rows(2)("Description"))
        Assert.All(dtbRows.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(hstHost.Security.UserID, CLng(r("UserID"))))
        Assert.True(CLng(dtbRows.Rows(1)("SortingPosition")) < CLng(dtbRows.Rows(2)("SortingPosition")))

        ' Removing the middle node re-parents its child to the root rather than deleting it.
        Assert.True(hstHost.Security.RemoveNodeSecurity(ndeUsers))
        Assert.Equal(dtbRows.Rows(0)("ID"), TestDatabase.Data(hstHost).Query("SELECT ParentID FROM [Function] WHERE Code = 'mnuadduser'").Rows(0)(0))
        Assert.Equal(0, TestDatabase.Data(hstHost).Query("SELECT ID FROM [Function] WHERE Code = 'mnuusers'").Rows.Count)

        ' Code and description change in place: the old code disappears and no second row is left
        ' behind.
        Assert.True(hstHost.Security.UpdateMultipleMenuSecurityItems("mnuadduser", "mnunewuser", "New user", LANTAVIA_Enums.enumFunctionType.Button))
        Assert.Equal("New user", TestDatabase.Data(hstHost).Query("SELECT Description FROM [Function] WHERE Code = 'mnunewuser'").Rows(0)(0))
        Assert.Equal(0, TestDatabase.Data(hstHost).Query("SELECT ID FROM [Function] WHERE Code = 'mnuadduser'").Rows.Count)

        ' RemoveNodeSecurity finds the row through the node's tag, so the tag must carry the
        ' renamed code first.
        ndeAdd.Tag = "mnunewuser"
        Assert.True(hstHost.Security.RemoveNodeSecurity(ndeAdd))
        Assert.Equal(0, TestDatabase.Data(hstHost).Query("SELECT ID FROM [Function] WHERE Code = 'mnunewuser'").Rows.Count)
    End Sub

End Class
