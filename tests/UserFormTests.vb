''' <summary>User maintenance through frmUser, as the example opens it.</summary>
Public Class UserFormTests
    Implements IDisposable

    ''' <summary>
    ''' Closes every form the test opened, including any dialog a failed step left behind.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    <Fact>
    Public Sub Adds_edits_and_refuses_users()
        Dim hstHost As Example.Host = Sample.NewHost()
        ' Messages go to standard error, so they are checked by their bracketed keys in this
        ' writer.
        Dim swrMessages As IO.StringWriter = Ui.CaptureMessages()
        Dim dbcData As DBConnector.SQLServer = TestDatabase.Data(hstHost)

        ' Add a super user in two groups.
        Dim frmAdd As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuadduser", False))
        ' Type leaves each box, so the form's leave handlers run as they would for a user.
        Ui.Type(frmAdd, "txtUsername", "Dan")
        Ui.Type(frmAdd, "txtPassword", "danpw")
        Ui.Type(frmAdd, "txtConfPassword", "danpw")
        Ui.Type(frmAdd, "txtName", "Dan Driver")
        Ui.Type(frmAdd, "txtCountry", "NZ")
        ' The pick is armed before the click because btnAdd opens a modal list that blocks. The
        ' timer answers it with the group's row and Select.
        For Each sGroup As String In {"UG1", "UG2"}
            Ui.PickWhenShown(Of BrataTec.frmUserGroup_ListBox)(sGroup)
            Ui.Click(frmAdd, "btnAdd")
        Next
        Ui.Find(Of CheckBox)(frmAdd, "chkSuperUser").Checked = True
        Ui.Click(frmAdd, "btnSave")
        Dim drwDan As DataRow = dbcData.Query("SELECT * FROM [User] WHERE Username = 'Dan'").Rows(0)
        Assert.Equal("Dan Driver", drwDan("Name"))
        ' The country typed as NZ is saved as -1 on this database.
        Assert.Equal(-1L, drwDan("CountryID"))
        ' UG1 and UG2 have IDs 1 and 2 in the sample.
        Assert.Equal({1L, 2L}, dbcData.Query("SELECT UserGroupID FROM User_UserGroup WHERE UserID = @p0 ORDER BY 1", drwDan("ID")).Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).ToArray)
        Assert.True(hstHost.Security.CheckUserIsSuperuser(CLng(drwDan("ID"))))

        ' Empty and existing user names are refused.
        Ui.Type(frmAdd, "txtUsername", "")
        Ui.Click(frmAdd, "btnSave")
        ' An empty username is refused with message frmUser_3.
        Assert.Contains("[frmUser_3]", swrMessages.ToString)
        Ui.Type(frmAdd, "txtUsername", "ann")
        Ui.Type(frmAdd, "txtPassword", "x")
        Ui.Type(frmAdd, "txtConfPassword", "x")
        Ui.Type(frmAdd, "txtCountry", "AU")
        Ui.Click(frmAdd, "btnSave")
        ' ann already exists, so the save is refused even with new password and country. The count
        ' stays at admin, ann, bob, cy and Dan.
        Assert.Contains("[frmUser_7]", swrMessages.ToString)
        Assert.Equal(5, dbcData.Query("SELECT ID FROM [User]").Rows.Count)

        ' Edit bob: rename, leave a group, make inactive.
        Dim lBob As Long = CLng(dbcData.Query("SELECT ID FROM [User] WHERE Username = 'bob'").Rows(0)(0))
        ' bob is given UG2 directly, so after UG1 is removed he must keep exactly UG2.
        dbcData.Execute("INSERT INTO User_UserGroup (UserID, UserGroupID) VALUES (@p0, 2)", lBob)
        Dim frmEdit As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuedituser", False))
        Ui.Type(frmEdit, "txtUsername", "bob")
        Assert.Equal("bob", Ui.Find(Of TextBox)(frmEdit, "txtName").Text)
        Assert.Equal(1, dbcData.Query("SELECT * FROM RecordLock WHERE RecordID = @p0", lBob).Rows.Count)
        Ui.Type(frmEdit, "txtName", "Robert")
        Dim trvGroups As TreeView = Ui.Find(Of TreeView)(frmEdit, "tvMemberOf")
        ' Single fails the test unless exactly one node reads UG1.
        trvGroups.SelectedNode = trvGroups.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "UG1")
        Ui.Click(frmEdit, "btnRemove")
        Ui.Find(Of CheckBox)(frmEdit, "chkActive").Checked = False
        Ui.Click(frmEdit, "btnSave")
        Assert.Equal("Robert", dbcData.Query("SELECT Name FROM [User] WHERE ID = @p0", lBob).Rows(0)(0))
        Assert.Equal({2L}, dbcData.Query("SELECT UserGroupID FROM User_UserGroup WHERE UserID = @p0", lBob).Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).ToArray)
        ' Only the first Update audit row is read. It lists each change as "field : old -> new".
        Dim sAudit As String = CStr(dbcData.Query("SELECT Description FROM AuditLog WHERE Action = 'Update'").Rows(0)(0))
        Assert.Contains("Name : bob -> Robert", sAudit)
        Assert.Contains("Active : Yes -> No", sAudit)
        Assert.False(hstHost.Security.CheckUserIsActive(lBob))
        Assert.Equal(0, dbcData.Query("SELECT * FROM RecordLock").Rows.Count)

        ' A user that another session holds is refused, naming who holds it.
        dbcData.Execute("INSERT INTO RecordLock (LockTypeID, RecordID, SessionID, UserID, UserName) VALUES (11, @p0, 'other', 2, 'ann')", lBob)
        Ui.Type(frmEdit, "txtUsername", "bob")
        Assert.Contains("[stdRecordLocked] The record is locked by ann.", swrMessages.ToString)
        Assert.Equal("", Ui.Find(Of TextBox)(frmEdit, "txtName").Text)

        ' View mode shows the user read-only.
        Dim frmView As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuviewuser", False))
        Ui.Type(frmView, "txtUsername", "ann")
        Assert.Equal("ann", Ui.Find(Of TextBox)(frmView, "txtName").Text)
        Assert.True(Ui.Find(Of TextBox)(frmView, "txtName").ReadOnly)
        Assert.False(Ui.Find(Of Button)(frmView, "btnSave").Enabled)

        ' The new user logs in with its password.
        Assert.True(hstHost.Login("dan", "danpw"))
    End Sub

End Class
