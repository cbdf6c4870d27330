' Reads, writes and deletes rows of the Function table by building SQL strings and running them
' through the shared gdbcConnector; each Description is also stored per language in Function_ML.
' Errors are passed to gchlHandler.Err_Handler rather than thrown. Reads go through
' GetSQL_Function, which joins the current language's Function_ML row, and Populate_Function,
' which turns one result row into a cls_Function. SaveFunctions walks an in-memory SortedList
' inside one transaction. For each entry it chooses delete, update or insert from the _IsExisting
' and _IsDeleted flags, and it remaps parent IDs as new rows get database identities. GetDetails
' serves the AdvancedTextBox lookup interface.
Imports DBConnector
Imports LANTAVIA_Enums

Public Class clsFunction
	Implements AdvancedTextBox.iGetDetails

#Region "Manage RECORD"
	''' <summary>
	''' Runs the full default-language UPDATE through ExecSQL rather than a transaction. It returns
	''' True only when ExecSQL reports success; a failed run or an exception is reported and gives
	''' False.
	''' </summary>
	Friend Shared Function UpdateFunction(ByVal typFunction As cls_Function) As Boolean
		Dim bReturn As Boolean = False

		Try

			Dim sSQL As String = GetSQL_Update_Function(typFunction)

			If gdbcConnector.ExecSQL(sSQL) Then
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
	''' Follows the same flow as UpdateFunction for a single INSERT. Unlike the insert path in
	''' SaveFunctions, the new identity value is not read back.
	''' </summary>
	Friend Shared Function InsertFunction(ByVal typFunction As cls_Function) As Boolean

		Dim bReturn As Boolean = False

		Try

			Dim sSQL As String
			sSQL = GetSQL_Insert_Function(typFunction)
			If gdbcConnector.ExecSQL(sSQL) Then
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
	''' Always returns a new cls_Function. It is left at its defaults when the dataset is empty or
	''' the check errors, and is filled from row lRow (the first row by default) otherwise. A DBNull
	''' in a column cast with CType, such as ID or UserID, throws and is caught, which leaves the
	''' object partly filled.
	''' </summary>
	Public Shared Function Populate_Function(ByVal dtsDataset As DataSet, Optional ByVal lRow As Long = 0) As cls_Function

		Dim typFunction As New cls_Function

		Try

			Select Case gdbcConnector.DatasetIsEmpty(dtsDataset)

				Case TrueFalseErrorType.TrueValue
					'do nothing

				Case TrueFalseErrorType.ErrorValue
					gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)

				Case TrueFalseErrorType.FalseValue

					With dtsDataset.Tables(0).Rows(lRow)

						typFunction.ID = CType(.Item("ID"), Long)
						typFunction.Code = .Item("Code").ToString
						typFunction.Description = .Item("Description").ToString
						typFunction.SortingPosition = CType(.Item("SortingPosition"), Long)
						typFunction.ParentID = .Item("ParentID")
						typFunction.Type = CType(.Item("Type"), enumFunctionType)
						' LastUpdated is the only column guarded against DBNull; when it is null,
						' the object keeps its default date.
						If Not IsDBNull(.Item("LastUpdated")) Then
							typFunction.LastUpdated = CType(.Item("LastUpdated"), Date)
						End If
						typFunction.UserID = CType(.Item("UserID"), Long)
						typFunction.Notes = .Item("Notes").ToString
						' IsExisting comes from the constant 1 that GetSQL_Function selects, so
						' every object read from the database carries it. SaveFunctions compares
						' this value with YesNoType.Yes to choose update or delete over insert.
						typFunction._IsExisting = CType(.Item("IsExisting"), YesNoType)

					End With

			End Select

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

		Return typFunction

	End Function

	Public Shared Function GetFunction(ByVal lFunctionID As Long) As cls_Function

		Dim typFunction As New cls_Function

		Try

			' The clause is appended after the derived table's alias, so it can filter on any
			' output column, including the language-resolved Description.
			typFunction = clsFunction.GetFunction(" WHERE [ID] = " & lFunctionID)

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

		Return typFunction

	End Function
	Public Shared Function GetFunction(ByVal sSearchClause As String) As cls_Function

		Dim typFunction As New cls_Function

		Try

			Dim sSQL As String
			sSQL = GetSQL_Function(sSearchClause)

			Dim dtsFunction As DataSet
			dtsFunction = gdbcConnector.GetDataSet(sSQL)

			typFunction = Populate_Function(dtsFunction)

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

		Return typFunction

	End Function

	Friend Shared Function GetSQL_Insert_Function(ByVal typFunction As cls_Function) As String

		GetSQL_Insert_Function = ""

		Try

			With typFunction

				' ID is left out because the database assigns it, which SaveFunctions reads back
				' with @@IDENTITY. LastUpdated is stamped with the server's GETDATE() rather than
				' a client value.
				GetSQL_Insert_Function = " INSERT INTO [Function] "
				GetSQL_Insert_Function &= " ( "
				GetSQL_Insert_Function &= "  [Code] "
				GetSQL_Insert_Function &= ", [Description] "
				GetSQL_Insert_Function &= ", [SortingPosition] "
				GetSQL_Insert_Function &= ", [ParentID] "
				GetSQL_Insert_Function &= ", [Type] "
				GetSQL_Insert_Function &= ", [LastUpdated] "
				GetSQL_Insert_Function &= ", [UserID] "
				GetSQL_Insert_Function &= ", [Notes] "
				GetSQL_Insert_Function &= " ) "
				GetSQL_Insert_Function &= " VALUES "
				GetSQL_Insert_Function &= " ( "
				GetSQL_Insert_Function &= "  " & gdbcConnector.Str2SQL(.Code)
				GetSQL_Insert_Function &= ", " & gdbcConnector.Str2SQL(.Description)
				GetSQL_Insert_Function &= ", " & .SortingPosition
				GetSQL_Insert_Function &= ", " & .ParentID
				GetSQL_Insert_Function &= ", " & .Type
				GetSQL_Insert_Function &= ", GETDATE()"
				GetSQL_Insert_Function &= ", " & .UserID
				GetSQL_Insert_Function &= ", " & gdbcConnector.Str2SQL(.Notes)
				GetSQL_Insert_Function &= " ) "

			End With

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function
	Friend Shared Function GetSQL_Update_Function(ByVal typFunction As cls_Function) As String

		GetSQL_Update_Function = ""

		Try

			With typFunction

				GetSQL_Update_Function = " UPDATE [Function] "
				GetSQL_Update_Function &= " SET "
				GetSQL_Update_Function &= " [Code] = " & gdbcConnector.Str2SQL(.Code)
				GetSQL_Update_Function &= " ,[Description] = " & gdbcConnector.Str2SQL(.Description)
				GetSQL_Update_Function &= " ,[SortingPosition] = " & .SortingPosition
				GetSQL_Update_Function &= " ,[ParentID] = " & .ParentID
				GetSQL_Update_Function &= " ,[Type] = " & .Type
				' LastUpdated is restamped only when the object's value is later than midnight
				' today. For example, a value of 09:00 today passes, while a value from yesterday
				' leaves the column untouched.
				If .LastUpdated > Today Then
					GetSQL_Update_Function &= " ,[LastUpdated] = GETDATE() "
				End If
				GetSQL_Update_Function &= " ,[UserID] = " & .UserID
				GetSQL_Update_Function &= " ,[Notes] = " & gdbcConnector.Str2SQL(.Notes)
				GetSQL_Update_Function &= " WHERE "
				GetSQL_Update_Function &= " [ID] "
				GetSQL_Update_Function &= " = "
				GetSQL_Update_Function &= .ID

			End With

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function
	''' <summary>
	''' Works like GetSQL_Update_Function but leaves out Description, so saving under a non-default
	''' language keeps the default-language text in the Function table. The translated text goes to
	''' Function_ML separately.
	''' </summary>
	Friend Shared Function GetSQL_Update_Function_NonML(ByVal typFunction As cls_Function) As String

		GetSQL_Update_Function_NonML = ""

		Try

			With typFunction

				GetSQL_Update_Function_NonML = " UPDATE [Function] "
				GetSQL_Update_Function_NonML &= " SET "
				GetSQL_Update_Function_NonML &= " [Code] = " & gdbcConnector.Str2SQL(.Code)
				GetSQL_Update_Function_NonML &= " ,[SortingPosition] = " & .SortingPosition
				GetSQL_Update_Function_NonML &= " ,[ParentID] = " & .ParentID
				GetSQL_Update_Function_NonML &= " ,[Type] = " & .Type
				If .LastUpdated > Today Then
					GetSQL_Update_Function_NonML &= " ,[LastUpdated] = GETDATE() "
				End If
				GetSQL_Update_Function_NonML &= " ,[UserID] = " & .UserID
				GetSQL_Update_Function_NonML &= " ,[Notes] = " & gdbcConnector.Str2SQL(.Notes)
				GetSQL_Update_Function_NonML &= " WHERE "
				GetSQL_Update_Function_NonML &= " [ID] "
				GetSQL_Update_Function_NonML &= " = "
				GetSQL_Update_Function_NonML &= .ID

			End With

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function
	Friend Shared Function GetSQL_Delete_Function(ByVal typFunction As cls_Function) As String

		GetSQL_Delete_Function = ""

		Try

			' T-SQL accepts DELETE without FROM. Only the Function row is removed here;
			' SaveFunctions batches the link and translation deletes around it.
			GetSQL_Delete_Function = " DELETE [Function] "
			GetSQL_Delete_Function &= " WHERE "
			GetSQL_Delete_Function &= " [ID] = " & typFunction.ID

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function

	''' <summary>
	''' Wraps the joined query in a derived table aliased [Function], so that sCondition (a WHERE
	''' and/or ORDER BY fragment) can refer to the output columns directly.
	''' </summary>
	Public Shared Function GetSQL_Function(Optional ByVal sCondition As String = "") As String

		GetSQL_Function = ""

		Try

			GetSQL_Function = " SELECT * FROM ("
			GetSQL_Function &= " SELECT "
			GetSQL_Function &= "  [Function].[ID] "
			GetSQL_Function &= ", [Code] "
			GetSQL_Function &= ", [SortingPosition] "
			GetSQL_Function &= ", [ParentID] "
			GetSQL_Function &= ", [Type] "
			GetSQL_Function &= ", [LastUpdated] "
			GetSQL_Function &= ", [UserID] "
			GetSQL_Function &= ", [Notes] "
			' No comma is added before the next column, so the generated Description fragment has
			' to end with its own separator for the SELECT to parse.
			GetSQL_Function &= ", " & gchlHandler.GenerateMLFieldStatement("Description", "Function", "Function_ML")
			GetSQL_Function &= "  1 AS [IsExisting] "
			GetSQL_Function &= " FROM [Function] "
			' The LEFT JOIN keeps functions that have no row for the current language. The
			' language filter sits in the ON clause rather than a WHERE, so it cannot drop those
			' functions.
			GetSQL_Function &= " LEFT JOIN [Function_ML] ON [Function_ML].[FunctionID] = [Function].[ID] "
			GetSQL_Function &= " AND [Function_ML].[LanguageID] = " & gchlHandler.Language.CurrentLanguageID
			GetSQL_Function &= " ) AS [Function] "
			GetSQL_Function &= sCondition

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function

	''' <summary>
	''' Writes each entry of lstFunctions in list order inside one transaction, stops at the first
	''' failure and rolls everything back. With an empty list the loop never runs and bolDone keeps
	''' its default False, so the transaction is rolled back, an error is reported and False is
	''' returned.
	''' </summary>
	Friend Shared Function SaveFunctions(ByVal lstFunctions As SortedList) As Boolean

		Try

			Dim sSQL As String
			Dim bolDone As Boolean

			' Maps each entry's in-memory ID to its database ID: an existing row maps to itself,
			' and an inserted row maps to its new identity.
			Dim ID_Hash As New Hashtable

			gdbcConnector.BeginTransaction()

			Dim iRow As Integer
			Dim typFunction As cls_Function
			For iRow = 0 To lstFunctions.Count - 1

				typFunction = CType(lstFunctions.GetByIndex(iRow), cls_Function)

				' A parent must come earlier in the list than its children, so that its database
				' ID is already in ID_Hash. For example, a new parent with in-memory ID 3 that is
				' inserted as identity 57 turns a child's ParentID 3 into 57.
				If typFunction.ParentID > 0 Then
					typFunction.ParentID = ID_Hash.Item(typFunction.ParentID)
				End If

				If typFunction._IsExisting = YesNoType.Yes Then

					ID_Hash.Item(typFunction.ID) = typFunction.ID

					If typFunction._IsDeleted Then
						' The three deletes are joined into one batch in this order: link rows in
						' Function_FunctionGroup, then the Function row, then every Function_ML
						' translation of it.
						sSQL = Mod_Function_FunctionGroup.GetSQL_Delete_Function_FunctionGroup(0, typFunction.ID, 0)
						sSQL &= GetSQL_Delete_Function(typFunction)
						sSQL &= clsFunction_ML.GetSQL_Delete_Function_ML(typFunction)
						bolDone = gdbcConnector.ExecTransaction(sSQL)
					Else
						With gchlHandler.Language
							If .CurrentLanguageID = .DefaultLanguageID Then
								'------------------------------------------------------------------------------
								' update the actual record in the Function table (for the default language)
								'------------------------------------------------------------------------------
								sSQL = GetSQL_Update_Function(typFunction)
							Else
								'------------------------------------------------------------------------------
								' update non-ml data only for a non default language
								'------------------------------------------------------------------------------
								sSQL = GetSQL_Update_Function_NonML(typFunction)
							End If
							bolDone = gdbcConnector.ExecTransaction(sSQL)
							' The ML upsert runs only after the base update succeeds, and only for
							' a non-default language, whose Description never reaches the Function
							' table.
							If bolDone Then
								If Not .DefaultLanguageID = .CurrentLanguageID Then
									'------------------------------------------------------------------------------
									' update the ML data for Function (for a non default language)
									'------------------------------------------------------------------------------
									bolDone = clsFunction_ML.Update_Function_ML(typFunction)
								End If
							End If
						End With
					End If

				Else

					' A new entry already marked deleted never reached the database, so nothing is
					' written, and there is nothing to fail.
					If Not typFunction._IsDeleted Then '12/02/2009
						'----------------------------------------------------------------
						' insert a new record in the Function table
						'----------------------------------------------------------------
						sSQL = GetSQL_Insert_Function(typFunction)

						'----------------------------------------------------------------
						' get the new record ID
						'----------------------------------------------------------------
						sSQL &= "SELECT @@IDENTITY AS [ID] "
						' The insert and the identity query go as one batch through GetDataSet, so
						' the returned row carries the ID just generated. A new entry's
						' Description goes only into the Function table; this path writes no
						' Function_ML row.
						Dim dtsID As DataSet
						dtsID = gdbcConnector.GetDataSet(sSQL)
						Select Case gdbcConnector.DatasetIsEmpty(dtsID)

							Case TrueFalseErrorType.ErrorValue
								gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
								bolDone = False

							' An empty result also lands here; Rows(0) then throws, and the Catch
							' block rolls back.
							Case Else
								'------------------------------------------------------------------------------
								' obtain the ID (Identifier) value for the Function
								'------------------------------------------------------------------------------
								ID_Hash.Item(typFunction.ID) = dtsID.Tables(0).Rows(0).Item("ID")

								bolDone = True


						End Select
					Else
						bolDone = True
					End If '12/02/2009

				End If

				If Not bolDone Then Exit For

			Next

			If bolDone Then
				gdbcConnector.CommitTransaction()
			Else
				gdbcConnector.RollbackTransaction()
				gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
			End If

			Return bolDone

		Catch ex As Exception
			gdbcConnector.RollbackTransaction()
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
			Return False
		End Try

	End Function

	''' <summary>
	''' Keys the result by SortingPosition, so entries come back ordered by it; when two rows share
	''' a position, only the later one is kept. On a query error the list is returned empty.
	''' </summary>
	Friend Shared Function GetFunctions() As SortedList

		Dim lstReturn As New SortedList

		Try

			Dim sSQL As String
			sSQL = GetSQL_Function("ORDER BY SortingPosition")
			Dim dtsFunctions As DataSet
			dtsFunctions = gdbcConnector.GetDataSet(sSQL)
			Select Case gdbcConnector.DatasetIsEmpty(dtsFunctions)

				Case TrueFalseErrorType.ErrorValue
					gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
					Exit Try

				Case Else
					Dim lCount As Integer
					Dim typFunction As cls_Function
					For lCount = 0 To dtsFunctions.Tables(0).Rows.Count - 1

						typFunction = Populate_Function(dtsFunctions, lCount)
						lstReturn.Item(typFunction.SortingPosition) = typFunction

					Next

			End Select

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

		Return lstReturn

	End Function
	''' <summary>
	''' Asking for Function_Area also returns Function_Dock rows; any other type matches exactly.
	''' </summary>
	Friend Shared Function GetFunctions(ByVal eType As enumFunctionType) As SortedList

		Dim lstReturn As New SortedList

		Try

			Dim sSQL As String
			If eType = enumFunctionType.Function_Area Then
				sSQL = GetSQL_Function("WHERE Type IN(" & enumFunctionType.Function_Area & ", " & enumFunctionType.Function_Dock & ") ORDER BY SortingPosition")
			Else
				sSQL = GetSQL_Function("WHERE Type = " & eType & " ORDER BY SortingPosition")
			End If
			Dim dtsFunctions As DataSet
			dtsFunctions = gdbcConnector.GetDataSet(sSQL)
			Select Case gdbcConnector.DatasetIsEmpty(dtsFunctions)

				Case TrueFalseErrorType.ErrorValue
					gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
					Exit Try

				Case Else
					Dim lCount As Integer
					Dim typFunction As cls_Function
					For lCount = 0 To dtsFunctions.Tables(0).Rows.Count - 1

						typFunction = Populate_Function(dtsFunctions, lCount)
						lstReturn.Item(typFunction.SortingPosition) = typFunction

					Next

			End Select

		Catch ex As Exception
			gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

		Return lstReturn

	End Function
#End Region

#Region "Implements iGetDetails"
	''' <summary>
	''' Delegates the lookup to the shared GetDetail helper against the Function table's Code and
	''' Description columns, filling lID, sCode and sDescription by reference. On an exception the
	''' result stays False, and the error goes to the handler passed in rather than gchlHandler.
	''' </summary>
	Function GetDetails(ByRef lID As Long, ByRef sCode As String, ByRef sDescription As String, ByVal sSearch1 As String, ByVal sSearch2 As String, ByVal eSearch As AdvancedTextBox.eSearchField, ByVal chlHandler As CentralHandlerLibrary.Handler) As Boolean Implements AdvancedTextBox.iGetDetails.GetDetails

		Try

			GetDetails = DBStructure.clsCommonFunctions.GetDetail(lID, sCode, sDescription, eSearch, "Function", "Code", "Description", False, "", chlHandler, "")

		Catch ex As Exception
			chlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
		End Try

	End Function
#End Region

End Class
