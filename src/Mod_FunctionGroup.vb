' Builds and runs the SQL for function groups, their per-language text rows in FunctionGroup_ML,
' and their links to functions and user groups. Callers fill a TB_FunctionGroup and call
' InsertFunctionGroup or UpdateFunctionGroup. These first call IsFunctionGroupExist to keep codes
' unique, then join the statement text from the GetSQL_* builders into one script and run it in a
' single transaction on the shared gdbcConnector. The read side joins the translation row for
' glngLanguage.CurrentLanguageID and falls back to the base row's values. Failures are reported
' through gchlHandler and come back as False, an empty string, Nothing or TrueFalseErrorType.Error
' rather than as exceptions.
Imports DBConnector

Module Mod_FunctionGroup


#Region "Local Variables"


#End Region


#Region "Defined Structures"

  ''' <summary>
  ''' A function group row plus the IDs of the functions and user groups linked to it;
  ''' InsertFunctionGroup reads both arrays from index 1 up to their upper bound.
  ''' </summary>
  Public Structure TB_FunctionGroup

    Public ID As Long
    Public Code As String
    Public Description As String
    Public Notes As String
    Public Active As DBConnector.YesNoType
    Public CreatedDateTime As DateTime
    Public LastUpdatedDateTime As DateTime
    Public IsWebGroup As DBConnector.YesNoType
    ''' <summary>
    ''' Carries the language for the ML statement builders; UpdateFunctionGroup sets LanguageID to
    ''' the current language before building them.
    ''' </summary>
    Public ML As TB_FunctionGroup_ML

    Public FunctionID() As Long
    Public UserGroupID() As Long

  End Structure

  ''' <summary>
  ''' Only LanguageID is read in this module; ClearFunctionGroup zeroes LanguageID and
  ''' FunctionGroupID.
  ''' </summary>
  Public Structure TB_FunctionGroup_ML

    Public ID As Long
    Public FunctionGroupID As Long
    Public LanguageID As Long

  End Structure

  ''' <summary>
  ''' Being a structure, a fresh instance holds 0, "" and False, so SortBy falls to ORDER BY [ID]
  ''' and ExceptID 0 turns the exclusion in IsFunctionGroupExist off.
  ''' </summary>
  Public Structure SearchFunctionGroup_OptionTypes

    '-- SearchType
    Public SearchType As SearchFunctionGroup_Types
    '-- SearchKey
    Public SearchKey As String
    '-- ActiveOnly
    Public ActiveOnly As Boolean
    '-- Except ID
    Public ExceptID As Long
    '-- SortBy
    Public SortBy As SearchFunctionGroup_SortByTypes

  End Structure

#End Region


