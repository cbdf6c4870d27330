''' <summary>Function-tree maintenance through frmFunction and its item dialog frmFunctionItem.</summary>
Public Class FunctionTreeTests
    Implements IDisposable

    ''' <summary>
    ''' Closes any forms the test left open, so the next test starts with none.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    ''' <summary>Runs a context-menu item of the tree on the node with this text.</summary>
    Private Shared Sub Menu(ByVal frmTree As Form, ByVal sNode As String, ByVal sItem As String)
        ' The tree control on the form must be named trvFunctions.
        Dim trvTree As TreeView = Ui.Find(Of TreeView)(frmTree, "trvFunctions")
        ' Searches every level of the tree. Single throws if no node, or more than one node, has
        ' this text, so node texts in these tests must be unique.
        trvTree.SelectedNode = AllNodes(trvTree.Nodes).Single(Function(n) n.Text = sNode)
        ' PerformClick runs the item's handler as a user click would, and Pump then lets the UI
        ' process pending messages before the test checks the results.
        trvTree.ContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = sItem).PerformClick()
        Ui.Pump()
    End Sub

    Private Shared Function AllNodes(ByVal colNodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        ' Walks the tree in pre-order: each node comes before its children and their descendants,
        ' for example "New one" and then "New two".
        Return colNodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>The tree as text: each node's text, its children in brackets.</summary>
    Private Shared Function Shape(ByVal colNodes As TreeNodeCollection) As String
        ' For example, a top node "New one" with child "New two", followed by "Function three",
        ' gives "New one(New two) Function three"; an empty collection gives "".
        Return String.Join(" ", colNodes.Cast(Of TreeNode).Select(Function(n) n.Text & If(n.Nodes.Count > 0, "(" & Shape(n.Nodes) & ")", "")))
    End Function

    ''' <summary>Answers the next item dialog: fills code, description and notes and saves (Nothing: exits).</summary>
    Private Shared Sub ItemDialog(ByVal sCode As String, ByVal sDescription As String)
        ' The handler is set up ahead of the menu click that opens the dialog, so ItemDialog must
        ' be called before Menu.
        Ui.WhenShown(Of BrataTec.frmFunctionItem)(Sub(frmItem)
                                                       If sCode Is Nothing Then
                                                           Ui.Click(frmItem, "btnExit")
                                                           Return
                                                       End If
                                                       ' An empty code leaves the code the dialog loaded,
                                                       ' which lets Edit change only the description.
                                                       If sCode <> "" Then Ui.Find(Of TextBox)(frmItem, "txtName").Text = sCode
                                                       Ui.Find(Of TextBox)(frmItem, "txtTitle").Text = sDescription
                                                       ' The notes are built from the description so that
                                                       ' the saved Notes column can be checked, for example
                                                       ' "release New two".
                                                       Ui.Find(Of TextBox)(frmItem, "txtNotes").Text = "release " & sDescription
                                                       Ui.Click(frmItem, "btnSave")
                                                   End Sub)
    End Sub

    <Fact>
    Public Sub Edits_the_function_tree_and_saves_it_in_order()
        Dim sFile As String = TestDatabase.NewFile()
        Dim hstHost As Example.Host = Sample.NewHost(sFile)
        Dim swrMessages As IO.StringWriter = Ui.CaptureMessages()
        Dim dbcData As DBConnector.SQLServer = TestDatabase.Data(hstHost)
        ' Type 20 makes W1 a web function, so it must stay out of the ordinary tree and appear in
        ' the web tree.
        dbcData.Execute("INSERT INTO [Function] (Code, Description, SortingPosition, Type) VALUES ('W1', 'Web one', 4, 20)")

        Dim frmTree As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnufunction_edit", False))
        Dim trvTree As TreeView = Ui.Find(Of TreeView)(frmTree, "trvFunctions")
        Assert.Equal("Function one Function two Function three", Shape(trvTree.Nodes))
        ' Opening the tree for editing takes one record lock with RecordID 0.
        Assert.Equal(1, dbcData.Query("SELECT * FROM RecordLock WHERE RecordID = 0").Rows.Count)

        ItemDialog("N1", "New one")
        ' Trace from F1 F2 F3: N1 goes after Function three, N2 becomes N1's child through New, N3
        ' goes before Function two, and the exited dialog inserts nothing.
        Menu(frmTree, "Function three", "Insert After")
        ItemDialog("N2", "New two")
        Menu(frmTree, "New one", "New")
        ItemDialog("N3", "New three")
        Menu(frmTree, "Function two", "Insert Before")
        ItemDialog(Nothing, Nothing)
        Menu(frmTree, "Function two", "Insert Before")
        Assert.Equal("Function one New three Function two Function three New one(New two)", Shape(trvTree.Nodes))
        trvTree.SelectedNode = AllNodes(trvTree.Nodes).Single(Function(n) n.Text = "Function three")
        ' Move right makes Function three the child of its previous sibling, Function two.
        Ui.Click(frmTree, "btnMoveRight")
        Assert.Equal("Function one New three Function two(Function three) New one(New two)", Shape(trvTree.Nodes))
        ' Move left returns it to the top level right after Function two; moving New one up then
        ' puts it before Function three.
        Ui.Click(frmTree, "btnMoveLeft")
        trvTree.SelectedNode = AllNodes(trvTree.Nodes).Single(Function(n) n.Text = "New one")
        Ui.Click(frmTree, "btnMoveUp")
        ItemDialog("", "Function 2")
        Menu(frmTree, "Function two", "Edit")
        Dim sExpected As String = "Function one New three Function 2 New one(New two) Function three"
        Assert.Equal(sExpected, Shape(trvTree.Nodes))
        ' Saving leaves the tree shape unchanged and reports frmFunction_3, with no error message.
        Ui.Click(frmTree, "btnSave")
        Assert.Contains("[frmFunction_3]", swrMessages.ToString)
        Assert.DoesNotContain("[Error]", swrMessages.ToString)
        Assert.Equal(sExpected, Shape(trvTree.Nodes))

        ' Type = 2 leaves W1 out. Rows come in pre-order, so N2 follows its parent N1.
        Dim dtbRows As DataTable = dbcData.Query("SELECT Code, Description, SortingPosition, ParentID, Type, UserID, Notes FROM [Function] WHERE Type = 2 ORDER BY SortingPosition")
        Assert.Equal({"F1", "N3", "F2", "N1", "N2", "F3"}, dtbRows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Code"))).ToArray)
        ' Positions are numbered 1 to 6 across all levels, not separately under each parent.
        Assert.Equal({1L, 2L, 3L, 4L, 5L, 6L}, dtbRows.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("SortingPosition"))).ToArray)
        Dim lN1 As Long = CLng(dbcData.Query("SELECT ID FROM [Function] WHERE Code = 'N1'").Rows(0)(0))
        Assert.Equal(lN1, dtbRows.Rows(4)("ParentID"))
        ' A top-level node is saved with ParentID 0.
        Assert.Equal(0L, dtbRows.Rows(5)("ParentID"))
        Assert.Equal(1L, dtbRows.Rows(4)("UserID"))
        Assert.Equal("release New two", dtbRows.Rows(4)("Notes"))
        Assert.Equal("Function 2", dtbRows.Rows(2)("Description"))

        ' A node with a child is deleted, with the child, once confirmed.
        Menu(frmTree, "New one", "Delete")
        ' The delete reaches the database only when the tree is saved.
        Ui.Click(frmTree, "btnSave")
        Assert.Equal(0, dbcData.Query("SELECT ID FROM [Function] WHERE Code IN ('N1', 'N2')").Rows.Count)
        frmTree.Close()
        Ui.Pump()
        ' Closing the form released its record lock, which leaves the table empty.
        Assert.Equal(0, dbcData.Query("SELECT * FROM RecordLock").Rows.Count)

        ' The web tree holds only web functions; view mode changes nothing.
        Dim frmWeb As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuwebfunction_view", False))
        trvTree = Ui.Find(Of TreeView)(frmWeb, "trvFunctions")
        ' Only W1 is shown, and the Type 2 functions are left out.
        Assert.Equal("Web one", Shape(trvTree.Nodes))
        Assert.False(Ui.Find(Of Button)(frmWeb, "btnSave").Enabled)
        ' View mode hides the New item as well as disabling Save.
        Assert.False(trvTree.ContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "New").Visible)
        Ui.CloseAll()

        ' In the second language a description is saved for that language only.
        Dim hstGerman As New Example.Host(sFile, 2, False)
        Assert.True(hstGerman.Login("admin", "admin"))
        frmTree = Ui.Shown(Of Form)(hstGerman.GetMenuForm("mnufunction_edit", False))
        ' The empty code keeps F1's code and changes only its description in language 2.
        ItemDialog("", "Funktion eins")
        Menu(frmTree, "Function one", "Edit")
        Ui.Click(frmTree, "btnSave")
        ' The base row keeps its English description, the translation goes to Function_ML for
        ' language 2, and the tree shows the translation.
        Assert.Equal("Function one", dbcData.Query("SELECT Description FROM [Function] WHERE Code = 'F1'").Rows(0)(0))
        Assert.Equal("Funktion eins", dbcData.Query("SELECT Description FROM Function_ML WHERE FunctionID = 1 AND LanguageID = 2").Rows(0)(0))
        Assert.Contains("Funktion eins", Shape(Ui.Find(Of TreeView)(frmTree, "trvFunctions").Nodes))

        ' The item dialog opened with no function makes one when it is saved.
        Dim frmItem As BrataTec.frmFunctionItem = Ui.Shown(Of BrataTec.frmFunctionItem)(New BrataTec.frmFunctionItem With {.FunctionClass = Nothing})
        Ui.Find(Of TextBox)(frmItem, "txtName").Text = "N9"
        Ui.Find(Of TextBox)(frmItem, "txtTitle").Text = "New nine"
        Ui.Click(frmItem, "btnSave")
        Assert.Equal("N9", frmItem.FunctionClass.Code)
    End Sub

End Class
