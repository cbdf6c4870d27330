''' <summary>The listings and pick lists on the stand-in list screen.</summary>
Public Class ListingTests
    Implements IDisposable

    ''' <summary>
    ''' Closes any forms the test left open, so the next test starts with none.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    <Fact>
    Public Sub User_listing_filters_active_and_opens_the_row_in_edit_mode()
        Dim hstHost As Example.Host = Sample.NewHost()
        Dim frmList As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuuserlisting", False))
        ' The listing opens filtered to active users: admin, ann and bob, in that order.
        Assert.Equal({"admin", "ann", "bob"}, Ui.Rows(frmList).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Username"))).ToArray)
        Dim chkActive As CheckBox = Ui.Find(Of CheckBox)(frmList, "chkActive")
        chkActive.Checked = False
        Ui.Pump()
        ' Unchecking chkActive drops the filter, which gives four rows, one more than the active
        ' list.
        Assert.Equal(4, Ui.Rows(frmList).Rows.Count)

        ' A row chosen in a longer list is not kept when the list gets shorter.
        Dim grdList As DataGrid = Ui.Find(Of DataGrid)(frmList, "dgListing")
        ' Row 3, the fourth row, exists only in the unfiltered list; checking the box again
        ' shortens the list to three rows.
        Ui.ClickRowHeader(grdList, 3)
        chkActive.Checked = True
        Ui.Pump()
        Ui.ClickRowHeader(grdList, 2)
        ' Row 2 is bob, the third active user.
        Assert.True(grdList.IsSelected(2))
        grdList.ContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Edit").PerformClick()
        Ui.Pump()
        ' Edit opens the row's user in the edit form, named frmUser_Edit.
        Dim frmEdit As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Name = "frmUser_Edit")
        Assert.Equal("bob", Ui.Find(Of TextBox)(frmEdit, "txtUsername").Text)
    End Sub

    <Fact>
    Public Sub User_group_pick_list_returns_the_chosen_group_to_the_user_form()
        Dim hstHost As Example.Host = Sample.NewHost()
        Dim frmAdd As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuadduser", False))
        ' The first pick returns UG2. The second pick (Nothing) cancels the pick list and must add
        ' nothing.
        Ui.PickWhenShown(Of BrataTec.frmUserGroup_ListBox)("UG2")
        Ui.Click(frmAdd, "btnAdd")
        Ui.PickWhenShown(Of BrataTec.frmUserGroup_ListBox)(Nothing)
        Ui.Click(frmAdd, "btnAdd")
        Dim trvMembers As TreeView = Ui.Find(Of TreeView)(frmAdd, "tvMemberOf")
        Assert.Equal(1, trvMembers.Nodes.Count)
        Assert.Equal("UG2", trvMembers.Nodes(0).Text)
        ' The node's Tag holds the group's ID, which is 2 for UG2.
        Assert.Equal(2L, CLng(trvMembers.Nodes(0).Tag))
    End Sub

    <Fact>
    Public Sub Function_group_listings_keep_web_groups_apart_and_open_the_row_in_view_mode()
        Dim hstHost As Example.Host = Sample.NewHost()
        Dim frmList As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnufunctiongroup_listing", False))
        ' The ordinary listing leaves out the web group WFG, and the web listing shows only WFG.
        Assert.Equal({"FG1", "FG2"}, Ui.Rows(frmList).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Code"))).ToArray)
        Dim frmWebList As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuwebfunctiongroup_listing", False))
        Assert.Equal({"WFG"}, Ui.Rows(frmWebList).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Code"))).ToArray)

        Dim grdList As DataGrid = Ui.Find(Of DataGrid)(frmList, "dgListing")
        ' Row 1 is FG2, whose description is Stock.
        grdList.CurrentRowIndex = 1
        grdList.ContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "View").PerformClick()
        Ui.Pump()
        Dim frmView As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Name = "frmFunctionGroup_View")
        Assert.Equal("Stock", Ui.Find(Of TextBox)(frmView, "txtDescription").Text)
    End Sub

    <Fact>
    Public Sub Function_pick_list_fills_the_function_box()
        Dim hstHost As Example.Host = Sample.NewHost()
        Dim frmUsers As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnufunctionusers", False))
        Ui.PickWhenShown(Of BrataTec.frmFunctionListing)("F2")
        Ui.Click(frmUsers, "btnBrowseFunction")
        Dim txtFunction As AdvancedTextBox.AdvancedTextBox = Ui.Find(Of AdvancedTextBox.AdvancedTextBox)(frmUsers, "txtFunction")
        ' The pick fills the box with F2's ID, 2, and with its code.
        Assert.Equal(2L, txtFunction.ID)
        Assert.Equal("F2", txtFunction.Text)
    End Sub

End Class
