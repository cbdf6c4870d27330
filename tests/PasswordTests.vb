''' <summary>Passwords: changing one's password and authorisation code, and the old-format migration.</summary>
Public Class PasswordTests
    Implements IDisposable

    ''' <summary>
    ''' Closes any forms the test left open, so the next test starts with none.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    ''' <summary>The sample, with the two account functions granted to UG1 (ann and bob).</summary>
    Private Shared Function NewHost() As Example.Host
        ' Adds functions 21 and 22 under codes equal to the menu names. It links them to function
        ' group 1 and links user group 1 to that group, so the chain function, function group,
        ' user group lets ann and bob open both forms.
        Dim hstHost As Example.Host = Sample.NewHost()
        With TestDatabase.Data(hstHost)
            .Execute("INSERT INTO [Function] (ID, Code, Type) VALUES (21, 'mnuchangepassword', 2), (22, 'mnuchangeauthorisation', 2)")
            .Execute("INSERT INTO Function_FunctionGroup (FunctionID, FunctionGroupID) VALUES (21, 1), (22, 1)")
            .Execute("INSERT INTO UserGroup_FunctionGroup (UserGroupID, FunctionGroupID) VALUES (1, 1)")
        End With
        Return hstHost
    End Function

    <Fact>
    Public Sub Change_password_checks_the_old_one_and_the_confirmation()
        Dim hstHost As Example.Host = NewHost()
        Dim swrMessages As IO.StringWriter = Ui.CaptureMessages()
        ' The form opens for the user who is logged in, so ann must log in first.
        Assert.True(hstHost.Login("ann", "annpw"))
        Dim frmChange As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuchangepassword", False))
        Assert.Equal("ann", Ui.Find(Of TextBox)(frmChange, "txtUserName").Text)
        Ui.Type(frmChange, "txtOldPassword", "wrong")
        Ui.Type(frmChange, "txtNewPassword", "newpw")
        Ui.Type(frmChange, "txtConfirmPassword", "newpw")
        ' The old password is wrong, so the first save is refused with frmChangePassword_2.
        Ui.Click(frmChange, "btnSave")
        Assert.Contains("[frmChangePassword_2]", swrMessages.ToString)
        ' Now the old password is right and the new one is still "newpw", but the confirmation
        ' differs, so the save is refused with frmChangePassword_3.
        Ui.Type(frmChange, "txtOldPassword", "annpw")
        Ui.Type(frmChange, "txtConfirmPassword", "other")
        Ui.Click(frmChange, "btnSave")
        Assert.Contains("[frmChangePassword_3]", swrMessages.ToString)
        ' The refused saves left the old password in place.
        Assert.True(hstHost.Login("ann", "annpw"))
        Ui.Type(frmChange, "txtConfirmPassword", "newpw")
        Ui.Click(frmChange, "btnSave")
        ' Once all three fields agree, the save reports frmChangePassword_1 and hides the form,
        ' and after that only the new password logs in.
        Assert.Contains("[frmChangePassword_1]", swrMessages.ToString)
        Assert.False(frmChange.Visible)
        Assert.False(hstHost.Login("ann", "annpw"))
        Assert.True(hstHost.Login("ann", "newpw"))
    End Sub

    <Fact>
    Public Sub Change_authorisation_stores_the_code_encrypted_and_refuses_a_blank_one()
        Dim hstHost As Example.Host = NewHost()
        Dim swrMessages As IO.StringWriter = Ui.CaptureMessages()
        Assert.True(hstHost.Login("bob", "bobpw"))
        Dim frmChange As Form = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuchangeauthorisation", False))
        Assert.Equal("bob", Ui.Find(Of TextBox)(frmChange, "txtUserName").Text)
        ' The old-code field is read-only on this form. When the form is reopened, it shows the
        ' stored code in readable form.
        Assert.True(Ui.Find(Of TextBox)(frmChange, "txtOldPassword").ReadOnly)
        Ui.Click(frmChange, "btnSave")
        ' Saving with no new code is refused with stdEmptyInvalid.
        Assert.Contains("[stdEmptyInvalid]", swrMessages.ToString)
        Ui.Type(frmChange, "txtNewPassword", "4711")
        Ui.Click(frmChange, "btnSave")
        Dim sStored As String = CStr(TestDatabase.Data(hstHost).Query("SELECT AuthorisationCode FROM [User] WHERE Username = 'bob'").Rows(0)(0))
        ' The stored value differs from the typed "4711".
        Assert.NotEqual("4711", sStored)
        frmChange = Ui.Shown(Of Form)(hstHost.GetMenuForm("mnuchangeauthorisation", False))
        Assert.Equal("4711", Ui.Find(Of TextBox)(frmChange, "txtOldPassword").Text)
    End Sub

    <Fact>
    Public Sub UpdatePasswords_converts_old_passwords_once()
        Dim sFile As String = TestDatabase.NewFile()
        Dim hstHost As Example.Host = Sample.NewHost(sFile)
        Dim swrMessages As IO.StringWriter = Ui.CaptureMessages()
        Dim dbcData As DBConnector.SQLServer = TestDatabase.Data(hstHost)
        Dim sOld As String = "annpw"
        ' sOld, after Encrypt with CommonLibrary.Encryption, is stored as ann's password in the
        ' old format.
        Call New CommonLibrary.Encryption("CommonLibrary.Encryption").Encrypt(sOld)
        ' The user name is also changed to 'Ann', while the logins below use "ann".
        dbcData.Execute("UPDATE [User] SET Password = @p0, Username = 'Ann' WHERE Username = 'ann'", sOld)
        ' Emptying SystemInfo removes any record that the passwords were already converted.
        dbcData.Execute("DELETE FROM SystemInfo")
        ' Before the conversion, the old-format password does not log in.
        Assert.False(hstHost.Login("ann", "annpw"))

        hstHost.Security.UpdatePasswords()
        Assert.True(hstHost.Login("ann", "annpw"))
        Assert.True(hstHost.Login("admin", "admin"))
        ' The conversion sets PasswordsUpdated to 1 in SystemInfo and reports the PasswordsUpdated
        ' message.
        Assert.Equal(1L, dbcData.Query("SELECT PasswordsUpdated FROM SystemInfo").Rows(0)(0))
        Assert.Contains("[PasswordsUpdated]", swrMessages.ToString)

        Dim sBefore As String = String.Join(",", dbcData.Query("SELECT Password FROM [User] ORDER BY ID").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        swrMessages.GetStringBuilder().Clear()
        ' A fresh host on the same file runs the conversion again. The stored passwords stay the
        ' same and no message is shown, so the conversion happens only once.
        Call New Example.Host(sFile, Example.Host.DefaultLanguageID, False).Security.UpdatePasswords()
        Assert.Equal(sBefore, String.Join(",", dbcData.Query("SELECT Password FROM [User] ORDER BY ID").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))))
        Assert.Equal("", swrMessages.ToString)
    End Sub

End Class
