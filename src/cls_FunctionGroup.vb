' Describes the FunctionGroup record and provides shared data-access helpers for the
' Function_FunctionGroup table that links functions to function groups. The GetSQL_ functions only
' build SELECT, INSERT, UPDATE and DELETE text from a cls_Function_FunctionGroup. The Insert and
' Update functions run that text inside a transaction on the connector in clsConnectionVars. The
' Get functions run the SELECT and pass the DataSet to Populate_Function_FunctionGroupList, which
' turns rows into objects. Errors are reported through the connection's handler rather than
' thrown, so callers see an empty object, an empty list or False.
Imports System.Reflection
Imports icsSync.cls_Sync
Imports DBStructure

''' <summary>
''' Marked for the FunctionGroup table with IsSync set, and derives from cls_Sync; each public field
''' carrying Field maps a column, and ID alone is declared with Field(False).
''' </summary>
<Table("FunctionGroup", IsSync:=True)> _
Public Class cls_FunctionGroup
    Inherits cls_Sync

    <Field(False)> Public ID As Long
    <Field()> Public Code As String = ""
    <Field()> Public Description As String = ""
    <Field()> Public Notes As String = ""
    ''' <summary>
    ''' New instances default to active; any other YesNoType value has to be set explicitly.
    ''' </summary>
    <Field()> Public Active As DBConnector.YesNoType = DBConnector.YesNoType.Yes
    <Field()> Public CreatedDateTime As DateTime
    <Field()> Public LastUpdatedDateTime As DateTime

    ''' <summary>
    ''' Held as an Integer flag; clsFunctionGroup.GetDetails compares this column with YesNoType.Yes
    ''' when a web-only lookup is asked for.
    ''' </summary>
    <Field()> Public IsWebGroup As Integer
End Class

''' <summary>
''' Holds only shared functions and no state; every call takes the connector and error handler from
''' the clsConnectionVars it is given.
''' </summary>
Public Class clsFunction_FunctionGroup

    ''' <summary>
    ''' Builds objects only when DatasetIsEmpty answers Failure, the case in which the first table's
    ''' rows are read; an empty result or an error gives an empty list, and the error is also
    ''' reported.
    ''' </summary>
    Public Shared Function Populate_Function_FunctionGroupList(ByVal dtsDataset As DataSet, ByVal typConnection As clsConnectionVars, Optional ByVal iRow As Integer = 0) As List(Of cls_Function_FunctionGroup)
        Dim typReturnList As List(Of cls_Function_FunctionGroup) = New List(Of cls_Function_FunctionGroup)

        Try

            Select Case typConnection.dbcConnector.DatasetIsEmpty(dtsDataset)
                Case eFunctionResultCode.Error_Occured
                    typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, typConnection.dbcConnector.GetErrorException, MsgBoxStyle.Critical)

                Case eTrueFalseResultCode.Failure
                    Dim rowData As DataRow
                    For Each rowData In dtsDataset.Tables(0).Rows
                        With rowData
                            Dim typFunction_FunctionGroup As cls_Function_FunctionGroup = New cls_Function_FunctionGroup

                            ' The Object values are converted to Long here; a value that cannot
                            ' convert, such as DBNull, throws, and the Catch then returns the list
                            ' with the rows already added.
                            typFunction_FunctionGroup.ID = .Item("ID")
                            typFunction_FunctionGroup.FunctionID = .Item("FunctionID")
                            typFunction_FunctionGroup.FunctionGroupID = .Item("FunctionGroupID")

                            typReturnList.Add(typFunction_FunctionGroup)

                        End With
                    Next
            End Select
        Catch ex As Exception
            typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return typReturnList
    End Function

    ''' <summary>
    ''' Runs the UPDATE in its own transaction and returns True only when both the statement and the
    ''' commit succeed; otherwise it rolls back and reports the connector's stored error.
    ''' </summary>
    Public Shared Function UpdateFunction_FunctionGroup(ByVal typFunction_FunctionGroup As cls_Function_FunctionGroup, ByVal typConnection As clsConnectionVars) As Boolean
        Dim bCommit As Boolean = False

        Try
            typConnection.dbcConnector.BeginTransaction()

            Dim sSQL As String = GetSQL_Update_Function_FunctionGroup(typFunction_FunctionGroup, typConnection)

            bCommit = typConnection.dbcConnector.ExecTransaction(sSQL)

            If bCommit Then
                bCommit = typConnection.dbcConnector.CommitTransaction()
            End If

            ' Reached both when the statement fails and when it succeeds but the commit fails, so
            ' in either case the transaction is rolled back before reporting.
            If Not bCommit Then
                typConnection.dbcConnector.RollbackTransaction()
                typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, typConnection.dbcConnector.GetErrorException, MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            typConnection.dbcConnector.RollbackTransaction()
            typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return bCommit
    End Function

    ''' <summary>
    ''' Same transaction pattern as UpdateFunction_FunctionGroup, but after reporting a failure it
    ''' also clears the connector's stored error so a later GetErrorException does not return it
    ''' again.
    ''' </summary>
    Public Shared Function InsertFunction_FunctionGroup(ByVal typFunction_FunctionGroup As cls_Function_FunctionGroup, ByVal typConnection As clsConnectionVars) As Boolean
        Dim bCommit As Boolean = False

        Try
            typConnection.dbcConnector.BeginTransaction()

            Dim sSQL As String = GetSQL_Insert_Function_FunctionGroup(typFunction_FunctionGroup, typConnection)

            bCommit = typConnection.dbcConnector.ExecTransaction(sSQL)

            If bCommit Then
                bCommit = typConnection.dbcConnector.CommitTransaction()
            End If

            If Not bCommit Then
                typConnection.dbcConnector.RollbackTransaction()
                typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, typConnection.dbcConnector.GetErrorException, MsgBoxStyle.Critical)
                typConnection.dbcConnector.ClearErrorException()
            End If
        Catch ex As Exception
            typConnection.dbcConnector.RollbackTransaction()
            typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return bCommit
    End Function

    ''' <summary>
    ''' ID is left out of the column list, so only the two link columns are written; FunctionID 5
    ''' and FunctionGroupID 3 give INSERT INTO [Function_FunctionGroup] ( [FunctionID],
    ''' [FunctionGroupID] ) VALUES ( 5, 3 ).
    ''' </summary>
    Public Shared Function GetSQL_Insert_Function_FunctionGroup(ByVal typFunction_FunctionGroup As cls_Function_FunctionGroup, ByVal typConnection As clsConnectionVars) As String
        Dim sSQL As String = ""

        Try
            With typFunction_FunctionGroup
                'Insert Statement
                sSQL = " INSERT INTO [Function_FunctionGroup] "

                'Brackets around First Row
                sSQL = sSQL & " ( "
                sSQL = sSQL & "  [FunctionID] "
                sSQL = sSQL & ", [FunctionGroupID] "
                sSQL = sSQL & " ) "

                'VALUES
                sSQL = sSQL & " VALUES "
                sSQL = sSQL & " ( "

                'Values For Insert Statement
                sSQL = sSQL & "  " & .FunctionID
                sSQL = sSQL & ", " & .FunctionGroupID


                'Bracket Values
                sSQL = sSQL & " ) "

            End With

        Catch ex As Exception
            ' On error the returned text becomes a call to LogCriticalError with this method's
            ' name, so a caller that executes it runs that procedure instead of the insert.
            sSQL = "EXEC LogCriticalError '" & System.Reflection.MethodBase.GetCurrentMethod.Name & "'"
            typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return sSQL
    End Function

    ''' <summary>
    ''' Keyed on ID, so the object must carry the stored row's ID; a fresh instance has ID 0. ID 7,
    ''' FunctionID 5 and FunctionGroupID 3 give UPDATE [Function_FunctionGroup] SET [FunctionID] =
    ''' 5, [FunctionGroupID] = 3 WHERE [ID] = 7.
    ''' </summary>
    Public Shared Function GetSQL_Update_Function_FunctionGroup(ByVal typFunction_FunctionGroup As cls_Function_FunctionGroup, typConnection As clsConnectionVars) As String
        Dim sSQL As String = ""

        Try
            With typFunction_FunctionGroup
                'Update Statement
                sSQL = " UPDATE [Function_FunctionGroup] "

                'SET
                sSQL = sSQL & " SET "

                'Values To Be Updated
                sSQL = sSQL & "  [FunctionID] = " & .FunctionID
                sSQL = sSQL & ", [FunctionGroupID] = " & .FunctionGroupID


                'WHERE Condition
                sSQL = sSQL & " WHERE "
                sSQL = sSQL & " [ID] "
                sSQL = sSQL & " = "
                sSQL = sSQL & .ID
            End With

        Catch ex As Exception
            sSQL = "EXEC LogCriticalError '" & System.Reflection.MethodBase.GetCurrentMethod.Name & "'"
            typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return sSQL
    End Function

    ''' <summary>
    ''' Deletes by ID only, so the other two fields of the argument play no part.
    ''' </summary>
    Public Shared Function GetSQL_Delete_Function_FunctionGroup(ByVal typFunction_FunctionGroup As cls_Function_FunctionGroup, typConnection As clsConnectionVars) As String
        Dim sSQL As String = ""

        Try
            'From Statement
            sSQL = " DELETE [Function_FunctionGroup] "

            'WHERE Condition
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " [ID] = " & typFunction_FunctionGroup.ID

        Catch ex As Exception
            sSQL = "EXEC LogCriticalError '" & System.Reflection.MethodBase.GetCurrentMethod.Name & "'"
            typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return sSQL
    End Function

    ''' <summary>
    ''' sCondition is appended straight after the FROM clause, so it must carry its own leading
    ''' space and keyword, as in " WHERE [ID] = 12"; the empty default selects every row.
    ''' </summary>
    Public Shared Function GetSQL_Function_FunctionGroup(ByVal typConnection As clsConnectionVars, Optional ByVal sCondition As String = "") As String
        Dim sSQL As String = ""

        Try
            'Select Statement
            sSQL = " SELECT "
            sSQL = sSQL & "  [ID] "
            sSQL = sSQL & ", [FunctionID] "
            sSQL = sSQL & ", [FunctionGroupID] "

            'From Statement
            sSQL = sSQL & " FROM [Function_FunctionGroup] "
            sSQL = sSQL & sCondition

        Catch ex As Exception
            sSQL = "EXEC LogCriticalError '" & System.Reflection.MethodBase.GetCurrentMethod.Name & "'"
            typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return sSQL
    End Function

    ''' <summary>
    ''' Delegates to the string overload with a WHERE on the given ID; when no row matches, the
    ''' result is a new object whose ID is 0.
    ''' </summary>
    Public Shared Function GetFunction_FunctionGroup(ByVal lFunction_FunctionGroupID As Long, typConnection As clsConnectionVars) As cls_Function_FunctionGroup
        Dim typFunction_FunctionGroup As cls_Function_FunctionGroup = New cls_Function_FunctionGroup

        Try
            typFunction_FunctionGroup = GetFunction_FunctionGroup(" WHERE [ID] = " & lFunction_FunctionGroupID, typConnection)
        Catch ex As Exception
            typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return typFunction_FunctionGroup
    End Function

    ''' <summary>
    ''' When several rows match, only the first one returned is used; no match or an error gives a
    ''' new, empty object instead of Nothing.
    ''' </summary>
    Public Shared Function GetFunction_FunctionGroup(sSearchClause As String, typConnection As clsConnectionVars) As cls_Function_FunctionGroup
        Dim typReturnList As List(Of cls_Function_FunctionGroup) = New List(Of cls_Function_FunctionGroup)

        Try
            Dim sSQL As String = GetSQL_Function_FunctionGroup(typConnection, sSearchClause)
            Dim dtsDataset As DataSet = typConnection.dbcConnector.GetDataSet(sSQL)

            typReturnList = Populate_Function_FunctionGroupList(dtsDataset, typConnection)

            If typReturnList.Count > 0 Then
                Return typReturnList(0)
            Else
                Return New cls_Function_FunctionGroup
            End If
        Catch ex As Exception
            typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return New cls_Function_FunctionGroup
    End Function

    ''' <summary>
    ''' Returns every matching row; on an exception the empty list created above is returned.
    ''' </summary>
    Public Shared Function GetFunction_FunctionGroupList(sSearchClause As String, typConnection As clsConnectionVars) As List(Of cls_Function_FunctionGroup)
        Dim typReturnList As List(Of cls_Function_FunctionGroup) = New List(Of cls_Function_FunctionGroup)

        Try
            Dim sSQL As String = GetSQL_Function_FunctionGroup(typConnection, sSearchClause)
            Dim dtsDataset As DataSet = typConnection.dbcConnector.GetDataSet(sSQL)

            Return Populate_Function_FunctionGroupList(dtsDataset, typConnection)
        Catch ex As Exception
            typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return typReturnList

    End Function

End Class
