' Stand-in for the outside library DBConnector (the SQL Server connector).
' SQLServer runs the project's T-SQL on a SQLite file through Mono.Data.Sqlite: each batch is
' split into statements and the few T-SQL constructs the project sends are rewritten for SQLite
' (TOP n, ISNULL, getdate(), DECLARE/SET @v = @@IDENTITY, IF [NOT] EXISTS ... ELSE / BEGIN ... END,
' DELETE without FROM, a bracketed UNION of TOP 1 selects, EXEC).
Imports System.IO
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.DBConnector

    ''' <summary>-1 error, 0 false (a dataset has rows), 1 true (a dataset is empty).</summary>
    Public Enum TrueFalseErrorType As Integer
        [Error] = -1
        [False] = 0
        [True] = 1
        ErrorValue = -1
        FalseValue = 0
        TrueValue = 1
        ErrorOccurred = -1
        ErrorCondi = -1
        FalseCondi = 0
        TrueCondi = 1
        _Error = -1
        _False = 0
    End Enum

    Public Enum YesNoType As Integer
        No = 0
        Yes = 1
        [False] = 0
        [True] = 1
        _Yes = 1
    End Enum

    Public Enum LockType As Integer
        LockError = -1
        NotLocked = 0
        UserLocked = 1
    End Enum

    Public Interface iDatabaseInterface
        Function BeginTransaction() As Boolean
        Sub ClearErrorException()
        Function CommitTransaction() As Boolean
        Function DatasetIsEmpty(ByVal dtsData As DataSet) As Integer
        Function ExecSQL(ByVal sSQL As String) As Boolean
        Function ExecTransaction(ByVal sSQL As String) As Boolean
        Function GenerateSearchLikeSQL(ByVal sField As String, ByVal sSearch As String) As String
        Function GetDataSet(ByVal sSQL As String) As DataSet
        Function GetErrorException() As Exception
        Sub RollbackTransaction()
        Function Str2SQL(ByVal sValue As String) As String
    End Interface

    ''' <summary>The connector, on one SQLite connection to the file it is given.</summary>
    Public Class SQLServer
        Implements iDatabaseInterface

        Private ReadOnly _cnConnection As SqliteConnection
        Private _trnTransaction As SqliteTransaction
        Private _exLastError As Exception
        Private _dicVariables As Dictionary(Of String, Object)

        ''' <summary>The database name: the file name without its extension.</summary>
        Public Property DatabaseName As String

        ''' <summary>Identifies this connection, e.g. as the holder of a record lock.</summary>
        Public ReadOnly Property SessionID As String = Guid.NewGuid.ToString

        ''' <summary>Opens (or creates) the file; a new file gets the schema and the stand-ins' data.</summary>
        Public Sub New(ByVal sFileName As String)
            Dim bNew As Boolean = Not File.Exists(sFileName) OrElse New FileInfo(sFileName).Length = 0
            DatabaseName = Path.GetFileNameWithoutExtension(sFileName)
            _cnConnection = New SqliteConnection("Data Source=" & sFileName & ";Version=3;")
            _cnConnection.Open()
            RunScript("PRAGMA busy_timeout = 5000;")
            If bNew Then
                RunScript(ReadResource("BrataTec.Schema.sql"))
                RunScript(ReadResource("BrataTec.StandIns.sql"))
            End If
        End Sub

        Private Shared Function ReadResource(ByVal sName As String) As String
            Using stmScript As Stream = GetType(SQLServer).Assembly.GetManifestResourceStream(sName)
                Using rdrScript As New StreamReader(stmScript)
                    Return rdrScript.ReadToEnd
                End Using
            End Using
        End Function

        ''' <summary>Runs a SQLite script as it is (used for the schema and the stand-ins' data).</summary>
        Private Sub RunScript(ByVal sScript As String)
            Using cmdScript As New SqliteCommand(sScript, _cnConnection)
                cmdScript.Transaction = _trnTransaction
                cmdScript.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>Runs SQLite SQL whose values are the parameters @p0, @p1 ... (used by the other stand-ins).</summary>
        Public Function Query(ByVal sSQL As String, ByVal ParamArray aValues() As Object) As DataTable
            Dim dtbResult As New DataTable("Table")
            Using cmdQuery As SqliteCommand = ParameterCommand(sSQL, aValues)
                Using adpFill As New SqliteDataAdapter(cmdQuery)
                    adpFill.Fill(dtbResult)
                End Using
            End Using
            Return dtbResult
        End Function

        ''' <summary>Runs a SQLite statement whose values are the parameters @p0, @p1 ...; returns the rows it changed.</summary>
        Public Function Execute(ByVal sSQL As String, ByVal ParamArray aValues() As Object) As Integer
            Using cmdExecute As SqliteCommand = ParameterCommand(sSQL, aValues)
                Return cmdExecute.ExecuteNonQuery()
            End Using
        End Function

        Private Function ParameterCommand(ByVal sSQL As String, ByVal aValues() As Object) As SqliteCommand
            Dim cmdNew As New SqliteCommand(sSQL, _cnConnection)
            cmdNew.Transaction = _trnTransaction
            For i As Integer = 0 To aValues.Length - 1
                cmdNew.Parameters.Add(New SqliteParameter("@p" & i, aValues(i)))
            Next
            Return cmdNew
        End Function

#Region "iDatabaseInterface"

        Public Function GetDataSet(ByVal sSQL As String) As DataSet Implements iDatabaseInterface.GetDataSet
            Try
                Dim dstResult As New DataSet
                RunBatch(sSQL, dstResult)
                Return dstResult
            Catch ex As Exception
                _exLastError = ex
                Return Nothing
            End Try
        End Function

        Public Function ExecSQL(ByVal sSQL As String) As Boolean Implements iDatabaseInterface.ExecSQL
            Try
                RunBatch(sSQL, Nothing)
                Return True
            Catch ex As Exception
                _exLastError = ex
                Return False
            End Try
        End Function

        Public Function ExecTransaction(ByVal sSQL As String) As Boolean Implements iDatabaseInterface.ExecTransaction
            If _trnTransaction Is Nothing Then
                _exLastError = New InvalidOperationException("No transaction is open.")
                Return False
            End If
            Return ExecSQL(sSQL)
        End Function

        Public Function BeginTransaction() As Boolean Implements iDatabaseInterface.BeginTransaction
            Try
                If _trnTransaction IsNot Nothing Then Throw New InvalidOperationException("A transaction is already open.")
                _trnTransaction = _cnConnection.BeginTransaction()
                Return True
            Catch ex As Exception
                _exLastError = ex
                Return False
            End Try
        End Function

        Public Function CommitTransaction() As Boolean Implements iDatabaseInterface.CommitTransaction
            Try
                _trnTransaction.Commit()
                _trnTransaction = Nothing
                Return True
            Catch ex As Exception
                _exLastError = ex
                Return False
            End Try
        End Function

        Public Sub RollbackTransaction() Implements iDatabaseInterface.RollbackTransaction
            Try
                If _trnTransaction IsNot Nothing Then _trnTransaction.Rollback()
            Catch ex As Exception
                _exLastError = ex
            End Try
            _trnTransaction = Nothing
        End Sub

        Public Function DatasetIsEmpty(ByVal dtsData As DataSet) As Integer Implements iDatabaseInterface.DatasetIsEmpty
            If dtsData Is Nothing OrElse dtsData.Tables.Count = 0 Then Return -1
            Return If(dtsData.Tables(0).Rows.Count = 0, 1, 0)
        End Function

        Public Function Str2SQL(ByVal sValue As String) As String Implements iDatabaseInterface.Str2SQL
            Return "'" & If(sValue, "").Replace("'", "''") & "'"
        End Function

        ''' <summary>A bracketed predicate: the field contains the search text.</summary>
        Public Function GenerateSearchLikeSQL(ByVal sField As String, ByVal sSearch As String) As String Implements iDatabaseInterface.GenerateSearchLikeSQL
            Dim sKey As String = If(sSearch, "").Replace("\", "\\").Replace("%", "\%").Replace("_", "\_").Replace("'", "''")
            Return "(" & sField & " LIKE '%" & sKey & "%' ESCAPE '\')"
        End Function

        Public Function GetErrorException() As Exception Implements iDatabaseInterface.GetErrorException
            Return _exLastError
        End Function

        Public Sub ClearErrorException() Implements iDatabaseInterface.ClearErrorException
            _exLastError = Nothing
        End Sub

#End Region

#Region "T-SQL batches"

        ''' <summary>A token of a batch: its kind, text and the bracket depth it stands at.</summary>
        Private Class Token
            ''' <summary>" " space, "w" word, "v" @variable, "s" 'string', "b" [name], "n" number, "p" punctuation.</summary>
            Public Kind As String
            Public Text As String
            Public Upper As String
            Public Depth As Integer
        End Class

        Private Shared ReadOnly _asStatementStarts As String() = {"SELECT", "INSERT", "UPDATE", "DELETE", "DECLARE", "SET", "IF", "ELSE", "BEGIN", "END", "EXEC", "EXECUTE"}
        Private Shared ReadOnly _asSetOperators As String() = {"UNION", "ALL", "EXCEPT", "INTERSECT"}

        Private Shared Function Tokenise(ByVal sSQL As String) As List(Of Token)
            Dim lstTokens As New List(Of Token)
            Dim i As Integer = 0
            Dim iDepth As Integer = 0
            Do While i < sSQL.Length
                Dim c As Char = sSQL(i)
                Dim j As Integer = i + 1
                Dim sKind As String
                If Char.IsWhiteSpace(c) Then
                    sKind = " "
                    Do While j < sSQL.Length AndAlso Char.IsWhiteSpace(sSQL(j))
                        j += 1
                    Loop
                ElseIf c = "'"c Then
                    sKind = "s"
                    Do While j < sSQL.Length
                        If sSQL(j) = "'"c Then
                            If j + 1 < sSQL.Length AndAlso sSQL(j + 1) = "'"c Then
                                j += 2
                            Else
                                j += 1
                                Exit Do
                            End If
                        Else
                            j += 1
                        End If
                    Loop
                ElseIf c = "["c Then
                    sKind = "b"
                    j = sSQL.IndexOf("]"c, i)
                    j = If(j < 0, sSQL.Length, j + 1)
                ElseIf c = "@"c OrElse c = "_"c OrElse Char.IsLetter(c) Then
                    sKind = If(c = "@"c, "v", "w")
                    Do While j < sSQL.Length AndAlso (Char.IsLetterOrDigit(sSQL(j)) OrElse "_@#$".IndexOf(sSQL(j)) >= 0)
                        j += 1
                    Loop
                ElseIf Char.IsDigit(c) Then
                    sKind = "n"
                    Do While j < sSQL.Length AndAlso (Char.IsDigit(sSQL(j)) OrElse sSQL(j) = "."c)
                        j += 1
                    Loop
                Else
                    sKind = "p"
                End If
                Dim tokNew As New Token With {.Kind = sKind, .Text = sSQL.Substring(i, j - i)}
                tokNew.Upper = tokNew.Text.ToUpperInvariant
                If tokNew.Text = ")" Then iDepth -= 1
                tokNew.Depth = iDepth
                If tokNew.Text = "(" Then iDepth += 1
                lstTokens.Add(tokNew)
                i = j
            Loop
            Return lstTokens
        End Function

        ''' <summary>Splits a batch into statements at the keywords that start one (the batches carry no semicolons).</summary>
        Private Shared Function SplitStatements(ByVal lstTokens As List(Of Token)) As List(Of List(Of Token))
            Dim lstStatements As New List(Of List(Of Token))
            Dim lstCurrent As New List(Of Token)
            Dim iCaseDepth As Integer = 0
            Dim sPrevious As String = ""
            Dim bSawValues As Boolean = False
            For i As Integer = 0 To lstTokens.Count - 1
                Dim tok As Token = lstTokens(i)
                If tok.Kind = " " Then
                    lstCurrent.Add(tok)
                    Continue For
                End If
                Dim bBoundary As Boolean = False
                Dim bAlone As Boolean = False
                If tok.Kind = "w" AndAlso tok.Depth = 0 Then
                    If tok.Upper = "CASE" Then
                        iCaseDepth += 1
                    ElseIf tok.Upper = "END" AndAlso iCaseDepth > 0 Then
                        iCaseDepth -= 1
                    ElseIf tok.Upper = "ELSE" AndAlso iCaseDepth > 0 Then
                    ElseIf Array.IndexOf(_asStatementStarts, tok.Upper) >= 0 Then
                        bBoundary = True
                        If tok.Upper = "SELECT" AndAlso (Array.IndexOf(_asSetOperators, sPrevious) >= 0 OrElse (FirstWord(lstCurrent) = "INSERT" AndAlso Not bSawValues)) Then bBoundary = False
                        If tok.Upper = "SET" AndAlso NextSignificant(lstTokens, i).Kind <> "v" Then bBoundary = False
                        bAlone = (tok.Upper = "ELSE" OrElse tok.Upper = "BEGIN" OrElse tok.Upper = "END")
                    End If
                End If
                If bBoundary Then
                    AddStatement(lstStatements, lstCurrent)
                    lstCurrent = New List(Of Token)
                    bSawValues = False
                    iCaseDepth = 0
                End If
                lstCurrent.Add(tok)
                If tok.Upper = "VALUES" Then bSawValues = True
                If bAlone Then
                    AddStatement(lstStatements, lstCurrent)
                    lstCurrent = New List(Of Token)
                End If
                sPrevious = tok.Upper
            Next
            AddStatement(lstStatements, lstCurrent)
            Return lstStatements
        End Function

        Private Shared Sub AddStatement(ByVal lstStatements As List(Of List(Of Token)), ByVal lstCurrent As List(Of Token))
            If lstCurrent.Exists(Function(t) t.Kind <> " ") Then lstStatements.Add(lstCurrent)
        End Sub

        Private Shared Function FirstWord(ByVal lstStatement As List(Of Token)) As String
            Dim tokFirst As Token = lstStatement.Find(Function(t) t.Kind <> " ")
            Return If(tokFirst Is Nothing, "", tokFirst.Upper)
        End Function

        Private Shared Function NextIndex(ByVal lstTokens As List(Of Token), ByVal i As Integer) As Integer
            For j As Integer = i + 1 To lstTokens.Count - 1
                If lstTokens(j).Kind <> " " Then Return j
            Next
            Return lstTokens.Count
        End Function

        Private Shared Function NextSignificant(ByVal lstTokens As List(Of Token), ByVal i As Integer) As Token
            Dim j As Integer = NextIndex(lstTokens, i)
            Return If(j < lstTokens.Count, lstTokens(j), New Token With {.Kind = " ", .Text = "", .Upper = ""})
        End Function

        Private Shared Function TokensAfter(ByVal lstStatement As List(Of Token), ByVal iWords As Integer) As List(Of Token)
            Dim lstRest As New List(Of Token)
            Dim iSeen As Integer = 0
            For Each tok As Token In lstStatement
                If iSeen >= iWords Then lstRest.Add(tok)
                If tok.Kind <> " " Then iSeen += 1
            Next
            Return lstRest
        End Function

        ''' <summary>Rewrites one statement for SQLite: TOP n, ISNULL, getdate(), @@IDENTITY, DELETE without FROM and a statement that starts with a bracketed SELECT.</summary>
        Private Shared Function Rewrite(ByVal lstStatement As List(Of Token)) As String
            Dim sbSQL As New StringBuilder
            Dim stkLimits As New Stack(Of KeyValuePair(Of Integer, String))
            Dim tokFirst As Token = lstStatement.Find(Function(t) t.Kind <> " ")
            Dim bBracketedUnion As Boolean = tokFirst IsNot Nothing AndAlso tokFirst.Text = "("
            Dim iBaseDepth As Integer = If(tokFirst Is Nothing, 0, tokFirst.Depth)
            Dim sPrevious As String = ""
            Dim i As Integer = 0
            Do While i < lstStatement.Count
                Dim tok As Token = lstStatement(i)
                If tok.Kind = " " Then
                    sbSQL.Append(tok.Text)
                    i += 1
                    Continue Do
                End If
                Dim iDepth As Integer = tok.Depth - iBaseDepth
                If tok.Text = ")" Then
                    Do While stkLimits.Count > 0 AndAlso stkLimits.Peek.Key > iDepth
                        sbSQL.Append(" LIMIT " & stkLimits.Pop.Value & " ")
                    Loop
                End If
                If bBracketedUnion AndAlso tok.Text = "(" AndAlso iDepth = 0 AndAlso (sPrevious = "" OrElse Array.IndexOf(_asSetOperators, sPrevious) >= 0) Then
                    sbSQL.Append("SELECT * FROM ")
                End If
                If tok.Kind = "w" AndAlso tok.Upper = "TOP" AndAlso (sPrevious = "SELECT" OrElse sPrevious = "DISTINCT") Then
                    Dim j As Integer = NextIndex(lstStatement, i)
                    Dim sCount As String
                    If lstStatement(j).Text = "(" Then
                        Dim k As Integer = NextIndex(lstStatement, j)
                        sCount = lstStatement(k).Text
                        j = NextIndex(lstStatement, k)
                    Else
                        sCount = lstStatement(j).Text
                    End If
                    stkLimits.Push(New KeyValuePair(Of Integer, String)(iDepth, sCount))
                    sPrevious = "TOP"
                    i = j + 1
                    Continue Do
                End If
                If tok.Kind = "w" AndAlso tok.Upper = "GETDATE" AndAlso NextSignificant(lstStatement, i).Text = "(" Then
                    ' SQLite's datetime() gives the local time as text to the whole second, such
                    ' as 2000-01-01 12:00:00, whereas SQL Server's GETDATE() gives a datetime
                    ' value that keeps fractions of a second.
                    sbSQL.Append("datetime('now','localtime')")
                    i = NextIndex(lstStatement, NextIndex(lstStatement, i)) + 1
                    sPrevious = ")"
                    Continue Do
                End If
                If tok.Kind = "w" AndAlso tok.Upper = "ISNULL" AndAlso NextSignificant(lstStatement, i).Text = "(" Then
                    sbSQL.Append("IFNULL")
                ElseIf tok.Kind = "v" AndAlso tok.Upper = "@@IDENTITY" Then
                    ' last_insert_rowid() gives 0 when nothing has yet been inserted on this
                    ' connection, whereas SQL Server's @@IDENTITY gives NULL when no identity
                    ' value has been inserted in the session.
                    sbSQL.Append("last_insert_rowid()")
                Else
                    sbSQL.Append(tok.Text)
                End If
                ' SQL Server compares text case-insensitively: a string after = or <> (lexed as < and >).
                If tok.Kind = "s" AndAlso (sPrevious = "=" OrElse sPrevious = ">") Then sbSQL.Append(" COLLATE NOCASE")
                If tok.Kind = "w" AndAlso tok.Upper = "DELETE" AndAlso NextSignificant(lstStatement, i).Upper <> "FROM" Then sbSQL.Append(" FROM")
                sPrevious = tok.Upper
                i += 1
            Loop
            Do While stkLimits.Count > 0
                sbSQL.Append(" LIMIT " & stkLimits.Pop.Value)
            Loop
            Return sbSQL.ToString
        End Function

        Private Sub RunBatch(ByVal sSQL As String, ByVal dstResult As DataSet)
            _dicVariables = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            Dim lstStatements As List(Of List(Of Token)) = SplitStatements(Tokenise(sSQL))
            Dim i As Integer = 0
            Do While i < lstStatements.Count
                RunStatement(lstStatements, i, True, dstResult)
            Loop
        End Sub

        ''' <summary>Runs the statement at i (and what an IF or BEGIN governs), moving i past it; bRun False skips it.</summary>
        Private Sub RunStatement(ByVal lstStatements As List(Of List(Of Token)), ByRef i As Integer, ByVal bRun As Boolean, ByVal dstResult As DataSet)
            Dim lstStatement As List(Of Token) = lstStatements(i)
            Dim sKeyword As String = FirstWord(lstStatement)
            If sKeyword = "IF" Then
                Dim bCondition As Boolean = False
                If bRun Then bCondition = Convert.ToInt64(Scalar("SELECT (" & Rewrite(TokensAfter(lstStatement, 1)) & ")", lstStatement)) <> 0
                i += 1
                If i < lstStatements.Count Then RunStatement(lstStatements, i, bRun AndAlso bCondition, dstResult)
                If i < lstStatements.Count AndAlso FirstWord(lstStatements(i)) = "ELSE" Then
                    i += 1
                    If i < lstStatements.Count Then RunStatement(lstStatements, i, bRun AndAlso Not bCondition, dstResult)
                End If
                Return
            End If
            If sKeyword = "BEGIN" Then
                i += 1
                Do While i < lstStatements.Count AndAlso FirstWord(lstStatements(i)) <> "END"
                    RunStatement(lstStatements, i, bRun, dstResult)
                Loop
                i += 1
                Return
            End If
            i += 1
            If Not bRun Then Return
            Select Case sKeyword
                Case "DECLARE"
                    ' A DECLARE only makes each of its variables NULL, so an initial value written
                    ' in it, as in DECLARE @n INT = 1, is not evaluated and @n stays NULL; SQL
                    ' Server assigns that value.
                    For Each tok As Token In lstStatement
                        If tok.Kind = "v" Then _dicVariables(tok.Text) = DBNull.Value
                    Next
                Case "SET"
                    Dim tokVariable As Token = TokensAfter(lstStatement, 1).Find(Function(t) t.Kind <> " ")
                    Dim iEquals As Integer = lstStatement.FindIndex(Function(t) t.Text = "=")
                    _dicVariables(tokVariable.Text) = Scalar("SELECT " & Rewrite(lstStatement.GetRange(iEquals + 1, lstStatement.Count - iEquals - 1)), lstStatement)
                ' An EXEC or EXECUTE statement runs nothing and raises no error, whereas SQL
                ' Server runs the named procedure or fails when it does not exist.
                Case "EXEC", "EXECUTE"
                    ' Only the builders' error paths send EXEC LogCriticalError; there is no such procedure here.
                Case Else
                    Using cmdStatement As SqliteCommand = NewCommand(Rewrite(lstStatement), lstStatement)
                        If (sKeyword = "SELECT" OrElse sKeyword = "(") AndAlso dstResult IsNot Nothing Then
                            Using adpFill As New SqliteDataAdapter(cmdStatement)
                                adpFill.Fill(dstResult, If(dstResult.Tables.Count = 0, "Table", "Table" & dstResult.Tables.Count))
                            End Using
                        Else
                            cmdStatement.ExecuteNonQuery()
                        End If
                    End Using
            End Select
        End Sub

        Private Function NewCommand(ByVal sSQL As String, ByVal lstStatement As List(Of Token)) As SqliteCommand
            Dim cmdNew As New SqliteCommand(sSQL, _cnConnection)
            cmdNew.Transaction = _trnTransaction
            For Each tok As Token In lstStatement
                If tok.Kind = "v" AndAlso Not tok.Text.StartsWith("@@") Then
                    If Not _dicVariables.ContainsKey(tok.Text) Then Throw New InvalidOperationException("Must declare the scalar variable """ & tok.Text & """.")
                    If Not cmdNew.Parameters.Contains(tok.Text) Then cmdNew.Parameters.Add(New SqliteParameter(tok.Text, _dicVariables(tok.Text)))
                End If
            Next
            Return cmdNew
        End Function

        Private Function Scalar(ByVal sSQL As String, ByVal lstStatement As List(Of Token)) As Object
            Using cmdScalar As SqliteCommand = NewCommand(sSQL, lstStatement)
                Return cmdScalar.ExecuteScalar()
            End Using
        End Function

#End Region

    End Class

End Namespace
