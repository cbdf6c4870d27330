Module Mod_UserGroup

    ''' <summary>
    ''' Values start at 1, so the 0 default of a new SearchUserGroup_OptionTypes matches no search
    ''' type.
    ''' </summary>
    Public Enum SearchUserGroup_Types
        ID = 1
        Code_Search_LIKE
        Code_EqualTo
        Description
    End Enum

    Public Enum SearchUserGroup_SortByTypes As Integer
        Code = 1
        Description
    End Enum

    Public Structure SearchUserGroup_OptionTypes
        Dim SearchType As SearchUserGroup_Types
        Dim SearchKey As String
        Dim ActiveOnly As Boolean
        ''' <summary>
        ''' A value of 0 or less means no row is excluded. Only a positive ID is compared against
        ''' the match.
        ''' </summary>
        Dim ExceptID As Long
        Dim SortBy As SearchUserGroup_SortByTypes
    End Structure


    Public Function GetSQL_GetUserGroupDetail_ML() As String
        '*** This function will return SQL statement for getting the
        '*** User Group Detail based on ML Table
        Try
            '*** Added On 19 Dec 2016, for centralize the SQL Statement
            '*** So that can refer to User_ML (if any) - Begin
            Dim strSQL As String = ""

            strSQL &= "   SELECT "
            strSQL &= "   UG.ID "
            ' With no ML row for the current language, [UGML].[ID] is NULL and the core value is
            ' shown. Otherwise the translated Code, Description and Notes replace it.
            strSQL &= "   ,CASE WHEN UGML.[ID] IS NULL THEN UG.[Code] ELSE UGML.[Code] END AS [Code] "
            strSQL &= "   ,CASE WHEN UGML.[ID] IS NULL THEN UG.[Description] ELSE UGML.[Description] END AS [Description] "
            strSQL &= "   ,CASE WHEN UGML.[ID] IS NULL THEN UG.[Notes] ELSE UGML.[Notes] END AS [Notes] "
            strSQL &= "   ,UG.CreatedDateTime "
            strSQL &= "   ,UG.LastUpdatedDateTime "
            strSQL &= "   ,UG.IsTouchScreenGroup "
            strSQL &= "   ,UG.Active "
            strSQL &= "   ,UG.ManagerID "
            strSQL &= "   FROM "
            strSQL &= "       [UserGroup] AS [UG] "
            strSQL &= "       LEFT JOIN "
            strSQL &= "       [UserGroup_ML] AS [UGML]"
            ' The language ID is fixed into the string when it is built. A statement kept after
            ' the language changes still reads the old language's rows.
            strSQL &= "       ON UG.ID = UGML.UserGroupID AND UGML.LanguageID = " & glngLanguage.CurrentLanguageID & " "

            Return strSQL
            '*** Added On 19 Dec 2016, for centralize the SQL Statement
            '*** So that can refer to User_ML (if any) - End
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function


    Public Sub ClearUserGroup(ByRef _UserGroup As TB_UserGroup)
        Try


            With _UserGroup
                .Active = YesNoType.Yes
                .ManagerID = 0
                .Code = ""
                .CreatedDateTime = Now
                .Description = ""
                .ID = 0
                .LastUpdatedDateTime = Now
                .IsTouchScreenGroup = 0
                .Notes = ""
                '*** Added On 21 Dec 2016, added ML value - Begin
                '*** In General, all ML data only assign current language value on reading, not on saving/updating
                With .ML
                    ' ML values are filled only when reading, so the language ID stays 0 until
                    ' UpdateUserGroup sets it.
                    .LanguageID = 0
                    .UserGroupID = 0
                End With
                '*** Added On 21 Dec 2016, added ML value - End
            End With
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the batch commits. A duplicate code shows the frmUserGroup_7 message
    ''' and returns False.
    ''' </summary>
    Public Function SaveUserGroup(ByVal _UserGroup As TB_UserGroup) As Boolean
        Try
            Dim strSQL As String = ""
            ' Code_EqualTo with bCheckAllLang True matches the code in the core table and in every
            ' language's ML rows. Only a definite Not Exist inserts. Error falls through to Return
            ' False; IsUserGroupExist has already reported it.
            Select Case IsUserGroupExist(New SearchUserGroup_OptionTypes() With
                                  {.SearchKey = _UserGroup.Code, .SearchType = SearchUserGroup_Types.Code_EqualTo},
                                  True)
                Case TrueFalseErrorType.False
                    strSQL = GetSQL_Insert_UserGroup(_UserGroup)
                    ' No statement (a blank code, already reported): the links below would take a
                    ' stale identity.
                    If strSQL = "" Then Return False

                    '*** Added On 25-May-2010, Get the IDENTITY VALUE of earlier INSERT SQL Statemnt - Begin
                    Dim _UserGroupBigIntID As String = "@AutoGroupUserID"
                    strSQL = strSQL & " DECLARE " & _UserGroupBigIntID & " AS BIGINT "
                    ' @@IDENTITY holds the last identity value made in this session, so this must
                    ' come straight after the INSERT above. Any identity insert placed in between
                    ' would change the value the user links point to.
                    strSQL = strSQL & " SET " & _UserGroupBigIntID & " = @@IDENTITY "
                    '*** Added On 25-May-2010, Get the IDENTITY VALUE of earlier INSERT SQL Statemnt - End

                    '***Remove all selected User assigned under this User Group 
                    strSQL = strSQL & Mod_User_UserGroup.GetSQL_Delete_User_UserGroup(0, 0, _UserGroup.ID)
                    '*** Save down the User assign under this User Group
                    Dim _User_UserGroup As New TB_User_UserGroup
                    Dim i As Long
                    Dim _UserGroup_FunctionGroup As cls_UserGroup_FunctionGroup
                    With _User_UserGroup
                        ' The loop starts at 1, so element 0 of UserID is never saved. An array
                        ' whose upper bound is 0 adds no links.
                        For i = 1 To UBound(_UserGroup.UserID)
                            .UserGroupID = _UserGroup.ID
                            .UserID = _UserGroup.UserID(i)
                            '***Added 25-May-2010, Refer To Identity value to assign to User_UserGroup
                            .UseAutoUserGroupID = True
                            ' The new group's ID is not known until the batch runs, so each link
                            ' refers to the SQL variable declared above rather than to
                            ' _UserGroup.ID.
                            .AutoUserGroupID = _UserGroupBigIntID
                            strSQL = strSQL & Mod_User_UserGroup.GetSQL_Insert_User_UserGroup(_User_UserGroup)
                        Next i
                    End With

                    '***Remove all selected Function Group under this User Group
                    strSQL = strSQL & Mod_UserGroup_FunctionGroup.GetSQL_Delete_UserGroup_FunctionGroup(_UserGroup.ID, 0)
                    '*** Save down the Function Group assign under this User Group
                    _UserGroup_FunctionGroup = New cls_UserGroup_FunctionGroup
                    ' As with UserID, element 0 of FunctionGroupID is skipped.
                    For i = 1 To UBound(_UserGroup.FunctionGroupID)
                        With _UserGroup_FunctionGroup
                            .UserGroupID = _UserGroup.ID
                            .FunctionGroupID = _UserGroup.FunctionGroupID(i)
                        End With
                        strSQL = strSQL & Mod_UserGroup_FunctionGroup.GetSQL_Insert_UserGroup_FunctionGroup(_UserGroup_FunctionGroup, _UserGroupBigIntID)
                    Next i

                    ' Everything built above goes out as one batch inside one transaction. A
                    ' failure rolls back the group row and all its links together. If the
                    ' transaction cannot be started, nothing is run.
                    If gdbcConnector.BeginTransaction() = True Then
                        If gdbcConnector.ExecTransaction(strSQL) = True AndAlso gdbcConnector.CommitTransaction() Then
                            Return True
                        Else
                            gdbcConnector.RollbackTransaction()
                            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                            Return False
                        End If
                    Else
                        gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                        Return False
                    End If
                Case TrueFalseErrorType.True
                    gchlHandler.MLMsg_Handler("frmUserGroup_7", MsgBoxStyle.Exclamation)
            End Select
            Return False
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the batch commits. A code clash shows the frmUserGroup_7 message and
    ''' returns False.
    ''' </summary>
    Public Function UpdateUserGroup(ByVal _UserGroup As TB_UserGroup) As Boolean
        Try
            Dim strSQL As String = ""

            '*** 19 Dec 2016, Improve the Update Detail with ML checking - Begin
            If gchlHandler.Language.CurrentLanguageID = gchlHandler.Language.DefaultLanguageID Then
                ' As in SaveUserGroup, the code must not be another group's in any language.
                Select Case IsUserGroupExist(New SearchUserGroup_OptionTypes() With
                                      {.SearchKey = _UserGroup.Code, .SearchType = SearchUserGroup_Types.Code_EqualTo, .ExceptID = _UserGroup.ID},
                                      True)
                    Case TrueFalseErrorType.True
                        gchlHandler.MLMsg_Handler("frmUserGroup_7", MsgBoxStyle.Exclamation)
                        Return False
                    Case TrueFalseErrorType.Error
                        Return False
                End Select
                '*** Meanwhile, strSQL value will be filled with SQL Update statement for core_table
                strSQL = GetSQL_Update_UserGroup(_UserGroup)

                '***More detailed of ML Table/Column Saving please refer to TB_Module.TB_Module.Update
            Else
                '*** Continue will be running the ML Table saving/updating
                _UserGroup.ML.LanguageID = gchlHandler.Language.CurrentLanguageID
                Dim _SearchOption As SearchUserGroup_OptionTypes
                _SearchOption.SearchKey = _UserGroup.ID
                _SearchOption.SearchType = SearchUserGroup_Types.ID
                '*** TrueFalseErrorType.True: Exist
                '***TrueFalseErrorType.False: Not Exist
                '***TrueFalseErrorType.Error: Error,- Not Exist
                '*** Checking whether ID exist in TB_UserGroup_ML table
                Select Case IsUserGroupExist(_SearchOption, False, _UserGroup.ML.LanguageID, True)
                    Case TrueFalseErrorType.False
                        '*** Checking whether the code already exist in other user under same language
                        _SearchOption.SearchKey = _UserGroup.Code
                        _SearchOption.SearchType = SearchUserGroup_Types.Code_EqualTo
                        _SearchOption.ExceptID = _UserGroup.ID
                        ' bCheckAllLang False limits the ML part to the current language, but the
                        ' core table part still matches the code in any row. ExceptID keeps the
                        ' group's own row from counting as a clash.
                        Select Case IsUserGroupExist(_SearchOption, False, _UserGroup.ML.LanguageID, False)
                            Case TrueFalseErrorType.False
                                '*** Not Exist, so can save the data
                                strSQL = GetSQL_Insert_UserGroup_ML(_UserGroup)
                            Case TrueFalseErrorType.True
                                gchlHandler.MLMsg_Handler("frmUserGroup_7", MsgBoxStyle.Exclamation)
                                Return False
                            Case Else
                                Return False
                        End Select
                    Case TrueFalseErrorType.True
                        '*** Due to the reason that it possible have a user which not created any language value
                        '*** For example: User A created by default language only, does not update to other language
                        '*** Language currently: French
                        '*** In User table, there will already have this user, but in User_ML, does not have French user code 
                        '*** If in current language (French), the user create exist code, such exist code validation will not be passed
                        _SearchOption.SearchKey = _UserGroup.Code
                        _SearchOption.SearchType = SearchUserGroup_Types.Code_EqualTo
                        _SearchOption.ExceptID = _UserGroup.ID
                        ' Here the ML row already exists, so the code is checked against the core
                        ' table and every language. This keeps the same code from being given to
                        ' another group in some other language.
                        Select Case IsUserGroupExist(_SearchOption, True, 0, False)
                            Case TrueFalseErrorType.False
                                '*** Not Exist in All language: User table/other language User_ML table
                                strSQL = GetSQL_Update_UserGroup_ML(_UserGroup)
                            Case TrueFalseErrorType.True
                                gchlHandler.MLMsg_Handler("frmUserGroup_7", MsgBoxStyle.Exclamation)
                                Return False
                            Case Else
                                gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                                Return False
                        End Select
                    ' IsUserGroupExist has already reported the error, so this only stops the
                    ' save.
                    Case TrueFalseErrorType.Error
                        Return False
                End Select
            End If
            '*** 19 Dec 2016, Improve the Update Detail with ML checking - End

            '*** Above validation part is passsed - Begin
            '*** So that can proceed to next action: Delete and reinsert the User_UserGroup table
            'Remove all selected User assigned under this User Group 
            strSQL = strSQL & Mod_User_UserGroup.GetSQL_Delete_User_UserGroup(0, 0, _UserGroup.ID)
            '*** Save down the User assign under this User Group
            Dim _User_UserGroup As New TB_User_UserGroup
            Dim i As Long
            Dim _UserGroup_FunctionGroup As cls_UserGroup_FunctionGroup
            With _User_UserGroup
                ' The group already exists, so its ID is used directly. The auto ID variable from
                ' SaveUserGroup is not needed here.
                For i = 1 To UBound(_UserGroup.UserID)
                    .UserID = _UserGroup.UserID(i)
                    .UserGroupID = _UserGroup.ID
                    strSQL = strSQL & Mod_User_UserGroup.GetSQL_Insert_User_UserGroup(_User_UserGroup)
                Next i
            End With

            '***Remove all selected Function Group under this User Group
            strSQL = strSQL & Mod_UserGroup_FunctionGroup.GetSQL_Delete_UserGroup_FunctionGroup(_UserGroup.ID, 0)
            '*** Save down the Function Group assign under this User Group
            _UserGroup_FunctionGroup = New cls_UserGroup_FunctionGroup
            For i = 1 To UBound(_UserGroup.FunctionGroupID)
                With _UserGroup_FunctionGroup
                    .UserGroupID = _UserGroup.ID
                    .FunctionGroupID = _UserGroup.FunctionGroupID(i)
                End With
                strSQL = strSQL & Mod_UserGroup_FunctionGroup.GetSQL_Insert_UserGroup_FunctionGroup(_UserGroup_FunctionGroup)
            Next i
            '*** Above validation part is passsed - End

            If gdbcConnector.BeginTransaction() = True Then
                If gdbcConnector.ExecTransaction(strSQL) = True AndAlso gdbcConnector.CommitTransaction() Then
                    Return True
                Else
                    gdbcConnector.RollbackTransaction()
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Public Function GetUserGroupDetail( _
                            ByVal _SearchOption As SearchUserGroup_OptionTypes _
                            ) As DataSet
        Try
            Dim strSQL As String = "", strCond As String = ""
            '*** Build up the Condition Statement
            '*** eg. WHERE [Login] = 'admin' AND [Description] LIKE '%admin%'

            With _SearchOption
                ' SearchType is 0 by default and matches no case here, so no search condition is
                ' added.
                Select Case .SearchType
                    Case SearchUserGroup_Types.ID
                        strCond = strCond & " [ID] = " & gdbcConnector.Str2SQL(.SearchKey) & vbCrLf
                    Case SearchUserGroup_Types.Code_Search_LIKE
                        ' This is a prefix match: search key "AD" becomes LIKE 'AD%'.
                        strCond = strCond & " [Code] LIKE " & gdbcConnector.Str2SQL(.SearchKey & "%") & vbCrLf
                    Case SearchUserGroup_Types.Code_EqualTo
                        strCond = strCond & " [Code] = " & gdbcConnector.Str2SQL(.SearchKey) & vbCrLf
                    Case SearchUserGroup_Types.Description
                        strCond = strCond & gdbcConnector.GenerateSearchLikeSQL("[Description]", .SearchKey) & vbCrLf
                End Select

                If .ActiveOnly = True Then
                    ' The AND is only added when a search condition came before it. With no
                    ' condition, [Active] alone forms the WHERE clause.
                    If strCond.Length > 0 Then strCond = strCond & " AND "
                    strCond = strCond & " [Active] = " & YesNoType.Yes
                End If

                If strCond.Length > 0 Then strCond = " WHERE " & strCond

                Select Case .SortBy
                    Case SearchUserGroup_SortByTypes.Code
                        strCond = strCond & " ORDER BY [Code] "
                    Case SearchUserGroup_SortByTypes.Description
                        strCond = strCond & " ORDER BY [Description] "
                    ' SortBy is 0 by default in a new option structure, so the rows fall back to
                    ' ID order.
                    Case Else
                        strCond = strCond & " ORDER BY [ID] "
                End Select
            End With

            strSQL = strSQL & " SELECT "
            strSQL = strSQL & " * "
            strSQL = strSQL & " FROM "
            strSQL = strSQL & " ( "
            '*** Added On 19 Dec 2016, for centralize the SQL Statement
            '*** So that can refer to User_ML (if any) - Begin
            strSQL &= GetSQL_GetUserGroupDetail_ML()

            strSQL = strSQL & " ) AS [UserGroupTable] "
            strSQL = strSQL & strCond
            Return gdbcConnector.GetDataSet(strSQL)
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    Public Function GetSQL_Search_UserGroup_ML( _
                            Optional ByVal sCondition As String = "" _
                            , Optional ByVal NoOfRecords As Long = 0 _
                            ) As String
        Try
            Dim strSQL As String = " SELECT "

            '*** Checking currently is user need to select some specific no of top records
            If NoOfRecords > 0 Then strSQL = strSQL & " TOP " & CStr(NoOfRecords) & " "

            strSQL = strSQL & " * "
            strSQL = strSQL & " FROM [UserGroup_ML] "
            ' sCondition is appended as it is, so it must begin with WHERE or ORDER BY when given.
            strSQL = strSQL & sCondition

            Return strSQL
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function


    Public Function LoadUserGroupDetail( _
                            ByRef _UserGroup As TB_UserGroup _
                            , ByRef searchOption As SearchUserGroup_OptionTypes _
                            ) As TrueFalseErrorType
        Try
            ' The group is reset first, so when nothing is found the caller gets the defaults,
            ' with ID 0.
            ClearUserGroup(_UserGroup)
            Dim dtsResult As DataSet
            If searchOption.SearchKey <> "" Then
                dtsResult = GetUserGroupDetail(searchOption)
                Select Case gdbcConnector.DatasetIsEmpty(dtsResult)
                    Case TrueFalseErrorType.False
                        ' Only the first row is read. Any further matches are ignored.
                        With dtsResult.Tables("Table").Rows(0)
                            _UserGroup.ID = CLng(.Item("ID"))
                            _UserGroup.Code = CStr(.Item("Code"))
                            _UserGroup.CreatedDateTime = CDate(.Item("CreatedDateTime"))
                            _UserGroup.Description = CStr(.Item("Description"))
                            _UserGroup.LastUpdatedDateTime = CDate(.Item("LastUpdatedDateTime"))
                            _UserGroup.Notes = CStr(.Item("Notes"))
                            _UserGroup.IsTouchScreenGroup = CInt(.Item("IsTouchScreenGroup"))

                            ' Any stored value other than Yes is loaded as No.
                            If .Item("Active") = YesNoType.Yes Then
                                _UserGroup.Active = YesNoType.Yes
                            Else
                                _UserGroup.Active = YesNoType.No
                            End If
                            _UserGroup.ManagerID = CLng(.Item("ManagerID"))
                        End With
                    Case TrueFalseErrorType.Error
                        gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                        Return TrueFalseErrorType.Error
                End Select
            End If
            dtsResult = Nothing
            ' True is returned whether or not a row was found, and also for an empty search key.
            ' Callers have to look at the ID to tell whether a group was loaded.
            Return TrueFalseErrorType.True
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return TrueFalseErrorType.Error
        End Try
    End Function

    ''' <summary>
    ''' Returns True when a match is found, False when none is, and Error on failure. Only
    ''' Code_EqualTo and ID searches build a statement.
    ''' </summary>
    Public Function IsUserGroupExist(ByVal SearchOpt As SearchUserGroup_OptionTypes,
                             ByVal bCheckAllLang As Boolean,
       Optional ByVal iML_LangID As Long = 0,
       Optional ByVal SearchIdInML As Boolean = False) As TrueFalseErrorType
        '*** 19 Dec 2016, Improve the Checking code with ML checking - Begin

        '***bCheckAllLang will check whether ID is exist in ML Table, if ID does not exist and bCheckAllLang is true
        '***it will continue check the code does not exist in all languages ML Table/Core Table, if ID does not exist and bCheckAllLang is True
        '***The code checking will make sure only 1 result of code with different language will be returned

        '*** Table Name
        '*** - TB_UserGroup
        '*** - TB_UserGroup_ML

        '*** Field Name
        '*** - Code

        '*** TrueFalseErrorType.True: Exist
        '*** TrueFalseErrorType.False: Not Exist
        '*** TrueFalseErrorType.Error: Error,- Not Exist
        Try
            Dim bIsExist As TrueFalseErrorType
            Dim strSQL As String = ""
            Dim strCore_Cond As String = "", strML_Cond As String = ""

            Select Case SearchOpt.SearchType
                Case SearchUserGroup_Types.Code_EqualTo
                    '*** Searching condition for Core Table
                    strCore_Cond = strCore_Cond & " WHERE "
                    strCore_Cond = strCore_Cond & " [Code] = " & _
                                              gdbcConnector.Str2SQL(SearchOpt.SearchKey.Trim) & " "

                    '*** Searching condition for ML Table
                    strML_Cond = strML_Cond & " WHERE "
                    If bCheckAllLang = True Then
                        '*** No need checking language field, usually for checking whether 
                        '*** the code is being used
                        strML_Cond = strML_Cond & " [Code] = " & _
                                                  gdbcConnector.Str2SQL(SearchOpt.SearchKey.Trim) & " "
                    Else
                        '*** Need checking language field, usually for ID checking (Only User_ML)
                        strML_Cond = strML_Cond & " [Code] = " & _
                                                  gdbcConnector.Str2SQL(SearchOpt.SearchKey.Trim) & " "
                        strML_Cond = strML_Cond & " AND "
                        strML_Cond = strML_Cond & " [LanguageID] = " & iML_LangID & " "
                    End If

                    strSQL = strSQL & " ( " & vbCrLf
                    ' TOP 1 on each side means at most two rows come back: one from the core table
                    ' and one from the ML table.
                    strSQL = strSQL & "   SELECT TOP 1 [ID] FROM [UserGroup] " & strCore_Cond
                    strSQL = strSQL & " ) " & vbCrLf
                    strSQL = strSQL & " UNION " & vbCrLf
                    strSQL = strSQL & " ( " & vbCrLf
                    strSQL = strSQL & "   SELECT TOP 1 [UserGroupID] FROM [UserGroup_ML] " & strML_Cond
                    strSQL = strSQL & " ) " & vbCrLf
                Case SearchUserGroup_Types.ID
                    If SearchIdInML = True Then
                        '*** Is checking ID exist in ML Table
                        strML_Cond = strML_Cond & " WHERE "
                        strML_Cond = strML_Cond & " [UserGroupID] = " & gdbcConnector.Str2SQL(SearchOpt.SearchKey)
                        strML_Cond = strML_Cond & " AND "
                        strML_Cond = strML_Cond & " [LanguageID] = " & iML_LangID

                        strSQL = strSQL & GetSQL_Search_UserGroup_ML(strML_Cond)
                    Else
                        '*** Is checking ID exist in Core Table
                        strCore_Cond = strCore_Cond & " WHERE "
                        strCore_Cond = strCore_Cond & " [ID] = " & gdbcConnector.Str2SQL(SearchOpt.SearchKey) & " "
                        strSQL = strSQL & GetSQL_Search_UserGroup(strCore_Cond)
                    End If
            End Select

            Dim dtsResult As DataSet = gdbcConnector.GetDataSet(strSQL)
            ' An empty result maps to Not Exist.
            Select Case gdbcConnector.DatasetIsEmpty(dtsResult)
                Case TrueFalseErrorType.True
                    bIsExist = TrueFalseErrorType.False
                Case TrueFalseErrorType.False
                    ' UNION names its single column after the first SELECT, so the rows expose
                    ' [ID] even when they came from [UserGroup_ML].[UserGroupID]. UNION also drops
                    ' duplicates: if code "ADM" belongs to group 5 in both tables, one row with ID
                    ' 5 comes back, and ExceptID 5 then reports Not Exist. Any row of another
                    ' group is a clash.
                    If SearchOpt.ExceptID > 0 Then
                        If dtsResult.Tables(0).Select("ID <> " & SearchOpt.ExceptID).Length = 0 Then
                            bIsExist = TrueFalseErrorType.False
                        Else
                            bIsExist = TrueFalseErrorType.True
                        End If
                    Else
                        bIsExist = TrueFalseErrorType.True
                    End If
                Case Else
                    bIsExist = TrueFalseErrorType.Error
                    '*** Some error occur
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
            End Select
            dtsResult = Nothing
            Return bIsExist
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return TrueFalseErrorType.Error
        End Try
        '*** 19 Dec 2016, Improve the Checking code with ML checking - End
    End Function

    Public Function GetSQL_Search_UserGroup_FunctionGroup( _
                            Optional ByVal sCondition As String = "" _
                            ) As String
        Try
            Dim strSQL As String = " SELECT * FROM [UserGroup_FunctionGroup] "
            ' sCondition is appended as it is, so it must begin with its own WHERE.
            strSQL = strSQL & sCondition
            Return strSQL
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

    Public Function GetSQL_Insert_UserGroup( _
                            ByVal tbUserGroup As TB_UserGroup) As String
        Try
            ' An empty code shows a message and returns an empty string instead of a statement.
            If tbUserGroup.Code = "" Then
                gchlHandler.MLMsg_Handler("frmUserGroup_1", MsgBoxStyle.Critical)
                Return ""
            End If

            Dim strSQL As String = " INSERT INTO [UserGroup] "
            strSQL = strSQL & " ( "
            strSQL = strSQL & " [Code], "
            strSQL = strSQL & " [Description], "
            strSQL = strSQL & " [Notes], "
            strSQL = strSQL & " [Active], "
            strSQL = strSQL & " [ManagerID], "
            strSQL = strSQL & " [IsTouchScreenGroup], "
            strSQL = strSQL & " [CreatedDateTime], "
            strSQL = strSQL & " [LastUpdatedDateTime]"
            strSQL = strSQL & " ) "
            strSQL = strSQL & " VALUES "
            strSQL = strSQL & " ( "
            strSQL = strSQL & " " & gdbcConnector.Str2SQL(tbUserGroup.Code) & ", "
            strSQL = strSQL & " " & gdbcConnector.Str2SQL(tbUserGroup.Description) & ", "
            strSQL = strSQL & " " & gdbcConnector.Str2SQL(tbUserGroup.Notes) & ", "
            strSQL = strSQL & " " & CStr(tbUserGroup.Active) & ", "
            strSQL = strSQL & " " & CStr(tbUserGroup.ManagerID) & ", "
            strSQL = strSQL & " " & CStr(tbUserGroup.IsTouchScreenGroup) & ", "
            ' Both timestamps come from the database clock, so CreatedDateTime and
            ' LastUpdatedDateTime in the passed record are ignored.
            strSQL = strSQL & " getdate(), "
            strSQL = strSQL & " getdate() "
            strSQL = strSQL & " ) "
            Return strSQL
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

    Public Function GetSQL_Update_UserGroup( _
                            ByVal tbUserGroup As TB_UserGroup) As String
        Try
            If tbUserGroup.Code = "" Then
                gchlHandler.MLMsg_Handler("frmUserGroup_1", MsgBoxStyle.Critical)
                Return ""
            End If

            Dim strSQL As String = " UPDATE [UserGroup] "
            strSQL = strSQL & " SET "
            strSQL = strSQL & " [Code] = " & gdbcConnector.Str2SQL(tbUserGroup.Code) & ", "
            strSQL = strSQL & " [Description] = " & gdbcConnector.Str2SQL(tbUserGroup.Description) & ", "
            strSQL = strSQL & " [Notes] = " & gdbcConnector.Str2SQL(tbUserGroup.Notes) & ", "
            strSQL = strSQL & " [Active] = " & CStr(tbUserGroup.Active) & ", "
            strSQL = strSQL & " [ManagerID] = " & CStr(tbUserGroup.ManagerID) & ", "
            strSQL = strSQL & " [IsTouchScreenGroup] = " & CStr(tbUserGroup.IsTouchScreenGroup) & ", "
            ' CreatedDateTime is never changed by an update.
            strSQL = strSQL & " [LastUpdatedDateTime] = getdate() "
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & " [ID] "
            strSQL = strSQL & " = "
            strSQL = strSQL & CStr(tbUserGroup.ID)
            Return strSQL
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

    '*** For inserting ML table
    Public Function GetSQL_Insert_UserGroup_ML( _
                            ByVal tbUserGroup As TB_UserGroup) As String
        Try
            '*** Refer to GetSQL_Insert_UserGroup()
            If tbUserGroup.Code = "" Then
                gchlHandler.MLMsg_Handler("frmUserGroup_1", MsgBoxStyle.Critical)
                Return ""
            End If

            Dim strSQL As String = " INSERT INTO [UserGroup_ML] "
            strSQL = strSQL & " ( "
            strSQL = strSQL & " [Code], "
            strSQL = strSQL & " [Description], "
            strSQL = strSQL & " [Notes], "
            strSQL = strSQL & " [UserGroupID], "
            strSQL = strSQL & " [LanguageID]"
            strSQL = strSQL & " ) "
            strSQL = strSQL & " VALUES "
            strSQL = strSQL & " ( "
            strSQL = strSQL & " " & gdbcConnector.Str2SQL(tbUserGroup.Code) & ", "
            strSQL = strSQL & " " & gdbcConnector.Str2SQL(tbUserGroup.Description) & ", "
            strSQL = strSQL & " " & gdbcConnector.Str2SQL(tbUserGroup.Notes) & ", "
            strSQL = strSQL & " " & tbUserGroup.ID & ", "
            ' The caller must set ML.LanguageID first. ClearUserGroup leaves it at 0.
            strSQL = strSQL & " " & tbUserGroup.ML.LanguageID & " "
            strSQL = strSQL & " ) "

            '*** In ML Table saving action, also will save the main data
            '*** but only saving the field affect the related design, eg:
            '*** - Save Active, to notify the user when one language inactive the data,
            '*** other language inactive the data too
            strSQL &= vbCrLf & vbCrLf
            strSQL &= " UPDATE [UserGroup] "
            strSQL &= " SET "
            strSQL &= " [Active] = " & CStr(tbUserGroup.Active) & ", "
            strSQL &= " [LastUpdatedDateTime] = getdate() "
            strSQL &= " WHERE "
            strSQL &= " [ID] "
            strSQL &= " = "
            strSQL &= CStr(tbUserGroup.ID)

            Return strSQL
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

    '*** For updating ML table
    Public Function GetSQL_Update_UserGroup_ML( _
                            ByVal tbUserGroup As TB_UserGroup) As String
        Try
            '*** Refer to GetSQL_Insert_UserGroup_ML()
            If tbUserGroup.Code = "" Then
                gchlHandler.MLMsg_Handler("frmUserGroup_1", MsgBoxStyle.Critical)
                Return ""
            End If

            Dim strSQL As String = " UPDATE [UserGroup_ML] "
            strSQL = strSQL & " SET "
            strSQL = strSQL & " [Code] = " & gdbcConnector.Str2SQL(tbUserGroup.Code) & ", "
            strSQL = strSQL & " [Description] = " & gdbcConnector.Str2SQL(tbUserGroup.Description) & ", "
            strSQL = strSQL & " [Notes] = " & gdbcConnector.Str2SQL(tbUserGroup.Notes) & ", "
            strSQL = strSQL & " [UserGroupID] = " & tbUserGroup.ID & ", "
            strSQL = strSQL & " [LanguageID] = " & tbUserGroup.ML.LanguageID & " "
            strSQL = strSQL & " WHERE "
            ' Each group has one ML row per language, found by group ID and language.
            strSQL = strSQL & " [UserGroupID] = " & tbUserGroup.ID
            strSQL = strSQL & " AND "
            strSQL = strSQL & " [LanguageID] = " & tbUserGroup.ML.LanguageID

            '*** In ML Table saving action, also will save the main data
            '*** but only saving the field affect the related design, eg:
            '*** - Save Active, to notify the user when one language inactive the data,
            '*** other language inactive the data too
            strSQL &= vbCrLf & vbCrLf
            strSQL &= " UPDATE [UserGroup] "
            strSQL &= " SET "
            strSQL &= " [Active] = " & CStr(tbUserGroup.Active) & ", "
            strSQL &= " [LastUpdatedDateTime] = getdate() "
            strSQL &= " WHERE "
            strSQL &= " [ID] "
            strSQL &= " = "
            strSQL &= CStr(tbUserGroup.ID)

            Return strSQL
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

    Public Function GetSQL_Search_UserGroup( _
                            Optional ByVal sCondition As String = "" _
                            , Optional ByVal NoOfRecords As Long = 0 _
                            ) As String
        Try
            Dim strSQL As String = " SELECT "

            '*** Checking currently is user need to select some specific no of top records
            If NoOfRecords > 0 Then strSQL = strSQL & " TOP " & CStr(NoOfRecords) & " "

            strSQL = strSQL & " * "
            strSQL = strSQL & " FROM [UserGroup] "
            ' sCondition is appended as it is, so it must begin with its own WHERE.
            strSQL = strSQL & sCondition

            Return strSQL
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

End Module
