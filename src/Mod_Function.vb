''' <summary>
''' Declares the search options and record structures for functions, and builds the SQL text that
''' reads every function with its description in the current language. GetSQL_GetFunctionDetail_ML
''' reads glngLanguage.CurrentLanguageID each time it runs, so the query follows whichever language
''' is current at the call. On any exception it reports through gchlHandler and returns an empty
''' string, which callers must handle.
''' </summary>
Module Mod_Function
    Public Enum SearchFunction_Types
        ID = 1
        Code_EqualTo = 2
        Code_SearchLIKE = 3
        Description = 4
    End Enum

    Public Enum SearchFunction_SortByTypes
        ID = 1
        Code = 2
        Description = 3
        SortingPosition = 4
    End Enum

    Public Structure SearchFunction_OptionTypes
        Public SearchKey As String
        Public SearchType As SearchFunction_Types
        Public SortBy As SearchFunction_SortByTypes
    End Structure

    Public Structure TB_Function
        Public ID As Long
        Public Code As Long
        Public Description As String
        Public ML As TB_Function_ML
    End Structure

    Public Structure TB_Function_ML
        Public ID As Long
        Public FunctionID As Long
        Public LanguageID As Long
    End Structure


    Public Function GetSQL_GetFunctionDetail_ML() As String
        Try
            Dim sSQL As String = ""

            sSQL &= "   SELECT "
            sSQL &= "   F.ID, "
            sSQL &= "   F.[Code], "
            ' Uses the translated description when a matching row exists and otherwise falls back
            ' to the base description held on the function itself.
            sSQL &= "   CASE WHEN FML.[ID] IS NULL THEN F.[Description] ELSE FML.[Description] END AS [Description], "
            sSQL &= "   F.[ParentID], "
            sSQL &= "   F.[SortingPosition] "
            sSQL &= "   FROM "
            sSQL &= "       [Function] AS [F] "
            sSQL &= "       LEFT JOIN "
            sSQL &= "       [Function_ML] AS [FML]"
            ' The language test sits in the ON clause rather than in a WHERE clause, so the LEFT
            ' JOIN still returns functions that have no row for that language.
            sSQL &= "       ON F.ID = FML.FunctionID AND FML.LanguageID = " & glngLanguage.CurrentLanguageID & " "

            Return sSQL
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

End Module
