Imports AdvancedTextBox

''' <summary>The lookup boxes of the forms, resolving what is typed or picked.</summary>
Public Class LookupTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    <Fact>
    Public Sub Lookup_boxes_resolve_typed_and_picked_records()
        Dim hstHost As Example.Host = Sample.NewHost()
        Dim frmPermissions As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuuserpermissions", False))
        Dim txtUser As AdvancedTextBox.AdvancedTextBox = Ui.Find(Of AdvancedTextBox.AdvancedTextBox)(frmPermissions, "txtUserName")
        Dim iChanges As Integer
        AddHandler txtUser.ID_Changed, Sub() iChanges += 1

        Ui.Type(frmPermissions, "txtUserName", "ANN")
        Assert.Equal(2L, txtUser.ID)
        Assert.Equal("ann", txtUser.Code)
        Assert.Equal("ann", txtUser.Text)
        Assert.Equal(1, iChanges)

        Ui.Type(frmPermissions, "txtUserName", "nobody")
        Assert.Equal(0L, txtUser.ID)
        Assert.False(txtUser.IsExactMatch())

        Ui.PickWhenShown(Of BrataTec.frmUserListBox)("bob")
        Ui.Click(frmPermissions, "btnBrowseUserName")
        Assert.Equal(3L, txtUser.ID)
        Assert.Equal("bob", txtUser.Text)

        ' A user in no user group, whom the user list offers, is found by name and by a pick from the list.
        Dim frmEdit As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuedituser", False))
        Ui.Type(frmEdit, "txtUsername", "cy")
        Assert.Equal("cy", Ui.Find(Of TextBox)(frmEdit, "txtName").Text)
        Dim frmView As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuviewuser", False))
        Ui.PickWhenShown(Of BrataTec.frmUserListBox)("admin")
        Ui.Click(frmView, "btnBrowseCode")
        Assert.Equal("admin", Ui.Find(Of TextBox)(frmView, "txtUsername").Text)

        ' A country is a Param row of its type, typed by code and shown by description.
        Dim frmUser As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuadduser", False))
        Ui.Type(frmUser, "txtCountry", "de")
        Dim txtCountry As AdvancedTextBox.AdvancedTextBox = Ui.Find(Of AdvancedTextBox.AdvancedTextBox)(frmUser, "txtCountry")
        Assert.Equal(22L, txtCountry.ID)
        Assert.Equal("Germany", txtCountry.Text)

        ' A function group is found by its description as well.
        Dim lID As Long
        Dim sCode As String = ""
        Assert.True(New BrataTec.clsFunctionGroup().GetDetails(lID, sCode, "Stock", "", "", eSearchField.Desc, hstHost.Handler))
        Assert.Equal("FG2", sCode)
    End Sub

End Class
