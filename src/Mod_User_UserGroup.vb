''' <summary>
''' Builds SQL for the User_UserGroup table that links users to user groups, and runs lookups across
''' it. Inserts and deletes come back as text for the caller to execute, while
''' GetUser_UserGroupDetail fetches a DataSet through gdbcConnector.GetDataSet. Failures go to
''' gchlHandler.Err_Handler and yield an empty string or Nothing.
''' </summary>
Module Mod_User_UserGroup

    ''' <summary>
    ''' Carries one link row for an insert. Each Use flag tells GetSQL_Insert_User_UserGroup to
    ''' write the matching Auto text verbatim in place of the numeric ID, so the text can name a
    ''' value set earlier in the same batch.
    ''' </summary>
    Public Structure TB_User_UserGroup
        Dim ID As Long
        Dim UserID As Long
        Dim UserGroupID As Long
        Dim UseAutoUserID As Boolean
        Dim AutoUserID As String
        Dim UseAutoUserGroupID As Boolean
        Dim AutoUserGroupID As String
    End Structure

    Public Structure SearchUser_UserGroup_OptionTypes
        Dim SearchType As SearchUser_UserGroup_Types
        Dim SearchKey As String
    End Structure

    Public Enum SearchUser_UserGroup_Types As Integer
        UserID = 1
        UserGroupID = 2
    End Enum

    Public Function GetSQL_Insert_User_UserGroup(tbUser_UserGroup As TB_User_UserGroup) As String

        Try
            Dim strSQLAction As String = " INSERT INTO [User_UserGroup] "
            strSQLAction &= " ( "
            strSQLAction &= " [UserID], "
            strSQLAction &= " [UserGroupID]"
            strSQLAction &= " ) "
            strSQLAction &= " VALUES "
            strSQLAction &= " ( "
            ' Each column is chosen independently. UseAutoUserID True with AutoUserID
            ' "@AutoUserID", plus UseAutoUserGroupID False and UserGroupID 3, gives VALUES (
            ' @AutoUserID, 3 ). The Auto text is inserted unchanged, so it must be a valid SQL
            ' expression.
            If tbUser_UserGroup.UseAutoUserID Then
                strSQLAction &= " " & tbUser_UserGroup.AutoUserID & ", "
            Else
                strSQLAction &= " " & tbUser_UserGroup.UserID & ", "
            End If
            If tbUser_UserGroup.UseAutoUserGroupID Then
                strSQLAction &= " " & tbUser_UserGroup.AutoUserGroupID & " "
            Else
                strSQLAction &= " " & tbUser_UserGroup.UserGroupID & " "
            End If
            strSQLAction &= " ) "
            Return strSQLAction
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try

    End Function

    Public Function GetUser_UserGroupDetail(ByRef _SearchOption As SearchUser_UserGroup_OptionTypes) As DataSet

        Try

            Dim strSQLAction As String = ""
            Dim lngSearchKey As Long = 0
            ' An unparsable key leaves lngSearchKey at 0, and a SearchType outside the enum leaves
            ' the query empty before it reaches GetDataSet.
            Long.TryParse(_SearchOption.SearchKey, lngSearchKey)

            Select Case _SearchOption.SearchType
                ' Listing the users of a group joins the User table directly and returns ID and
                ' Username; the other direction goes through the user-group detail query instead.
                Case SearchUser_UserGroup_Types.UserGroupID
                    strSQLAction = " SELECT "
                    strSQLAction &= " U.[ID], "
                    strSQLAction &= " U.[Username] "
                    strSQLAction &= " FROM "
                    strSQLAction &= "   [User_UserGroup] AS [UUG] "
                    strSQLAction &= "   INNER JOIN "
                    strSQLAction &= "   [User] AS [U] "
                    strSQLAction &= "   ON UUG.UserID = U.ID "
                    strSQLAction &= " WHERE "
                    strSQLAction &= " UUG.[UserGroupID] = " & lngSearchKey
                    strSQLAction &= " ORDER BY [Username] "
                Case SearchUser_UserGroup_Types.UserID
                    strSQLAction = " SELECT "
                    strSQLAction &= " UG.[ID], "
                    strSQLAction &= " UG.[Code] "
                    strSQLAction &= " FROM "
                    strSQLAction &= "   [User_UserGroup] AS [UUG] "
                    strSQLAction &= "   INNER JOIN "
                    strSQLAction &= "   ( "
                    ' The nested query is aliased UG and must supply ID and Code columns for the
                    ' select, the join and the ORDER BY.
                    strSQLAction &= "     " & Mod_UserGroup.GetSQL_GetUserGroupDetail_ML()
                    strSQLAction &= "   ) AS [UG] "
                    strSQLAction &= "   ON UUG.UserGroupID = UG.ID "
                    strSQLAction &= " WHERE "
                    strSQLAction &= " UUG.[UserID] = " & lngSearchKey
                    strSQLAction &= " ORDER BY UG.[Code] "
            End Select

            Return gdbcConnector.GetDataSet(strSQLAction)

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
            Return Nothing
        End Try

    End Function

    Public Function GetSQL_Delete_User_UserGroup(Optional _ID As Long = 0, Optional _UserID As Long = 0, Optional _UserGroupID As Long = 0) As String

        Try
            Dim strSQLAction As String = " DELETE [User_UserGroup] "
            strSQLAction &= " WHERE "
            ' Only the first positive filter applies, in the order UserID, UserGroupID, ID. For
            ' example, _UserID 8 with _ID 2 gives WHERE [UserID] = 8, which deletes every group
            ' link of that user.
            If _UserID > 0 Then
                strSQLAction &= " [UserID] "
                strSQLAction &= " = "
                strSQLAction &= _UserID
            ElseIf _UserGroupID > 0 Then
                strSQLAction &= " [UserGroupID] "
                strSQLAction &= " = "
                strSQLAction &= _UserGroupID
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
