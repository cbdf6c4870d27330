' Looks up one function group by ID, code or description and returns its ID, code and description
' through the ByRef arguments. The query joins the FunctionGroup_ML row for the handler's current
' language, and ISNULL takes the translated code and description wherever such a row exists. Code
' and description searches fetch at most two rows, so an ambiguous match can be told apart from a
' unique one.
Imports System.Reflection
Imports AdvancedTextBox
Imports BrataTec.Common
Imports CentralHandlerLibrary

Public Class clsFunctionGroup
    Implements iGetDetails

    Public Function GetDetails(ByRef lID As Long, ByRef sCode As String, ByRef sDescription As String, ByVal sSearch1 As String _
    , ByVal sSearch2 As String, ByVal eSearch As eSearchField, ByVal chlHandler As Handler) As Boolean Implements iGetDetails.GetDetails

        Try

            Dim sSQL As String
            Dim dtsData As DataSet

            sSQL = ""

            ' Only non-ID searches are wrapped in an outer SELECT TOP 2, closed at the ) As
            ' [FunctionGroup] below, so the WHERE there compares the translated Code and
            ' Description columns.
            If eSearch <> eSearchField.ID Then sSQL = sSQL & " SELECT TOP 2 * FROM ("

            sSQL = sSQL & " SELECT "
            sSQL = sSQL & "   FunctionGroup.ID "
            sSQL = sSQL & " , ISNULL(FunctionGroup_ML.Code, FunctionGroup.Code) AS Code "
            sSQL = sSQL & " , ISNULL(FunctionGroup_ML.Description, FunctionGroup.Description) AS Description "
            sSQL = sSQL & " , FunctionGroup.IsWebGroup"
            sSQL = sSQL & " FROM [FunctionGroup] "
            sSQL = sSQL & " LEFT JOIN FunctionGroup_ML ON FunctionGroup_ML.FunctionGroupID = FunctionGroup.ID AND FunctionGroup_ML.LanguageID = " & chlHandler.Language.CurrentLanguageID

            If eSearch = eSearchField.ID Then
                sSQL = sSQL & " WHERE [FunctionGroup].[ID] = " & lID
            ElseIf eSearch = eSearchField.Code Then
                sSQL = sSQL & " ) As [FunctionGroup] "
                sSQL = sSQL & " WHERE Code = " & chlHandler.DatabaseObject.Str2SQL(sCode)
            Else
                sSQL = sSQL & " ) As [FunctionGroup] "
                sSQL = sSQL & " WHERE Description = " & chlHandler.DatabaseObject.Str2SQL(sDescription)
            End If

            ' A positive number in sSearch1 limits the match to web groups: "1" adds the filter,
            ' while "", "0" or non-numeric text (Val gives 0) does not.
            If sSearch1 <> "" And Val(sSearch1) > 0 Then
                sSQL = sSQL & " AND IsWebGroup = " & YesNoType.Yes
            End If

            dtsData = chlHandler.DatabaseObject.GetDataSet(sSQL)

            Select Case chlHandler.DatabaseObject.DatasetIsEmpty(dtsData)
                Case eFunctionResultCode.Error_Occured
                    chlHandler.Err_Handler(MethodBase.GetCurrentMethod().Name, _
                    chlHandler.DatabaseObject.GetErrorException, MsgBoxStyle.Critical)
                    Return False

                Case eTrueFalseResultCode.Success
                    Return False

                Case eTrueFalseResultCode.Failure

                    ' Two rows mean the code or description is not unique, so False is returned
                    ' and the ByRef values stay unchanged.
                    If dtsData.Tables(0).Rows.Count > 1 Then
                        Return False
                    End If

                    sCode = dtsData.Tables(0).Rows(0).Item("Code")
                    sDescription = dtsData.Tables(0).Rows(0).Item("Description")
                    lID = dtsData.Tables(0).Rows(0).Item("ID")

                    Return True
            End Select

        Catch ex As Exception
            ' After an exception the function ends without a Return, so it yields False.
            chlHandler.Err_Handler(MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Function


End Class
