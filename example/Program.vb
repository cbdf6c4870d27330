''' <summary>
''' The example host. Usage: Example.exe [database file] [language ID]. The database file defaults
''' to security.db in the working folder and is made when it does not exist; the language defaults
''' to the default language (1).
''' </summary>
Public Module Program

    <STAThread>
    Public Sub Main(ByVal asArgs() As String)
        Application.EnableVisualStyles()
        Dim sDatabaseFile As String = If(asArgs.Length > 0, asArgs(0), "security.db")
        Dim lLanguageID As Long = If(asArgs.Length > 1, CLng(asArgs(1)), Host.DefaultLanguageID)
        Dim hstHost As New Host(sDatabaseFile, lLanguageID, True)

        ' A host's start-up step: converts old-format passwords, once.
        hstHost.Security.UpdatePasswords()

        Do While hstHost.AskLogin()
            Dim frmWindow As New frmMain(hstHost)
            Application.Run(frmWindow)
            If Not frmWindow.LoggedOut Then Exit Do
        Loop
    End Sub

End Module
