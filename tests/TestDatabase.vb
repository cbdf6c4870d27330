<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Test databases: a new file for each test, and rows written straight into it.</summary>
Public Module TestDatabase
    Public Function NewFile() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "security-test-" & Guid.NewGuid.ToString("N") & ".db")
    End Function

    Public Function Data(ByVal hstHost As Example.Host) As DBConnector.SQLServer
        Return CType(hstHost.Handler.DatabaseObject, DBConnector.SQLServer)
    End Function

    ''' <summary>Adds an active user with the password stored as the module stores it; returns its ID.</summary>
    Public Function AddUser(ByVal hstHost As Example.Host, ByVal sUserName As String, ByVal sPassword As String) As Long
        Dim sStored As String = sUserName.ToLower & "ý" & sPassword
        Call New CommonLibrary.Encryption("CommonLibrary.Encryption").Encrypt(sStored)
        Return CLng(Data(hstHost).Query("INSERT INTO [User] (Username, Name, Password, CountryID) VALUES (@p0, @p0, @p1, 21); SELECT last_insert_rowid()", sUserName, sStored).Rows(0)(0))
    End Function
End Module