#Region "Defined Enumerations"

  ''' <summary>
  ''' GetFunctionGroupDetail handles all four values; IsFunctionGroupExist builds a query only for
  ''' ID and Code_EqualTo.
  ''' </summary>
  Public Enum SearchFunctionGroup_Types

    ID = 1
    Code_Search_LIKE = 2
    Code_EqualTo = 3
    Description = 4

  End Enum

  ''' <summary>
  ''' Values start at 1, so an unset SortBy of 0 matches neither case and sorts by ID.
  ''' </summary>
  Public Enum SearchFunctionGroup_SortByTypes

    Code = 1
    Description = 2

  End Enum

#End Region


#Region "Functions/Subs"


#Region "Insert"

  ''' <summary>
  ''' Returns True only when the code is new and the base insert plus all link inserts commit
  ''' together; a duplicate code or any failure returns False with nothing written.
  ''' </summary>
  Public Function InsertFunctionGroup(_FunctionGroup As TB_FunctionGroup) As Boolean
    Try

      '-- Set up the transaction SQL statement
      Dim sSQL As String = ""

      '-- Check if FunctionGroup already exists. If not, then insert
      Select Case IsFunctionGroupExist(New SearchFunctionGroup_OptionTypes With {.SearchKey = _FunctionGroup.Code, .SearchType = SearchFunctionGroup_Types.Code_EqualTo}, True)
        ' The check looks at base codes and at translated codes in every language.
        Case TrueFalseErrorType.False

          '-- Insert FunctionGroup
          sSQL = GetSQL_Insert_FunctionGroup(_FunctionGroup)
          '-- No statement (a blank code, already reported): the links would take a stale identity
          If sSQL = "" Then Return False

          '-- Get AutoFunctionGroupID (this variable will be declared earlier in the script)
          Dim sAutoFunctionGroupID As String = "@AutoFunctionGroupID"

          ' @@IDENTITY gives the last identity value made in the session, so the SET must come
          ' right after the base INSERT and before any other insert that generates an identity.
          sSQL &= " DECLARE " & sAutoFunctionGroupID & " AS BIGINT " '-- Use @AutoFunctionGroupID as a variable name
          sSQL &= " SET " & sAutoFunctionGroupID & " = @@IDENTITY " '-- stores the value of the last ID assigned

          Dim i As Long

          '-- For each User Groups
          '-- Add to `UserGroup_FunctionGroup` table
          Dim typUserGroup_FunctionGroup As New cls_UserGroup_FunctionGroup
          ' Element 0 is never read, so an array declared with only index 0 adds no links; an
          ' array that was never allocated makes UBound throw, which the Catch turns into False.
          For i = 1 To UBound(_FunctionGroup.UserGroupID)

            ' One object is reused; each pass overwrites both fields before the statement text is
            ' taken, and statements already appended are plain text that is not affected.
            With typUserGroup_FunctionGroup
              .UserGroupID = _FunctionGroup.UserGroupID(i)
              .FunctionGroupID = 0
            End With
            sSQL &= GetSQL_Insert_UserGroup_FunctionGroup(typUserGroup_FunctionGroup)
          Next i

          '-- For each Functions (Only Sample)
          '-- Add to `Function_FunctionGroup` table
          Dim typFunction_FunctionGroup As New cls_Function_FunctionGroup
          For i = 1 To UBound(_FunctionGroup.FunctionID)

            With typFunction_FunctionGroup
              .FunctionID = _FunctionGroup.FunctionID(i)
              .FunctionGroupID = 0
            End With
            sSQL &= GetSQL_Insert_Function_FunctionGroup(typFunction_FunctionGroup)
          Next i

          '-- Run the script
          If Not gdbcConnector.BeginTransaction() Then
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, gdbcConnector.GetErrorException(), MsgBoxStyle.Critical)
            Return False
          End If

          ' The commit runs only if the script ran; either one failing leads to the rollback
          ' below.
          Dim bExecTransaction As Boolean = gdbcConnector.ExecTransaction(sSQL)
          If bExecTransaction = True Then
            bExecTransaction = gdbcConnector.CommitTransaction
          End If

          '-- Check the status
          If Not bExecTransaction Then
            gdbcConnector.RollbackTransaction()
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, gdbcConnector.GetErrorException(), MsgBoxStyle.Critical)
            Return False
          End If

          Return True

        ' The code already belongs to a group in some table or language, so a localized message is
        ' shown and nothing is written.
        Case TrueFalseErrorType.True
          gchlHandler.MLMsg_Handler("frmFunctionGroup_7", MsgBoxStyle.Exclamation)
          Return False

      End Select

      ' Reached when the existence check returned Error, which IsFunctionGroupExist has already
      ' reported.
      Return False

    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Used by UpdateFunctionGroup when the current language has no translation row yet. ID must be
  ''' an existing group, and ML.LanguageID picks the language. The second statement also sets the
  ''' base row's Active flag and timestamp, so one call writes two tables in the same batch.
  ''' </summary>
  Public Function GetSQL_Insert_FunctionGroup_ML(tbFunctionGroup As TB_FunctionGroup) As String
    Try
      '-- Check Code
      If tbFunctionGroup.Code = "" Then
        gchlHandler.Msg_Handler("[Code] cannot be empty.", MsgBoxStyle.Critical)
        Return ""
      End If
      Dim sSQL As String
      sSQL = " INSERT INTO [FunctionGroup_ML] "
      sSQL &= " ( "
      sSQL &= " [Code], "
      sSQL &= " [Description], "
      sSQL &= " [Notes], "
      sSQL &= " [FunctionGroupID], "
      sSQL &= " [LanguageID]"
      sSQL &= " ) "
      sSQL &= " VALUES "
      sSQL &= " ( "
      sSQL &= " " & gdbcConnector.Str2SQL(tbFunctionGroup.Code) & ", "
      sSQL &= " " & gdbcConnector.Str2SQL(tbFunctionGroup.Description) & ", "
      sSQL &= " " & gdbcConnector.Str2SQL(tbFunctionGroup.Notes) & ", "
      sSQL &= " " & tbFunctionGroup.ID & ", "
      sSQL &= " " & tbFunctionGroup.ML.LanguageID & " "
      sSQL &= " ) "
      sSQL &= vbCrLf & vbCrLf
      sSQL &= " UPDATE [FunctionGroup] "
      sSQL &= " SET "
      sSQL &= " [Active] = " & tbFunctionGroup.Active & ", "
      sSQL &= " [LastUpdatedDateTime] = getdate() "
      sSQL &= " WHERE "
      sSQL &= " [ID] "
      sSQL &= " = "
      sSQL &= tbFunctionGroup.ID
      Return sSQL
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Inserts only the base row, with both timestamps taken from the server's getdate(); no
  ''' translation row is created. A blank code returns "", which InsertFunctionGroup checks for.
  ''' </summary>
  Public Function GetSQL_Insert_FunctionGroup(tbFunctionGroup As TB_FunctionGroup) As String
    Try
      '-- Check Code
      If tbFunctionGroup.Code = "" Then
        gchlHandler.Msg_Handler("[Code] cannot be empty.", MsgBoxStyle.Critical)
        Return ""
      End If
      Dim sSQL As String
      sSQL = " INSERT INTO [FunctionGroup] "
      sSQL &= " ( "
      sSQL &= "  [Code] "
      sSQL &= ", [Description] "
      sSQL &= ", [Notes] "
      sSQL &= ", [Active] "
      sSQL &= ", [CreatedDateTime] "
      sSQL &= ", [LastUpdatedDateTime]"
      sSQL &= ", [IsWebGroup] "
      sSQL &= " ) "
      sSQL &= " VALUES "
      sSQL &= " ( "
      sSQL &= "  " & gdbcConnector.Str2SQL(tbFunctionGroup.Code)
      sSQL &= ", " & gdbcConnector.Str2SQL(tbFunctionGroup.Description)
      sSQL &= ", " & gdbcConnector.Str2SQL(tbFunctionGroup.Notes)
      sSQL &= ", " & tbFunctionGroup.Active
      sSQL &= ", getdate() "
      sSQL &= ", getdate() "
      sSQL &= ", " & tbFunctionGroup.IsWebGroup
      sSQL &= " ) "
      Return sSQL
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return ""
    End Try
  End Function

