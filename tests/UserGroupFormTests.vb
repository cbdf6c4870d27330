''' <summary>User-group maintenance through frmUserGroup, as the example opens it.</summary>
Public Class UserGroupFormTests
    Implements IDisposable

    ''' <summary>
    ''' Closes all forms, including those of the second host created later.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    ''' <summary>
    ''' Reads the first column as Longs and sorts them, so comparisons ignore row order. The SQL is
    ''' concatenated only with numeric IDs.
    ''' </summary>
    Private Shared Function Links(ByVal dbcData As DBConnector.SQLServer, ByVal sSQL As String) As Long()
        Return dbcData.Query(sSQL).Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).OrderBy(Function(l) l).ToArray
    End Function

    <Fact>
    Public Sub Adds_edits_and_translates_user_groups()
        Dim sFile As String = TestDatabase.NewFile()
        Dim hstHost As Example.Host = Sample.NewHost(sFile)
        Dim swrMessages As IO.StringWriter = Ui.CaptureMessages()
        Dim dbcData As DBConnector.SQLServer = TestDatabase.Data(hstHost)
        dbcData.Execute("INSERT INTO Function_FunctionGroup (FunctionID, FunctionGroupID) VALUES (1, 1), (3, 2)")

        Dim frmAdd As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuusergroup_add", False))
        Ui.Type(frmAdd, "txtGroupName", "UG9")
        Ui.Type(frmAdd, "txtDescription", "Sales")
        For Each sUser As String In {"ann", "bob"}
            ' Each add opens a modal user list, answered by the timer armed just before the click.
            Ui.PickWhenShown(Of BrataTec.frmUserListBox)(sUser)
            Ui.Click(frmAdd, "btnAdd")
        Next
        For Each sGroup As String In {"FG1", "FG2"}
            Ui.PickWhenShown(Of BrataTec.frmFunctionGroup_ListBox)(sGroup)
            Ui.Click(frmAdd, "btnAddFunctGroup")
        Next
        Ui.Click(frmAdd, "btnSave")
        Dim lGroup As Long = CLng(dbcData.Query("SELECT ID FROM UserGroup WHERE Code = 'UG9'").Rows(0)(0))
        ' ann and bob have IDs 2 and 3, so both were linked to the new group.
        Assert.Equal({2L, 3L}, Links(dbcData, "SELECT UserID FROM User_UserGroup WHERE UserGroupID = " & lGroup))
        Assert.Equal({1L, 2L}, Links(dbcData, "SELECT FunctionGroupID FROM UserGroup_FunctionGroup WHERE UserGroupID = " & lGroup))

        ' An existing code is refused.
        Ui.Type(frmAdd, "txtGroupName", "ug1")
        Ui.Click(frmAdd, "btnSave")
        Assert.Contains("[frmUserGroup_7]", swrMessages.ToString)

        ' Edit: drop bob, new description; a second active touch-screen group is refused.
        dbcData.Execute("UPDATE UserGroup SET IsTouchScreenGroup = 1 WHERE Code = 'UG1'")
        Dim frmEdit As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuusergroup_edit", False))
        Ui.Type(frmEdit, "txtGroupName", "UG9")
        Dim trvMembers As TreeView = Ui.Find(Of TreeView)(frmEdit, "tvMembers")
        trvMembers.SelectedNode = trvMembers.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "bob")
        Ui.Click(frmEdit, "btnRemove")
        Ui.Type(frmEdit, "txtDescription", "Sales team")
        Ui.Find(Of CheckBox)(frmEdit, "chkTouchScreen").Checked = True
        ' The first save is refused, so bob's removal and the new description land only with the
        ' second save.
        Ui.Click(frmEdit, "btnSave")
        Assert.Contains("[frmUserGroup_3] The group UG1 is already the touch-screen group.", swrMessages.ToString)
        Ui.Find(Of CheckBox)(frmEdit, "chkTouchScreen").Checked = False
        Ui.Click(frmEdit, "btnSave")
        Assert.Equal({2L}, Links(dbcData, "SELECT UserID FROM User_UserGroup WHERE UserGroupID = " & lGroup))
        Assert.Equal("Sales team", dbcData.Query("SELECT Description FROM UserGroup WHERE ID = " & lGroup).Rows(0)(0))

        ' Another group's code is refused on edit too.
        Ui.Type(frmEdit, "txtGroupName", "UG2")
        Ui.Type(frmEdit, "txtGroupName", "UG1")
        Ui.Click(frmEdit, "btnSave")
        Assert.Equal(1, dbcData.Query("SELECT ID FROM UserGroup WHERE Code = 'UG1'").Rows.Count)
        ' Clearing resets the form so nothing from the refused edit stays loaded.
        Ui.Click(frmEdit, "btnClear")

        ' The member has the functions of the group's function groups.
        Assert.True(hstHost.Login("ann", "annpw"))
        Assert.True(hstHost.Security.Permission("F1"))
        Assert.True(hstHost.Security.Permission("F3"))
        Assert.False(hstHost.Security.Permission("F2"))
        ' Forms of the first host are closed before the second host opens its own.
        Ui.CloseAll()

        ' In the second language the texts go to UserGroup_ML and show in that language only.
        Dim hstGerman As New Example.Host(sFile, 2, False)
        Assert.True(hstGerman.Login("admin", "admin"))
        frmEdit = Ui.Shown(Of Form)(hstGerman.GetMenuForm("mnuusergroup_edit", False))
        Ui.Type(frmEdit, "txtGroupName", "UG9")
        Ui.Type(frmEdit, "txtDescription", "Verkauf")
        Ui.Click(frmEdit, "btnSave")
        ' The base row keeps its description; the language 2 text goes elsewhere.
        Assert.Equal("Sales team", dbcData.Query("SELECT Description FROM UserGroup WHERE ID = " & lGroup).Rows(0)(0))

        ' UG1 keeps its code, but another group has that code in this language: refused.
        dbcData.Execute("UPDATE UserGroup_ML SET Code = 'UG1' WHERE UserGroupID = @p0", lGroup)
        Ui.Type(frmEdit, "txtGroupName", "UG1")
        Ui.Type(frmEdit, "txtDescription", "Sachbearbeiter")
        Ui.Click(frmEdit, "btnSave")
        Assert.Equal(0, dbcData.Query("SELECT ID FROM UserGroup_ML WHERE UserGroupID = 1").Rows.Count)
        ' The code is restored so UG9 can be loaded again below.
        dbcData.Execute("UPDATE UserGroup_ML SET Code = 'UG9' WHERE UserGroupID = @p0", lGroup)
        Ui.Click(frmEdit, "btnClear")
        Ui.Type(frmEdit, "txtGroupName", "UG9")
        ' Reloading in language 2 shows that language's description, not "Sales team".
        Assert.Equal("Verkauf", Ui.Find(Of TextBox)(frmEdit, "txtDescription").Text)

        ' View mode is read-only.
        Dim frmView As Form = Ui.Shown(Of Form)(hstGerman.GetMenuForm("mnuusergroup_view", False))
        ' The view form loads the same language-2 text, but disables editing and adding.
        Ui.Type(frmView, "txtGroupName", "UG9")
        Assert.Equal("Verkauf", Ui.Find(Of TextBox)(frmView, "txtDescription").Text)
        Assert.True(Ui.Find(Of TextBox)(frmView, "txtDescription").ReadOnly)
        Assert.False(Ui.Find(Of Button)(frmView, "btnAdd").Enabled)
    End Sub

End Class
