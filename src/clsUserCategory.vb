Option Strict Off
Option Explicit On

Imports CentralHandlerLibrary
Imports CommonLibrary
Public Class clsUserCategory
    ''' <summary>
    ''' Gets the required Information from the dataset passed in and passes back a User Category structure
    ''' </summary>
    ''' <param name="dtsDataset">Dataset to extract the Dataset from</param>
    ''' <param name="lRow">Row in Dataset to extract</param>
    Public Shared Function Populate_UserCategory(ByVal dtsDataset As DataSet, Optional ByVal lRow As Long = 0) As cls_UserCategory
        Dim typRtn As New cls_UserCategory
        Try
            Select Case gdbcConnector.DatasetIsEmpty(dtsDataset)
                Case DBConnector.TrueFalseErrorType.ErrorOccurred
                    gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                Case DBConnector.TrueFalseErrorType.True
                    ' Do Nothing 
                Case DBConnector.TrueFalseErrorType.False
                    With dtsDataset.Tables(0).Rows(lRow)
                        typRtn.ID = CLng(.Item("ID"))
                        typRtn.UserName = .Item("UserName").ToString
                        typRtn.Category = CInt(.Item("Category"))
                    End With
            End Select
        Catch myex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, myex, MsgBoxStyle.Critical)
        End Try

        Return typRtn
    End Function
#Region "UserCategory - SQL Statements"
    ''' <summary>
    ''' Returns the SQL Insert string Irrespective whether it exists or not
    ''' </summary>
    ''' <param name="typUserCategory">Structure containing the record information</param>
    ''' <returns>String containing required INSERT statement </returns>
    Public Shared Function GetSQL_Insert_UserCategory(ByVal typUserCategory As cls_UserCategory) As String
        Dim strSQLRtn As String = ""
        Try
            With typUserCategory
                strSQLRtn = " INSERT INTO [UserCategory] "
                strSQLRtn &= " ( "
                strSQLRtn &= "  [UserName] "
                strSQLRtn &= ", [Category] "
                strSQLRtn &= " ) "
                strSQLRtn &= " VALUES "
                strSQLRtn &= " ( "
                strSQLRtn &= "  " & gdbcConnector.Str2SQL(.UserName)
                strSQLRtn &= ", " & .Category
                strSQLRtn &= " ) "
            End With
        Catch myex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, myex, MsgBoxStyle.Critical)
        End Try

        Return strSQLRtn
    End Function
    ''' <summary>
    ''' Returns the SQL Update statement to Create the record, irrespective whether it exists or not.
    ''' </summary>
    ''' <param name="typUserCategory">Structure containing the record information</param>
    ''' <returns>String containing the SQL Update Statement </returns>
    Public Shared Function GetSQL_Update_UserCategory(ByVal typUserCategory As cls_UserCategory) As String
        Dim strSQLRtn As String = ""
        Try
            With typUserCategory
                strSQLRtn = " UPDATE [UserCategory] "
                strSQLRtn &= " SET "
                strSQLRtn &= "  [UserName] = " & gdbcConnector.Str2SQL(.UserName)
                strSQLRtn &= ", [Category] = " & .Category
                strSQLRtn &= " WHERE "
                strSQLRtn &= " [ID] "
                strSQLRtn &= " = "
                strSQLRtn &= .ID
            End With
        Catch myex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, myex, MsgBoxStyle.Critical)
        End Try

        Return strSQLRtn
    End Function

    Public Shared Function GetSQL_Delete_UserCategory(ByVal typUserCategory As cls_UserCategory) As String
        Dim strSQL As String = ""
        Try
            strSQL = " DELETE [UserCategory] "
            strSQL &= " WHERE "
            strSQL &= " [ID] = " & typUserCategory.ID
        Catch myex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, myex, MsgBoxStyle.Critical)
        End Try
        Return strSQL
    End Function

    ''' <summary>
    ''' Returns the SQL Select statement as applicable to the condition. 
    ''' (Segregated from the actual select to enable the SQL to be 
    ''' used in NON-Select areas, ie: Linking queries in Custom Reports)
    ''' </summary>
    ''' <param name="sCondition">Condition to be set, ie: WHERE, ORDER BY </param>
    ''' <returns>String containing the SQL Select statement</returns>
    Public Shared Function GetSQL_UserCategory(Optional ByVal sCondition As String = "") As String
        Dim RtnSQL As String = ""
        Try
            RtnSQL = " SELECT "
            RtnSQL &= "  [ID] "
            RtnSQL &= ", [UserName] "
            RtnSQL &= ", [Category] "
            RtnSQL &= " FROM [UserCategory] "
            RtnSQL &= sCondition
        Catch myex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, myex, MsgBoxStyle.Critical)
        End Try

        Return RtnSQL
    End Function