#End Region


#Region "Update"

  ''' <summary>
  ''' The four lists hold the caller's changes only, not the full link sets. An empty list changes
  ''' nothing; a list that is Nothing makes For Each throw, which the Catch turns into False.
  ''' </summary>
  Public Function UpdateFunctionGroup(_FunctionGroup As TB_FunctionGroup,
                                      lstUserGroupsToAdd As List(Of Long),
                                      lstUserGroupsToDelete As List(Of Long),
                                      lstFunctionsToAdd As List(Of Long),
                                      lstFunctionsToDelete As List(Of Long)) As Boolean

    Try
      '-- Set up the transaction SQL statement
      Dim sSQL As String = ""

      '-- Update FunctionGroup (for single language or all languages)
      If glngLanguage.CurrentLanguageID = glngLanguage.DefaultLanguageID Then
        '-- As in InsertFunctionGroup, the code must not be another group's in any language
        Select Case IsFunctionGroupExist(New SearchFunctionGroup_OptionTypes With {.SearchKey = _FunctionGroup.Code, .SearchType = SearchFunctionGroup_Types.Code_EqualTo, .ExceptID = _FunctionGroup.ID}, True)
          Case TrueFalseErrorType.True
            gchlHandler.MLMsg_Handler("frmFunctionGroup_7", MsgBoxStyle.Exclamation)
            Return False
          Case TrueFalseErrorType.Error
            Return False
        End Select
        ' Each statement is followed by a line break so the concatenated script keeps statements
        ' apart.
        sSQL = GetSQL_Update_FunctionGroup(_FunctionGroup) & vbCrLf
      Else
        '-- If it's in multi-language data
        '-- Then check if ML exists
        Dim _SearchOption As SearchFunctionGroup_OptionTypes
        ' Stored in the structure so GetSQL_Update_FunctionGroup_ML and
        ' GetSQL_Insert_FunctionGroup_ML target this language.
        _FunctionGroup.ML.LanguageID = glngLanguage.CurrentLanguageID
        ' The Long ID is stored in the string key, and IsFunctionGroupExist parses it back;
        ' ExceptID is still 0 here, so any matching translation row counts as found.
        _SearchOption.SearchKey = _FunctionGroup.ID
        _SearchOption.SearchType = SearchFunctionGroup_Types.ID
        ' With SearchIdInML set, this looks only for the translation row of this group in this
        ' language.
        Select Case IsFunctionGroupExist(_SearchOption, False, _FunctionGroup.ML.LanguageID, True)
          Case TrueFalseErrorType.True
            '-- ML found, update the ML 
            sSQL = GetSQL_Update_FunctionGroup_ML(_FunctionGroup) & vbCrLf
          ' No translation row for this language yet, so one will be inserted, but only if its
          ' code does not clash.
          Case TrueFalseErrorType.False
            '-- ML not found, Checking if Function code exists
            _SearchOption.SearchKey = _FunctionGroup.Code
            _SearchOption.SearchType = SearchFunctionGroup_Types.Code_EqualTo
            _SearchOption.ExceptID = _FunctionGroup.ID
            ' Base rows are matched in every language, but ML rows only in this language. ExceptID
            ' keeps the group's own row from counting as a clash.
            Select Case IsFunctionGroupExist(_SearchOption, False, _FunctionGroup.ML.LanguageID)
              Case TrueFalseErrorType.False
                '-- Code not found, insert the ML
                sSQL = GetSQL_Insert_FunctionGroup_ML(_FunctionGroup)
              Case TrueFalseErrorType.True
                gchlHandler.MLMsg_Handler("frmFunctionGroup_7", MsgBoxStyle.Exclamation)
                Return False
              Case TrueFalseErrorType.Error
                Return False
            End Select
          ' The lookup failed and has already been reported by IsFunctionGroupExist.
          Case TrueFalseErrorType.Error
            '-- An error occured
            Return False
        End Select
      End If

      '-- Insert User Groups
      For Each lngUserGroupID As Long In lstUserGroupsToAdd
        ' Unlike the insert path, the group ID is already known, so each link row gets it
        ' directly.
        Dim typUserGroup_FunctionGroup As New cls_UserGroup_FunctionGroup With {.FunctionGroupID = _FunctionGroup.ID, .UserGroupID = lngUserGroupID}
        sSQL &= GetSQL_Insert_UserGroup_FunctionGroup(typUserGroup_FunctionGroup) & vbCrLf
      Next

      '-- Delete User Groups that were unchecked
      If lstUserGroupsToDelete.Count > 0 Then
        Dim sUserGroupIDs As String = String.Join(", ", lstUserGroupsToDelete)
        Dim sFilter As String = "WHERE FunctionGroupID = " & _FunctionGroup.ID & " AND UserGroupID IN (" & sUserGroupIDs & ")"
        ' The matching link rows are read through gtypConnection before the transaction begins, so
        ' the statements are built from what the table holds at this point.
        Dim lstUserGroup_FunctionGroup As List(Of cls_UserGroup_FunctionGroup) = clsUserGroup_FunctionGroup.GetUserGroup_FunctionGroupList(sFilter, gtypConnection)
        For Each typUserGroup_FunctionGroup As cls_UserGroup_FunctionGroup In lstUserGroup_FunctionGroup
          With typUserGroup_FunctionGroup
            ' Each matched row is not deleted: both IDs are zeroed and an update statement is
            ' built from the row.
            .FunctionGroupID = 0
            .UserGroupID = 0
          End With
          sSQL &= GetSQL_Update_UserGroup_FunctionGroup(typUserGroup_FunctionGroup) & vbCrLf
        Next
      End If

      '-- Insert Functions
      For Each lngFunctionID As Long In lstFunctionsToAdd
        Dim typFunction_FunctionGroup As New cls_Function_FunctionGroup With {.FunctionGroupID = _FunctionGroup.ID, .FunctionID = lngFunctionID}
        sSQL &= GetSQL_Insert_Function_FunctionGroup(typFunction_FunctionGroup) & vbCrLf
      Next

      '-- Delete Functions that were unchecked
      If lstFunctionsToDelete.Count > 0 Then
        Dim sFunctionIDs As String = String.Join(", ", lstFunctionsToDelete)
        Dim sFilter As String = "WHERE FunctionGroupID = " & _FunctionGroup.ID & " AND FunctionID IN (" & sFunctionIDs & ")"
        Dim lstFunction_FunctionGroup As List(Of cls_Function_FunctionGroup) = clsFunction_FunctionGroup.GetFunction_FunctionGroupList(sFilter, gtypConnection)
        For Each typFunction_FunctionGroup As cls_Function_FunctionGroup In lstFunction_FunctionGroup
          With typFunction_FunctionGroup
            .FunctionID = 0
            .FunctionGroupID = 0
          End With
          sSQL &= GetSQL_Update_Function_FunctionGroup(typFunction_FunctionGroup) & vbCrLf
        Next
      End If

      '-- Run the script
      If gdbcConnector.BeginTransaction Then
        ' A failed commit takes the same rollback path as a failed script.
        If gdbcConnector.ExecTransaction(sSQL) AndAlso gdbcConnector.CommitTransaction() Then
          ' A True result means every statement in the script, including the text change and all
          ' link changes, was committed.
          Return True
        Else
          gdbcConnector.RollbackTransaction()
          gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, gdbcConnector.GetErrorException(), MsgBoxStyle.Critical)
          Return False
        End If
      Else
        ' No transaction was started, so there is nothing to roll back.
        gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, gdbcConnector.GetErrorException(), MsgBoxStyle.Critical)
        Return False
      End If

    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Changes the translated text only for the (group, language) pair. The base row gets only Active
  ''' and the timestamp, so its Code, Description and Notes, which are the default-language text,
  ''' stay as they were.
  ''' </summary>
  Public Function GetSQL_Update_FunctionGroup_ML(tbFunctionGroup As TB_FunctionGroup) As String
    Try
      '-- Check Code
      If tbFunctionGroup.Code = "" Then
        gchlHandler.Msg_Handler("[Code] cannot be empty.", MsgBoxStyle.Critical)
        Return ""
      End If
      Dim sSQL As String
      sSQL = " UPDATE [FunctionGroup_ML] "
      sSQL &= " SET "
      sSQL &= " [Code] = " & gdbcConnector.Str2SQL(tbFunctionGroup.Code) & ", "
      sSQL &= " [Description] = " & gdbcConnector.Str2SQL(tbFunctionGroup.Description) & ", "
      sSQL &= " [Notes] = " & gdbcConnector.Str2SQL(tbFunctionGroup.Notes) & " "
      sSQL &= " WHERE "
      sSQL &= "     [FunctionGroupID] = " & tbFunctionGroup.ID & " "
      sSQL &= "     AND "
      sSQL &= "     [LanguageID] = " & tbFunctionGroup.ML.LanguageID & " "
      sSQL &= vbCrLf & vbCrLf
      sSQL &= " UPDATE [FunctionGroup] "
      sSQL &= " SET "
      sSQL &= " [Active] = " & tbFunctionGroup.Active & ", "
      sSQL &= " [LastUpdatedDateTime] = getdate() "
      sSQL &= " WHERE "
      sSQL &= " [ID] "
      sSQL &= " = "
      sSQL &= tbFunctionGroup.ID
      Return sSQL
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Writes the default-language text and Active to the base row; IsWebGroup and CreatedDateTime
  ''' are not touched.
  ''' </summary>
  Public Function GetSQL_Update_FunctionGroup(tbFunctionGroup As TB_FunctionGroup) As String
    Try
      '-- Check Code
      If tbFunctionGroup.Code = "" Then
        gchlHandler.Msg_Handler("[Code] cannot be empty.", MsgBoxStyle.Critical)
        Return ""
      End If
      Dim sSQL As String
      sSQL = " UPDATE [FunctionGroup] "
      sSQL &= " SET "
      sSQL &= " [Code] = " & gdbcConnector.Str2SQL(tbFunctionGroup.Code) & ", "
      sSQL &= " [Description] = " & gdbcConnector.Str2SQL(tbFunctionGroup.Description) & ", "
      sSQL &= " [Notes] = " & gdbcConnector.Str2SQL(tbFunctionGroup.Notes) & ", "
      sSQL &= " [Active] = " & tbFunctionGroup.Active & ", "
      sSQL &= " [LastUpdatedDateTime] = getdate() "
      sSQL &= " WHERE "
      sSQL &= " [ID] "
      sSQL &= " = "
      sSQL &= tbFunctionGroup.ID
      Return sSQL
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return ""
    End Try
  End Function

#End Region


#Region "Delete"


#End Region


#Region "Search"

  ''' <summary>
  ''' The CASE tests whether a translation row exists rather than testing each column. If the row
  ''' exists, its NULL columns stay NULL, whereas the ISNULL form in GetFunctionGroupDetail falls
  ''' back column by column. No WHERE or ORDER BY is added, and IsWebGroup is not selected.
  ''' </summary>
  Public Function GetSQL_GetFunctionGroupDetail_ML() As String
    Dim sSQL As String
    Try
      sSQL = ""
      sSQL &= "   SELECT "
      sSQL &= "   FG.ID, "
      sSQL &= "   CASE WHEN FGML.[ID] IS NULL THEN FG.[Code] ELSE FGML.[Code] END AS [Code], "
      sSQL &= "   CASE WHEN FGML.[ID] IS NULL THEN FG.[Description] ELSE FGML.[Description] END AS [Description], "
      sSQL &= "   CASE WHEN FGML.[ID] IS NULL THEN FG.[Notes] ELSE FGML.[Notes] END AS [Notes], "
      sSQL &= "   FG.CreatedDateTime, "
      sSQL &= "   FG.LastUpdatedDateTime, "
      sSQL &= "   FG.Active "
      sSQL &= "   FROM "
      sSQL &= "       [FunctionGroup] AS [FG] "
      sSQL &= "       LEFT JOIN "
      sSQL &= "       [FunctionGroup_ML] AS [FGML]"
      sSQL &= "       ON FG.ID = FGML.FunctionGroupID AND FGML.LanguageID = " & glngLanguage.CurrentLanguageID & " "
      Return sSQL
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' The default of 0 queries for group ID 0.
  ''' </summary>
  Public Function GetFunction_FunctionGroupDetail(Optional _FunctionGroupID As Long = 0) As DataSet
    Try

      Dim sSQL As String = ""
      sSQL &= " SELECT "
      sSQL &= " FFG.[FunctionID], "
      ' Every returned row carries a constant Checked column with the Yes value, marking the
      ' function as linked to this group.
      sSQL &= YesNoType.Yes & " AS [Checked] "
      sSQL &= " FROM "
      sSQL &= "   [Function_FunctionGroup] AS [FFG] "
      sSQL &= "   WHERE FFG.FunctionGroupID = " & _FunctionGroupID
      Return gdbcConnector.GetDataSet(sSQL)
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Returns the language-resolved rows that match the options, or Nothing on failure.
  ''' </summary>
  Public Function GetFunctionGroupDetail(_SearchOption As SearchFunctionGroup_OptionTypes) As DataSet
    Try

      Dim sSQL As String = ""
      Dim sWHERE As String = ""

      '-- Build the condition
      Select Case _SearchOption.SearchType
        Case SearchFunctionGroup_Types.ID
          Dim lngSearchID As Long
          ' A key that does not parse leaves the ID at 0.
          Long.TryParse(_SearchOption.SearchKey, lngSearchID)
          sWHERE &= " [ID] = " & lngSearchID & vbCrLf
        Case SearchFunctionGroup_Types.Code_Search_LIKE
          ' A prefix match: the key "AD" becomes LIKE 'AD%'.
          sWHERE &= " [Code] LIKE " & gdbcConnector.Str2SQL(_SearchOption.SearchKey & "%") & vbCrLf
        Case SearchFunctionGroup_Types.Code_EqualTo
          sWHERE &= " [Code] = " & gdbcConnector.Str2SQL(_SearchOption.SearchKey) & vbCrLf
        Case SearchFunctionGroup_Types.Description
          sWHERE &= gdbcConnector.GenerateSearchLikeSQL("[Description]", _SearchOption.SearchKey) & vbCrLf
      End Select

      '-- Active records only
      If _SearchOption.ActiveOnly Then
        ' AND is added only when a search condition already exists, so ActiveOnly also works
        ' alone.
        If sWHERE.Length > 0 Then sWHERE &= " AND "
        sWHERE &= " [Active] = " & YesNoType.Yes
      End If

      If sWHERE.Length > 0 Then sWHERE = " WHERE " & sWHERE

      '-- Sorting
      Select Case _SearchOption.SortBy
        Case SearchFunctionGroup_SortByTypes.Code
          sWHERE &= " ORDER BY [Code] "
        Case SearchFunctionGroup_SortByTypes.Description
          sWHERE &= " ORDER BY [Description] "
        Case Else
          sWHERE &= " ORDER BY [ID] "
      End Select

      sSQL &= " SELECT "
      sSQL &= " * "
      sSQL &= " FROM "
      ' The join sits in a derived table, so WHERE and ORDER BY apply to the resolved values. For
      ' example, with base code "ADMIN" and a translation code "ADMIN_FR" in the current language,
      ' Code_EqualTo "ADMIN" finds nothing.
      sSQL &= " ( "
      sSQL &= "   SELECT "
      sSQL &= "     FunctionGroup.ID "
      sSQL &= "   , ISNULL(FunctionGroup_ML.[Code], FunctionGroup.[Code]) AS [Code] "
      sSQL &= "   , ISNULL(FunctionGroup_ML.[Description], FunctionGroup.[Description]) AS [Description] "
      sSQL &= "   , ISNULL(FunctionGroup_ML.[Notes], FunctionGroup.[Notes]) AS [Notes] "
      sSQL &= "   , FunctionGroup.CreatedDateTime "
      sSQL &= "   , FunctionGroup.LastUpdatedDateTime "
      sSQL &= "   , FunctionGroup.Active "
      sSQL &= "   , FunctionGroup.IsWebGroup "
      sSQL &= "   FROM "
      sSQL &= "       [FunctionGroup] "
      sSQL &= "       LEFT JOIN "
      sSQL &= "       [FunctionGroup_ML] "
      sSQL &= "       ON FunctionGroup.ID = FunctionGroup_ML.FunctionGroupID AND FunctionGroup_ML.LanguageID = " & glngLanguage.CurrentLanguageID & " "
      sSQL &= " ) AS [FunctionGroupTable] "
      sSQL &= sWHERE

      Return gdbcConnector.GetDataSet(sSQL)
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Returns True whether or not a row was found, including for an empty key, and Error when the
  ''' read fails. Callers tell not-found apart by ID still being 0 after the clear.
  ''' </summary>
  Public Function LoadFunctionGroupDetail(ByRef typFunctionGroup As TB_FunctionGroup, ByRef typSearchOption As SearchFunctionGroup_OptionTypes) As TrueFalseErrorType
    ' On Error the structure is left cleared.
    Try
      '-- Reset values of this Class Variables
      ClearFunctionGroup(typFunctionGroup)

      Dim dst As DataSet

      ' An empty key skips the query and returns True with the structure still cleared.
      If typSearchOption.SearchKey <> "" Then

        '-- Get Description (using SearchOption properties)
        dst = GetFunctionGroupDetail(typSearchOption)

        '-- Check if DataSet is empty
        Select Case gdbcConnector.DatasetIsEmpty(dst)
          Case TrueFalseErrorType.False

            '-- If not empty
            Dim dtrFunctionGroup As DataRow
            ' Only the first row is loaded, so with several matches the sort order decides which
            ' one.
            dtrFunctionGroup = dst.Tables("Table").Rows(0)
            With dtrFunctionGroup

              '-------------------------------------------
              '- add all fields                         -
              '-------------------------------------------

              typFunctionGroup.ID = .Item("ID")
              typFunctionGroup.Code = .Item("Code")
              typFunctionGroup.CreatedDateTime = .Item("CreatedDateTime")
              typFunctionGroup.Description = .Item("Description")
              typFunctionGroup.LastUpdatedDateTime = .Item("LastUpdatedDateTime")
              typFunctionGroup.Notes = .Item("Notes")
              ' Any stored value other than True loads as False.
              If .Item("Active") = YesNoType.True Then
                typFunctionGroup.Active = YesNoType.True
              Else
                typFunctionGroup.Active = YesNoType.False
              End If
              typFunctionGroup.IsWebGroup = .Item("IsWebGroup")
            End With

          ' An empty result falls through with ID still 0 and returns True.
          Case TrueFalseErrorType.Error
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, gdbcConnector.GetErrorException(), MsgBoxStyle.Critical)
            Return TrueFalseErrorType.Error
        End Select

      End If

      dst = Nothing

      Return TrueFalseErrorType.True
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return TrueFalseErrorType.Error
    End Try
  End Function

