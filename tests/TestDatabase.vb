<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A new database file for each test.</summary>
Public Module TestDatabase
    Public Function NewFile() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "security-test-" & Guid.NewGuid.ToString("N") & ".db")
    End Function
End Module
