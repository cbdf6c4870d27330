''' <summary>
''' Builds and runs the SQL for Function_ML, which holds one Description per function and language,
''' so that clsFunction.SaveFunctions can store translations. Update_Function_ML is the entry point.
''' It asks IsExist_Function_ML whether a row exists for the function and the current language, then
''' runs the matching UPDATE or INSERT text with ExecTransaction. The delete text removes every
''' language of a function at once, and SaveFunctions batches it with the other deletes.
''' </summary>
Public Class clsFunction_ML

	Friend Shared Function GetSQL_Insert_Function_ML(ByVal typFunction As cls_Function) As String

		GetSQL_Insert_Function_ML = ""

		Try

			With typFunction

				' An empty Description is reported, and the method returns the empty string it
				' started with, so no INSERT text is produced.
				If .Description = "" Then
					gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, "[Description] cannot be empty.", MsgBoxStyle.Critical)
					Exit Function
				End If

				GetSQL_Insert_Function_ML = " INSERT INTO [Function_ML] "
				GetSQL_Insert_Function_ML &= " ( "
				GetSQL_Insert_Function_ML &= "  [Description] "
				GetSQL_Insert_Function_ML &= ", [FunctionID] "
				GetSQL_Insert_Function_ML &= ", [LanguageID] "
				GetSQL_Insert_Function_ML &= " ) "
				GetSQL_Insert_Function_ML &= " VALUES "
				GetSQL_Insert_Function_ML &= " ( "
				GetSQL_Insert_Function_ML &= "  " & gdbcConnector.Str2SQL(.Description)
				GetSQL_Insert_Function_ML &= ", " & .ID
				GetSQL_Insert_Function_ML &= ", " & glngLanguage.CurrentLanguageID
				GetSQL_Insert_Function_ML &= " ) "

			End With

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function
	Friend Shared Function GetSQL_Update_Function_ML(ByVal typFunction As cls_Function) As String

		GetSQL_Update_Function_ML = ""

		Try

			With typFunction

				If .Description = "" Then
					gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, "[Description] cannot be empty.", MsgBoxStyle.Critical)
					Exit Function
				End If

				GetSQL_Update_Function_ML = " UPDATE [Function_ML] "
				GetSQL_Update_Function_ML &= " SET "
				' FunctionID and LanguageID are set to the same values the WHERE matches, so only
				' Description actually changes.
				GetSQL_Update_Function_ML &= " [Description] = " & gdbcConnector.Str2SQL(.Description) & ", "
				GetSQL_Update_Function_ML &= " [FunctionID] = " & .ID & ", "
				GetSQL_Update_Function_ML &= " [LanguageID] = " & glngLanguage.CurrentLanguageID & " "
				GetSQL_Update_Function_ML &= " WHERE "
				GetSQL_Update_Function_ML &= " [FunctionID] "
				GetSQL_Update_Function_ML &= " = "
				GetSQL_Update_Function_ML &= .ID
				GetSQL_Update_Function_ML &= " AND LanguageID = " & glngLanguage.CurrentLanguageID

			End With

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function

	''' <summary>
	''' sCondition is appended unchanged and must bring its own WHERE keyword.
	''' </summary>
	Friend Shared Function GetSQL_Function_ML(Optional ByVal sCondition As String = "") As String

		GetSQL_Function_ML = ""

		Try

			GetSQL_Function_ML = " SELECT "
			GetSQL_Function_ML &= "  [ID] "
			GetSQL_Function_ML &= ", [Description] "
			GetSQL_Function_ML &= ", [FunctionID] "
			GetSQL_Function_ML &= ", [LanguageID] "
			GetSQL_Function_ML &= " FROM [Function_ML] "
			GetSQL_Function_ML &= sCondition

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function

	Friend Shared Function GetSQL_Delete_Function_ML(ByVal typFunction As cls_Function) As String

		GetSQL_Delete_Function_ML = ""

		Try

			GetSQL_Delete_Function_ML = " DELETE [Function_ML] "
			GetSQL_Delete_Function_ML &= " WHERE "
			' Matches on FunctionID alone, so the rows for every language of the function are
			' removed.
			GetSQL_Delete_Function_ML &= " [FunctionID] = " & typFunction.ID

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function

	''' <summary>
	''' Returns True only when the chosen statement runs; an ExecTransaction failure or an exception
	''' is reported and gives False.
	''' </summary>
	Friend Shared Function Update_Function_ML(ByVal typFunction As cls_Function) As Boolean

		Dim bReturn As Boolean = False

		Try

			Dim sSQL As String

			If IsExist_Function_ML(typFunction.ID, gchlHandler.Language.CurrentLanguageID) Then
				sSQL = GetSQL_Update_Function_ML(typFunction)
			Else
				sSQL = GetSQL_Insert_Function_ML(typFunction)
			End If

			If gdbcConnector.ExecTransaction(sSQL) Then
				bReturn = True
			Else
				gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
			End If

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

		Return bReturn

	End Function
	''' <summary>
	''' Answers False both when no row exists and when the query fails, so a failed check leads
	''' Update_Function_ML to attempt an INSERT. An exception also ends with the default False.
	''' </summary>
	Friend Shared Function IsExist_Function_ML(ByVal lFunctionID As Long, ByVal iLanguageID As Integer) As Boolean

		Try

			Dim sSQL As String
			' For example, function 12 in language 2 gives WHERE [FunctionID] = 12 AND
			' [LanguageID] = 2.
			sSQL = GetSQL_Function_ML(" WHERE [FunctionID] = " & lFunctionID & " AND [LanguageID] = " & iLanguageID)
			Dim dtsIdentifier As DataSet
			dtsIdentifier = gdbcConnector.GetDataSet(sSQL)

			Select Case gdbcConnector.DatasetIsEmpty(dtsIdentifier)

				Case DBConnector.TrueFalseErrorType.TrueValue
					Return False

				Case DBConnector.TrueFalseErrorType.ErrorValue
					gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
					Return False

				Case DBConnector.TrueFalseErrorType.FalseValue
					Return True

			End Select

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function

End Class
