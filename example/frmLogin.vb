''' <summary>Asks for the user name and password.</summary>
Public Class frmLogin
    Inherits Form

    ''' <summary>
    ''' The controls are created as fields and placed by the constructor, with fixed positions
    ''' instead of a layout.
    ''' </summary>
    Private ReadOnly txtUserName As New TextBox With {.Name = "txtUserName", .Location = New Point(100, 16), .Width = 180}
    Private ReadOnly txtPassword As New TextBox With {.Name = "txtPassword", .Location = New Point(100, 46), .Width = 180, .PasswordChar = "*"c}
    ''' <summary>
    ''' Setting DialogResult on the buttons makes a click close the modal dialog with OK or Cancel,
    ''' which is what AskLogin tests.
    ''' </summary>
    Private ReadOnly btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(124, 82), .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(205, 82), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Log in"
        Name = "frmLogin"
        ClientSize = New Size(300, 120)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        Controls.AddRange(New Control() {New Label With {.Text = "User name:", .Location = New Point(12, 19), .AutoSize = True}, txtUserName,
                                         New Label With {.Text = "Password:", .Location = New Point(12, 49), .AutoSize = True}, txtPassword, btnOK, btnCancel})
        ' Enter then acts as OK and Esc as Cancel.
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Both properties are read after ShowDialog returns; they stay available until the Using block
    ''' in AskLogin disposes the form.
    ''' </summary>
    Public ReadOnly Property UserName As String
        Get
            Return txtUserName.Text
        End Get
    End Property

    Public ReadOnly Property Password As String
        Get
            Return txtPassword.Text
        End Get
    End Property
End Class
