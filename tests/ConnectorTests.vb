Imports DBConnector

''' <summary>The stand-in connector's answers, on which every job's reading of the database rests.</summary>
Public Class ConnectorTests

    <Fact>
    Public Sub DatasetIsEmpty_answers_error_empty_and_rows()
        Dim dbcData As New SQLServer(TestDatabase.NewFile())
        Assert.Equal(CInt(TrueFalseErrorType.Error), dbcData.DatasetIsEmpty(dbcData.GetDataSet("SELECT * FROM NoSuchTable")))
        Assert.NotNull(dbcData.GetErrorException())
        Assert.Equal(CInt(TrueFalseErrorType.True), dbcData.DatasetIsEmpty(dbcData.GetDataSet("SELECT TOP 1 ID FROM UserGroup")))
        Assert.Equal(CInt(TrueFalseErrorType.False), dbcData.DatasetIsEmpty(dbcData.GetDataSet("SELECT TOP 1 ID FROM [User] WHERE Username = 'ADMIN'")))
    End Sub

End Class
