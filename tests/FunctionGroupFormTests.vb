''' <summary>Function-group maintenance through frmFunctionGroup, as the example opens it.</summary>
Public Class FunctionGroupFormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit disposes each test-class instance after its test, so every form the test left open is
    ''' closed before the next test runs.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    ''' <summary>
    ''' Reads the first column of every row as Long and sorts it ascending, so link sets compare
    ''' equal whatever order the database returns them in; no rows gives an empty array.
    ''' </summary>
    Private Shared Function Links(ByVal dbcData As DBConnector.SQLServer, ByVal sSQL As String) As Long()
        Return dbcData.Query(sSQL).Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).OrderBy(Function(l) l).ToArray
    End Function

    <Fact>
    Public Sub Adds_edits_and_translates_function_groups()
        Dim sFile As String = TestDatabase.NewFile()
        ' The database file name is kept so that a second host in another language can open the
        ' same data later.
        Dim hstHost As Example.Host = Sample.NewHost(sFile)
        ' Messages are captured as text, and the assertions look for a message key in square
        ' brackets in it.
        Dim swrMessages As IO.StringWriter = Ui.CaptureMessages()
        Dim dbcData As DBConnector.SQLServer = TestDatabase.Data(hstHost)

        Dim frmAdd As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnufunctiongroup_add", False))
        Ui.Type(frmAdd, "txtGroupCode", "FG9")
        Ui.Type(frmAdd, "txtDescription", "Invoices")
        For Each sFunction As String In {"F1", "F2"}
            ' The pick is set up before the click that opens the pick list, once for each
            ' function, so F1 and F2 both end up linked.
            Ui.PickWhenShown(Of BrataTec.frmFunctionListing)(sFunction)
            Ui.Click(frmAdd, "btnAddFunction")
        Next
        Ui.PickWhenShown(Of BrataTec.frmUserGroup_ListBox)("UG1")
        Ui.Click(frmAdd, "btnAddUserGroup")
        Ui.Click(frmAdd, "btnSave")
        ' IsWebGroup = 0 confirms that the add form made an ordinary group and not a web one.
        Dim lGroup As Long = CLng(dbcData.Query("SELECT ID FROM FunctionGroup WHERE Code = 'FG9' AND IsWebGroup = 0").Rows(0)(0))
        ' In the sample data F1 and F2 have IDs 1 and 2, and UG1 has ID 1, so these arrays are the
        ' expected link IDs.
        Assert.Equal({1L, 2L}, Links(dbcData, "SELECT FunctionID FROM Function_FunctionGroup WHERE FunctionGroupID = " & lGroup))
        Assert.Equal({1L}, Links(dbcData, "SELECT UserGroupID FROM UserGroup_FunctionGroup WHERE FunctionGroupID = " & lGroup))

        ' An existing and an empty code are refused.
        Ui.Type(frmAdd, "txtGroupCode", "fg1")
        Ui.Click(frmAdd, "btnSave")
        ' "fg1" differs from the existing FG1 only in case, and the save is still refused with
        ' frmFunctionGroup_7.
        Assert.Contains("[frmFunctionGroup_7]", swrMessages.ToString)
        Ui.Click(frmAdd, "btnSave")
        Ui.Type(frmAdd, "txtGroupCode", "")
        Ui.Click(frmAdd, "btnSave")
        Assert.Contains("[frmFunctionGroup_1]", swrMessages.ToString)
        ' The sample holds FG1, FG2 and WFG, so four rows means only FG9 was added and no refused
        ' save wrote a row.
        Assert.Equal(4, dbcData.Query("SELECT ID FROM FunctionGroup").Rows.Count)

        ' Edit: drop F1, add UG2, new description.
        Dim frmEdit As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnufunctiongroup_edit", False))
        Ui.Type(frmEdit, "txtGroupCode", "FG9")
        Dim trvFunctions As TreeView = Ui.Find(Of TreeView)(frmEdit, "tvFunctions")
        trvFunctions.SelectedNode = trvFunctions.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "F1")
        Ui.Click(frmEdit, "btnRemoveFunction")
        Ui.PickWhenShown(Of BrataTec.frmUserGroup_ListBox)("UG2")
        Ui.Click(frmEdit, "btnAddUserGroup")
        Ui.Type(frmEdit, "txtDescription", "Invoicing")
        Ui.Click(frmEdit, "btnSave")
        ' Removing F1 leaves only F2 linked, and UG2 joins UG1, giving IDs 1 and 2.
        Assert.Equal({2L}, Links(dbcData, "SELECT FunctionID FROM Function_FunctionGroup WHERE FunctionGroupID = " & lGroup))
        Assert.Equal({1L, 2L}, Links(dbcData, "SELECT UserGroupID FROM UserGroup_FunctionGroup WHERE FunctionGroupID = " & lGroup))
        Assert.Equal("Invoicing", dbcData.Query("SELECT Description FROM FunctionGroup WHERE ID = " & lGroup).Rows(0)(0))

        ' Another group's code is refused on edit too.
        Ui.Type(frmEdit, "txtGroupCode", "FG2")
        Ui.Type(frmEdit, "txtGroupCode", "FG1")
        Ui.Click(frmEdit, "btnSave")
        ' Exactly one FG1 row shows that the edit did not give a second group that code.
        Assert.Equal(1, dbcData.Query("SELECT ID FROM FunctionGroup WHERE Code = 'FG1'").Rows.Count)
        Ui.Click(frmEdit, "btnClear")

        ' A member of UG1 has the group's function, and only that one.
        Assert.True(hstHost.Login("ann", "annpw"))
        ' ann is in UG1, which reaches FG9 and so only F2, because F1 was removed from FG9 in the
        ' edit.
        Assert.True(hstHost.Security.Permission("F2"))
        Assert.False(hstHost.Security.Permission("F1"))
        Ui.CloseAll()

        ' In the second language the texts go to FunctionGroup_ML and show in that language only.
        Dim hstGerman As New Example.Host(sFile, 2, False)
        Assert.True(hstGerman.Login("admin", "admin"))
        frmEdit = Ui.Shown(Of Form)(hstGerman.GetMenuForm("mnufunctiongroup_edit", False))
        Ui.Type(frmEdit, "txtGroupCode", "FG9")
        Ui.Type(frmEdit, "txtDescription", "Rechnungen")
        Ui.Click(frmEdit, "btnSave")
        ' The language-2 text lands in FunctionGroup_ML, while the base row keeps "Invoicing".
        Assert.Equal("Rechnungen", TestDatabase.Data(hstGerman).Query("SELECT Description FROM FunctionGroup_ML WHERE FunctionGroupID = @p0 AND LanguageID = 2", lGroup).Rows(0)(0))
        Assert.Equal("Invoicing", TestDatabase.Data(hstGerman).Query("SELECT Description FROM FunctionGroup WHERE ID = " & lGroup).Rows(0)(0))
        Ui.Type(frmEdit, "txtGroupCode", "FG9")
        ' Typing the code again reloads the group, and the description now shows in the host's
        ' language.
        Assert.Equal("Rechnungen", Ui.Find(Of TextBox)(frmEdit, "txtDescription").Text)

        ' FG2 keeps its code, but another group has that code in this language: refused.
        dbcData.Execute("UPDATE FunctionGroup_ML SET Code = 'FG2' WHERE FunctionGroupID = @p0", lGroup)
        ' FG9's language-2 row now carries FG2 as its code, so saving FG2 in this language clashes
        ' with it.
        Ui.Click(frmEdit, "btnClear")
        Ui.PickWhenShown(Of BrataTec.frmFunctionGroup_ListBox)("FG2")
        Ui.Click(frmEdit, "btnBrowseFunctionGroup")
        Ui.Type(frmEdit, "txtDescription", "Lager")
        Ui.Click(frmEdit, "btnSave")
        ' No FunctionGroup_ML row for FG2 (ID 2) means that the save wrote nothing.
        Assert.Equal(0, dbcData.Query("SELECT ID FROM FunctionGroup_ML WHERE FunctionGroupID = 2").Rows.Count)
        ' Puts FG9's language-2 code back to FG9 before the view below looks the group up.
        dbcData.Execute("UPDATE FunctionGroup_ML SET Code = 'FG9' WHERE FunctionGroupID = @p0", lGroup)

        ' View mode is read-only.
        Dim frmView As Form = Ui.Shown(Of Form)(hstGerman.GetMenuForm("mnufunctiongroup_view", False))
        Ui.Type(frmView, "txtGroupCode", "FG9")
        Assert.Equal("Rechnungen", Ui.Find(Of TextBox)(frmView, "txtDescription").Text)
        ' In view mode the description box is read-only and Save is disabled.
        Assert.True(Ui.Find(Of TextBox)(frmView, "txtDescription").ReadOnly)
        Assert.False(Ui.Find(Of Button)(frmView, "btnSave").Enabled)
    End Sub

End Class
