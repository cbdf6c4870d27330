''' <summary>
''' Builds INSERT, UPDATE and DELETE statements for the Function_FunctionGroup link table as
''' strings, without running them, so callers must execute the text elsewhere. Values are written
''' straight into the SQL as numbers. If building fails, each builder passes its method name and the
''' exception to gchlHandler.Err_Handler and returns an empty string.
''' </summary>
Module Mod_Function_FunctionGroup

    Public Function GetSQL_Insert_Function_FunctionGroup(typFunction_FunctionGroup As cls_Function_FunctionGroup) As String
        Dim strSQLAction As String = ""

        Try

            With typFunction_FunctionGroup
                strSQLAction = " INSERT INTO [Function_FunctionGroup] "
                strSQLAction &= " ( "
                strSQLAction &= "  [FunctionID] "
                strSQLAction &= ", [FunctionGroupID] "
                strSQLAction &= " ) "
                strSQLAction &= " VALUES "
                strSQLAction &= " ( "
                strSQLAction &= "  " & .FunctionID
                ' A FunctionGroupID of 0 is replaced by the SQL variable @AutoFunctionGroupID, so
                ' the batch that runs this statement must declare and set that variable first; any
                ' nonzero value, even a negative one, is written as a literal.
                If .FunctionGroupID = 0 Then
                    strSQLAction &= ", @AutoFunctionGroupID "
                Else
                    strSQLAction &= ", " & .FunctionGroupID
                End If
                strSQLAction &= " ) "
            End With

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try

        Return strSQLAction
    End Function

    Public Function GetSQL_Update_Function_FunctionGroup(typFunction_FunctionGroup As cls_Function_FunctionGroup) As String
        Dim strSQLAction As String = ""

        Try

            With typFunction_FunctionGroup
                strSQLAction = " UPDATE [Function_FunctionGroup] "
                strSQLAction &= " SET "
                ' Rewrites both columns of the row whose ID matches, so the object must carry
                ' every current value, not just the changed ones.
                strSQLAction &= " [FunctionID] = " & .FunctionID
                strSQLAction &= ", [FunctionGroupID] = " & .FunctionGroupID
                strSQLAction &= " WHERE "
                strSQLAction &= " [ID] "
                strSQLAction &= " = "
                strSQLAction &= .ID
            End With

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try

        Return strSQLAction
    End Function

    Public Function GetSQL_Delete_Function_FunctionGroup(Optional _ID As Long = 0, Optional _FunctionID As Long = 0, Optional _FunctionGroupID As Long = 0) As String

        Try
            Dim strSQLAction As String = " DELETE [Function_FunctionGroup] "
            strSQLAction &= " WHERE "
            ' Only one filter is used, chosen in the order FunctionID, FunctionGroupID, then ID,
            ' and values of 0 or below are skipped. For example, _ID 5 with _FunctionGroupID 3
            ' gives DELETE [Function_FunctionGroup] WHERE [FunctionGroupID] = 3 and ignores the
            ' ID, while a call with no arguments gives WHERE [ID] = 0.
            If _FunctionID > 0 Then
                strSQLAction &= " [FunctionID] "
                strSQLAction &= " = "
                strSQLAction &= _FunctionID
            ElseIf _FunctionGroupID > 0 Then
                strSQLAction &= " [FunctionGroupID] "
                strSQLAction &= " = "
                strSQLAction &= _FunctionGroupID
            Else
                strSQLAction &= " [ID] "
                strSQLAction &= " = "
                strSQLAction &= _ID
            End If
            Return strSQLAction
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try

    End Function

End Module