#End Region


#Region "Get SQL"

  ''' <summary>
  ''' Sets the defaults used before a load. IsWebGroup, the ML ID and both ID arrays are not reset
  ''' and keep what the caller passed in.
  ''' </summary>
  Public Sub ClearFunctionGroup(ByRef _FunctionGroup As TB_FunctionGroup)
    Try
      With _FunctionGroup
        .Active = YesNoType.True
        .Code = ""
        .CreatedDateTime = Date.Now()
        .Description = ""
        .ID = 0
        .LastUpdatedDateTime = Date.Now()
        .Notes = ""
        With .ML
          .LanguageID = 0
          .FunctionGroupID = 0
        End With
      End With
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
    End Try
  End Sub

  ''' <summary>
  ''' The condition is appended as given, so it must be empty or start with WHERE.
  ''' </summary>
  Public Function GetSQL_Search_FunctionGroup_ML(Optional sCondition As String = "") As String
    Try
      Dim sSQL As String = " SELECT * FROM [FunctionGroup_ML] "
      sSQL &= sCondition
      Return sSQL
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Returns True when a match exists, False when none does or when the only matches have the ID in
  ''' ExceptID, and Error when the query fails.
  ''' </summary>
  Public Function IsFunctionGroupExist(SearchOpt As SearchFunctionGroup_OptionTypes, bCheckAllLang As Boolean, Optional iML_LangID As Long = 0, Optional SearchIdInML As Boolean = False) As TrueFalseErrorType
    Try
      Dim dst As DataSet
      Dim sSQL As String = ""
      Dim sSQLTmpStmt As String = ""
      Dim sSQLTmpStmt_ML As String = ""
      ' Other search types build no SQL here.
      Select Case SearchOpt.SearchType
        Case SearchFunctionGroup_Types.Code_EqualTo
          sSQLTmpStmt &= " WHERE "
          sSQLTmpStmt &= " [Code] = " & gdbcConnector.Str2SQL(SearchOpt.SearchKey.Trim) & " "
          sSQLTmpStmt_ML &= " WHERE "
          ' The base-table filter is the same either way; only the translation filter narrows to
          ' iML_LangID when bCheckAllLang is False.
          If bCheckAllLang Then '-- if we're looking in all languages
            sSQLTmpStmt_ML &= " [Code] = " & gdbcConnector.Str2SQL(SearchOpt.SearchKey.Trim) & " "
          Else '-- if we want to check only for specific language
            sSQLTmpStmt_ML &= " [Code] = " & gdbcConnector.Str2SQL(SearchOpt.SearchKey.Trim) & " "
            sSQLTmpStmt_ML &= " AND "
            sSQLTmpStmt_ML &= " [LanguageID] = " & iML_LangID & " "
          End If
          ' Each side returns at most one row, and UNION drops duplicates, so a group whose base
          ' and translated codes both match yields a single ID.
          sSQL &= " ( " & vbCrLf
          sSQL &= "   SELECT TOP 1 [ID] FROM [FunctionGroup] " & sSQLTmpStmt
          sSQL &= " ) " & vbCrLf
          sSQL &= " UNION " & vbCrLf
          sSQL &= " ( " & vbCrLf
          sSQL &= "   SELECT TOP 1 [FunctionGroupID] FROM [FunctionGroup_ML] " & sSQLTmpStmt_ML
          sSQL &= " ) " & vbCrLf

        Case SearchFunctionGroup_Types.ID
          Dim lngSearchID As Long
          Long.TryParse(SearchOpt.SearchKey, lngSearchID)
          ' The translation lookup matches both group and language, so iML_LangID must be set; the
          ' base lookup ignores language.
          If SearchIdInML Then
            sSQLTmpStmt_ML &= " WHERE "
            sSQLTmpStmt_ML &= " [FunctionGroupID] = " & lngSearchID
            sSQLTmpStmt_ML &= " AND "
            sSQLTmpStmt_ML &= " [LanguageID] = " & iML_LangID
            sSQL &= GetSQL_Search_FunctionGroup_ML(sSQLTmpStmt_ML)
          Else
            sSQLTmpStmt &= " WHERE "
            sSQLTmpStmt &= " [ID] = " & lngSearchID & " "
            sSQL &= GetSQL_Search_FunctionGroup(sSQLTmpStmt)
          End If


      End Select

      dst = gdbcConnector.GetDataSet(sSQL)

      ' An empty result means not found, which is why True maps to False here.
      Select Case gdbcConnector.DatasetIsEmpty(dst)
        Case TrueFalseErrorType.True
          Return TrueFalseErrorType.False '-- not found
        ' The column compared is named ID. For the code search it is the UNION's column, named
        ' after the first SELECT. For example, matches 5 and 8 with ExceptID 5 leave row 8, which
        ' gives True; a lone match of 5 gives False.
        Case TrueFalseErrorType.False

          '-- if ExceptID is greater than 0
          If SearchOpt.ExceptID > 0 Then
            '-- Search ID From Result
            If dst.Tables(0).Select("ID <> " & SearchOpt.ExceptID).Length = 0 Then
              '-- if Except ID is the only ID in the search result
              Return TrueFalseErrorType.False '-- not found
            Else
              '-- if Except ID is found on other record of the same FunctionGroup
              Return TrueFalseErrorType.True
            End If
          Else
            '-- Still return found
            Return TrueFalseErrorType.True
          End If
        ' Any other result from DatasetIsEmpty is treated as a failed read.
        Case Else
          gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, gdbcConnector.GetErrorException(), MsgBoxStyle.Critical)
          Return TrueFalseErrorType.Error
      End Select

    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return TrueFalseErrorType.Error
    End Try
  End Function

  ''' <summary>
  ''' The condition is appended as given, so it must be empty or start with WHERE.
  ''' </summary>
  Public Function GetSQL_Search_FunctionGroup(Optional sCondition As String = "") As String
    Try
      Dim sSQL As String = " SELECT * FROM [FunctionGroup] "
      sSQL &= sCondition
      Return sSQL
    Catch ex As Exception
      gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
      Return ""
    End Try
  End Function

#End Region


#End Region

End Module