#End Region

#Region "UserCategory - GetUserCategory"
    ''' <summary>
    ''' Overload of Main GetUserCategory - 
    ''' Used to return the record pertaining to the id
    ''' </summary>
    ''' <param name="lUserCategoryID">Primary Key of the Record</param>
    ''' <returns>Structure filled with the required information</returns>
    Public Shared Function GetUserCategory(ByVal lUserCategoryID As Long) As cls_UserCategory
        Dim typRtn As New cls_UserCategory
        Try
            typRtn = GetUserCategory(" WHERE [ID] = " & lUserCategoryID)
        Catch myex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, myex, MsgBoxStyle.Critical)
        End Try

        Return typRtn
    End Function

    ''' <summary>
    ''' Overload of Main GetUserCategory - 
    ''' Used to return the first record pertaining to the clause
    ''' </summary>
    ''' <param name="sSearchClause">Search Clause</param>
    Public Shared Function GetUserCategory(ByVal sSearchClause As String) As cls_UserCategory
        Dim typRtn As New cls_UserCategory

        Try
            Dim strSQL As String
            ' Set the SQL Statement
            strSQL = GetSQL_UserCategory(sSearchClause)

            ' Obtain the results
            Dim dtsDataset As DataSet = gdbcConnector.GetDataSet(strSQL)

            'populate to structure
            typRtn = Populate_UserCategory(dtsDataset)

        Catch myex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, myex, MsgBoxStyle.Critical)
        End Try

        Return typRtn
    End Function
#End Region

#Region "UserCategory - Save"
    ''' <summary>
    ''' Saves the Category in relation to the User
    ''' </summary>
    ''' <param name="typUser">Type Structure to be saved</param>
    Public Shared Function SaveUserCategory(ByVal typUser As cls_User) As Boolean
        Dim strSQL As String
        Dim typUserCategory As cls_UserCategory
        Try
            'Initialise
            Dim objEncrypt As New Encryption("CommonLibrary.Encryption")
            Dim strEncryptedUsername As String
            typUserCategory = New cls_UserCategory

            'Set the variables
            'Permanently convert the username to small case
            strEncryptedUsername = typUser.Username.ToLower
            objEncrypt.Encrypt(strEncryptedUsername)
            With typUserCategory
                .UserName = strEncryptedUsername
                .Category = 1
            End With

            If typUser._IsSuperUser = False Then
                'quickly delete the item if going to be un-superusered
                strSQL = "DELETE FROM UserCategory WHERE UserName = " & gdbcConnector.Str2SQL(strEncryptedUsername)
            Else
                strSQL = "IF NOT EXISTS(SELECT ID FROM UserCategory WHERE UserName = " & gdbcConnector.Str2SQL(strEncryptedUsername) & ")" & vbNewLine
                strSQL &= " BEGIN " & vbNewLine
                strSQL &= GetSQL_Insert_UserCategory(typUserCategory)
                strSQL &= " END" & vbNewLine
            End If
            SaveUserCategory = gdbcConnector.ExecTransaction(strSQL)
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function
#End Region

End Class

''' <summary>
''' Structure for holding the User Category Information
''' </summary>
Public Class cls_UserCategory
    Public ID As Long
    Public UserName As String = ""
    Public Category As Integer
End Class
