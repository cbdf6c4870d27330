''' <summary>
''' Reads and writes the links between user groups and function groups in the
''' UserGroup_FunctionGroup table. GetUserGroup_FunctionGroupDetail runs a lookup in either
''' direction through gdbcConnector.GetDataSet, joining to the detail queries built by
''' Mod_FunctionGroup and Mod_UserGroup. The insert, update and delete builders only return SQL text
''' for a caller to execute. Each method reports exceptions through gchlHandler.Err_Handler and then
''' returns Nothing or an empty string.
''' </summary>
Module Mod_UserGroup_FunctionGroup

    ''' <summary>
    ''' Pairs the direction of a lookup with its key, which is kept as text and parsed to a number
    ''' when the query is built.
    ''' </summary>
    Public Structure SearchUserGroup_FunctionGroup_OptionTypes
        Dim SearchType As SearchUserGroup_FunctionGroup_Types
        Dim SearchKey As String
    End Structure

    Public Enum SearchUserGroup_FunctionGroup_Types As Integer
        UserGroupID = 1
        FunctionGroupID = 2
    End Enum

#Region " Get "


    Public Function GetUserGroup_FunctionGroupDetail(ByRef _SearchOption As SearchUserGroup_FunctionGroup_OptionTypes) As DataSet

        Try

            Dim strSQLAction As String = ""
            Dim lngSearchKey As Long = 0
            ' A key that does not parse as a Long leaves lngSearchKey at 0, so "abc" searches for
            ' ID 0 instead of raising an error.
            Long.TryParse(_SearchOption.SearchKey, lngSearchKey)

            ' A SearchType other than the two enum values, including the structure's default of 0,
            ' matches no Case and leaves strSQLAction empty, and that empty string is still passed
            ' to GetDataSet.
            Select Case _SearchOption.SearchType
                Case SearchUserGroup_FunctionGroup_Types.UserGroupID
                    strSQLAction = " SELECT "
                    strSQLAction &= " FG.[ID], "
                    strSQLAction &= " FG.[Code] "
                    strSQLAction &= " FROM "
                    strSQLAction &= "   [UserGroup_FunctionGroup] AS [UGFG] "
                    strSQLAction &= "   INNER JOIN "
                    strSQLAction &= "   ( "
                    ' The function-group detail query is nested as a derived table aliased FG, so
                    ' it must return ID and Code columns for the select list, the join and the
                    ' ORDER BY to resolve.
                    strSQLAction &= "     " & Mod_FunctionGroup.GetSQL_GetFunctionGroupDetail_ML()
                    strSQLAction &= "   ) AS [FG] "
                    strSQLAction &= "   ON UGFG.FunctionGroupID = FG.ID "
                    strSQLAction &= " WHERE "
                    strSQLAction &= " UGFG.[UserGroupID] = " & lngSearchKey
                    strSQLAction &= " ORDER BY [Code] "
                Case SearchUserGroup_FunctionGroup_Types.FunctionGroupID
                    strSQLAction = " SELECT "
                    strSQLAction &= " UG.[ID], "
                    strSQLAction &= " UG.[Code] "
                    strSQLAction &= " FROM "
                    strSQLAction &= "   [UserGroup_FunctionGroup] AS [UGFG] "
                    strSQLAction &= "   INNER JOIN "
                    strSQLAction &= "   ( "
                    ' The same pattern runs in the other direction: the user-group detail query
                    ' becomes derived table UG and must expose ID and Code.
                    strSQLAction &= "     " & Mod_UserGroup.GetSQL_GetUserGroupDetail_ML()
                    strSQLAction &= "   ) AS [UG] "
                    strSQLAction &= "   ON UGFG.UserGroupID = UG.ID "
                    strSQLAction &= " WHERE "
                    strSQLAction &= " UGFG.[FunctionGroupID] = " & lngSearchKey
                    strSQLAction &= " ORDER BY UG.[Code] "
            End Select

            Return gdbcConnector.GetDataSet(strSQLAction)

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
            Return Nothing
        End Try

    End Function

#End Region

#Region " Delete "

    Public Function GetSQL_Delete_UserGroup_FunctionGroup(Optional _UserGroupID As Long = 0, Optional _FunctionGroupID As Long = 0) As String

        Try
            Dim strSQLAction As String = " DELETE [UserGroup_FunctionGroup] "
            strSQLAction &= " WHERE "
            ' A positive _UserGroupID wins. Otherwise FunctionGroupID is used whatever its value,
            ' so a call with no arguments yields WHERE [FunctionGroupID] = 0, and no single row
            ' can be targeted by ID.
            If _UserGroupID > 0 Then
                strSQLAction &= " [UserGroupID] "
                strSQLAction &= " = "
                strSQLAction &= _UserGroupID
            Else
                strSQLAction &= " [FunctionGroupID] "
                strSQLAction &= " = "
                strSQLAction &= _FunctionGroupID
            End If
            Return strSQLAction
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try

    End Function

#End Region


#Region " Insert "

    ''' <summary>
    ''' Builds one INSERT without running it. Returns an empty string on failure. A new group's
    ''' links give sAutoUserGroupID, the SQL variable that holds its identity, for the UserGroupID.
    ''' </summary>
    Public Function GetSQL_Insert_UserGroup_FunctionGroup(typUserGroup_FunctionGroup As cls_UserGroup_FunctionGroup, Optional ByVal sAutoUserGroupID As String = "") As String
        Dim strSQLAction As String = ""

        Try

            With typUserGroup_FunctionGroup
                strSQLAction = " INSERT INTO [UserGroup_FunctionGroup] "
                strSQLAction &= " ( "
                strSQLAction &= "  [UserGroupID] "
                strSQLAction &= ", [FunctionGroupID] "
                strSQLAction &= " ) "
                strSQLAction &= " VALUES "
                strSQLAction &= " ( "
                ' With UserGroupID 4, FunctionGroupID 0 and no sAutoUserGroupID, the values become
                ' ( 4, @AutoFunctionGroupID ); passing "@NewGroupID" instead gives ( @NewGroupID,
                ' @AutoFunctionGroupID ).
                strSQLAction &= "  " & If(sAutoUserGroupID = "", CStr(.UserGroupID), sAutoUserGroupID)
                ' As with Function_FunctionGroup, a FunctionGroupID of 0 becomes the SQL variable
                ' @AutoFunctionGroupID, which the executing batch must already hold.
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

#End Region

#Region " Update "

    Public Function GetSQL_Update_UserGroup_FunctionGroup(typUserGroup_FunctionGroup As cls_UserGroup_FunctionGroup) As String
        Dim strSQLAction As String = ""

        Try

            With typUserGroup_FunctionGroup
                strSQLAction = " UPDATE [UserGroup_FunctionGroup] "
                strSQLAction &= " SET "
                ' Overwrites both link columns on the row matched by ID. No variable substitution
                ' applies here, so IDs of 0 are written literally.
                strSQLAction &= " [UserGroupID] = " & .UserGroupID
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

#End Region

End Module
