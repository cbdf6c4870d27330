''' <summary>The start: the host wiring of the example on a new stand-in database.</summary>
Public Class StartTests

    <Fact>
    Public Sub Login_takes_the_right_pair_only()
        Dim hstHost As New Example.Host(TestDatabase.NewFile(), Example.Host.DefaultLanguageID, False)
        Assert.False(hstHost.Security.Login("admin", "wrong", False))
        Assert.Equal(0L, hstHost.Security.UserID)
        Assert.True(hstHost.Security.Login("admin", "admin", False))
        Assert.True(hstHost.Security.UserID > 0)
        Assert.Equal(hstHost.Security.UserID, hstHost.Handler.UserID)
        Assert.True(hstHost.Security.IsSuperUser)
    End Sub

End Class
