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

''' <summary>A host on a new database, with the super user logged in and a few records.</summary>
Public Module Sample
    ''' <summary>Users ann, bob (in group UG1) and cy (inactive, in no group); groups UG1, UG2, UG3 (UG3 inactive); function groups FG1, FG2 and the web group WFG; functions F1..F3.</summary>
    Public Function NewHost(Optional ByVal sFile As String = "") As Example.Host
        Dim hstHost As New Example.Host(If(sFile = "", TestDatabase.NewFile(), sFile), Example.Host.DefaultLanguageID, False)
        Dim lAnn As Long = TestDatabase.AddUser(hstHost, "ann", "annpw")
        Dim lBob As Long = TestDatabase.AddUser(hstHost, "bob", "bobpw")
        Dim lCy As Long = TestDatabase.AddUser(hstHost, "cy", "cypw")
        With TestDatabase.Data(hstHost)
            .Execute("UPDATE [User] SET Active = 0 WHERE ID = @p0", lCy)
            .Execute("INSERT INTO UserGroup (ID, Code, Description, Active) VALUES (1, 'UG1', 'Clerks', 1), (2, 'UG2', 'Managers', 1), (3, 'UG3', 'Old group', 0)")
            .Execute("INSERT INTO User_UserGroup (UserID, UserGroupID) VALUES (@p0, 1), (@p1, 1)", lAnn, lBob)
            .Execute("INSERT INTO FunctionGroup (ID, Code, Description, Active, IsWebGroup) VALUES (1, 'FG1', 'Orders', 1, 0), (2, 'FG2', 'Stock', 1, 0), (3, 'WFG', 'Web shop', 1, 1)")
            .Execute("INSERT INTO [Function] (ID, Code, Description, SortingPosition, Type) VALUES (1, 'F1', 'Function one', 1, 2), (2, 'F2', 'Function two', 2, 2), (3, 'F3', 'Function three', 3, 2)")
        End With
        Assert.True(hstHost.Login("admin", "admin"))
        Return hstHost
    End Function
End Module
