''' <summary>A new database file for each test.</summary>
Public Module TestDatabase
    Public Function NewFile() As String
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "security-test-" & Guid.NewGuid.ToString("N") & ".db")
        Return sFile
    End Function
End Module
