''' <summary>The two read-only screens: who has a function, and what a user is granted.</summary>
Public Class ReportTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit disposes the class after every test, so each test ends with all its forms closed and
    ''' no window carries over into the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    ''' <summary>Functions P (children C1, C2, C3) and R; function group FG1 of user group UG1 (ann, bob) holds C1 and R.</summary>
    Private Shared Function NewHost() As Example.Host
        ' The sample's functions F1..F3 are deleted and replaced by this tree. ParentID 0 marks a
        ' top-level function, and every row is given Type 2.
        Dim hstHost As Example.Host = Sample.NewHost()
        With TestDatabase.Data(hstHost)
            .Execute("DELETE FROM [Function]")
            .Execute("INSERT INTO [Function] (ID, Code, Description, SortingPosition, ParentID, Type) VALUES (11, 'P', 'Parent', 1, 0, 2), (12, 'C1', 'Child one', 2, 11, 2), (13, 'C2', 'Child two', 3, 11, 2), (14, 'C3', 'Child three', 4, 11, 2), (15, 'R', 'Root', 5, 0, 2)")
            ' Function group 1 (FG1) gets C1 (ID 12) and R (ID 15), and UG1 gets FG1. Through UG1
            ' membership from the sample, ann and bob hold exactly C1 and R.
            .Execute("INSERT INTO Function_FunctionGroup (FunctionID, FunctionGroupID) VALUES (12, 1), (15, 1)")
            .Execute("INSERT INTO UserGroup_FunctionGroup (UserGroupID, FunctionGroupID) VALUES (1, 1)")
        End With
        Return hstHost
    End Function

    <Fact>
    Public Sub User_permissions_tick_granted_functions_and_grey_partly_granted_parents()
        Dim hstHost As Example.Host = NewHost()
        ' Q and its child D1 are granted, D2 is not; Q's row comes after D1's.
        TestDatabase.Data(hstHost).Execute("INSERT INTO [Function] (ID, Code, Description, SortingPosition, ParentID, Type) VALUES (20, 'Q', 'Second parent', 6, 0, 2), (16, 'D1', 'Sub one', 7, 20, 2), (17, 'D2', 'Sub two', 8, 20, 2)")
        TestDatabase.Data(hstHost).Execute("INSERT INTO Function_FunctionGroup (FunctionID, FunctionGroupID) VALUES (16, 1), (20, 1)")
        Dim frmPermissions As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuuserpermissions", False))
        Dim trvFunctions As TreeView = Ui.Find(Of TreeView)(frmPermissions, "tvrLANTAVIAFunctions")
        ' Flattens only two levels: each root node followed by its direct children, as
        ' "Name=SelectedImageIndex". Deeper nodes would not appear.
        Dim fnImages = Function() String.Join(" ", trvFunctions.Nodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(n.Nodes.Cast(Of TreeNode))).Select(Function(n) n.Name & "=" & n.SelectedImageIndex))

        Ui.Type(frmPermissions, "txtUserName", "ann")
        ' P shows 2 because C1 is granted and C2 and C3 are not. Q also shows 2 even though Q
        ' itself is granted, because D2 is not. So one ungranted child outweighs the parent's own
        ' grant, even when the parent's row (ID 20) follows its child's (ID 16).
        Assert.Equal("P=2 C1=1 C2=0 C3=0 R=1 Q=2 D1=1 D2=0", fnImages())
        ' cy is inactive and in no group, so every node drops back to 0, including those ticked
        ' for ann.
        Ui.Type(frmPermissions, "txtUserName", "cy")
        Assert.Equal("P=0 C1=0 C2=0 C3=0 R=0 Q=0 D1=0 D2=0", fnImages())

        ' The three states look different: unticked, ticked, grey.
        Dim fnPixels = Function(i As Integer) String.Join(",", From y In Enumerable.Range(0, 16) From x In Enumerable.Range(0, 16) Select CType(trvFunctions.ImageList.Images(i), Bitmap).GetPixel(x, y).ToArgb)
        ' Each image is read as 256 ARGB values over a 16x16 square, which assumes every image is
        ' at least that size. Three distinct strings means no two states share a bitmap.
        Assert.Equal(3, {0, 1, 2}.Select(fnPixels).Distinct.Count)
    End Sub

    <Fact>
    Public Sub Function_users_lists_the_groups_and_users_that_have_a_function()
        Dim hstHost As Example.Host = NewHost()
        Dim frmUsers As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnufunctionusers", False))
        ' Only top-level node texts are joined, so nested nodes are not checked.
        Dim fnTexts = Function(sTree As String) String.Join(", ", Ui.Find(Of TreeView)(frmUsers, sTree).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))

        Ui.Type(frmUsers, "txtFunction", "C1")
        ' C1 belongs only to FG1 (Orders), which only UG1 (Clerks) holds. Its two members follow,
        ' shown as "[Code] Description", where a user's name equals the username set by AddUser.
        Assert.Equal("[FG1] Orders", fnTexts("trvFunctionGroups"))
        Assert.Equal("[UG1] Clerks", fnTexts("trvUserGroups"))
        Assert.Equal("[ann] ann, [bob] bob", fnTexts("trvUsers"))
        Ui.Type(frmUsers, "txtFunction", "C2")
        ' C2 is in no function group, so all three trees must be empty. Joining them checks all
        ' three at once.
        Assert.Equal("", fnTexts("trvFunctionGroups") & fnTexts("trvUserGroups") & fnTexts("trvUsers"))
    End Sub

End Class
