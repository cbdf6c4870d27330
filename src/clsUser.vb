Imports System.Windows.Forms
Imports DBConnector
Imports DBConnector.DBCommon
Imports DBConnector.clsDBConnector
Imports CommonLibrary.CommonLibrary
Imports LANTAVIA_Enums.EnumCommon
Imports BrataTec.Mod_User_UserGroup

''' <summary>
''' clsUser Class declaration
''' </summary>
Public Class clsUser
    Implements AdvancedTextBox.iGetDetails

#Region "Populate_User_Object"
    ''' <summary>
    ''' Turns one row of a User query result into a cls_User object, reading the columns by name. It
    ''' expects the column set produced by GetSQL_User, and GetUser(String) is the caller that pairs
    ''' the two.
    ''' </summary>
    Friend Shared Function Populate_User(ByVal dtsDataset As System.Data.DataSet, _
                                    Optional ByVal lRow As Long = 0) As cls_User
        ' The object is created before anything else, so every path returns an object: a filled
        ' one when the row is read, or a blank one when the result is empty, an error is reported
        ' or an exception is caught.
        Dim typUser As New cls_User

        Try
            ' DatasetIsEmpty works as a question about emptiness. FalseCondi means rows are
            ' present and is the only case that reads data. TrueCondi means the result is empty;
            ' it matches no Case, so the blank object is returned without a message.
            Select Case gdbcConnector.DatasetIsEmpty(dtsDataset)
                Case TrueFalseErrorType.FalseCondi
                    ' Only the row at index lRow of the first table is read; the default 0 takes
                    ' the first row. An index past the last row throws, and the Catch below
                    ' reports it.
                    With dtsDataset.Tables(0).Rows(lRow)
                        typUser.ID = .Item("ID")
                        ' ToString turns a DBNull text column into an empty string, so the string
                        ' properties never receive DBNull. Columns read without ToString are
                        ' assigned as they come.
                        typUser.Username = .Item("Username").ToString
                        typUser.Name = .Item("Name").ToString
                        typUser.Password = .Item("Password").ToString
                        typUser.Address = .Item("Address").ToString
                        typUser.City = .Item("City").ToString
                        typUser.State = .Item("State").ToString
                        typUser.PostCode = .Item("PostCode").ToString
                        typUser.CountryID = .Item("CountryID")
                        typUser.Phone1 = .Item("Phone1").ToString
                        typUser.Phone2 = .Item("Phone2").ToString
                        typUser.MobilePhone = .Item("MobilePhone").ToString
                        typUser.Fax = .Item("Fax").ToString
                        typUser.Email = .Item("Email").ToString
                        typUser.Website = .Item("Website").ToString
                        typUser.Notes = .Item("Notes").ToString
                        typUser.Active = .Item("Active")
                        ' Null timestamps are skipped rather than assigned, so the property keeps
                        ' its default value when the database holds NULL.
                        If Not IsDBNull(.Item("CreatedDateTime")) Then
                            typUser.CreatedDateTime = .Item("CreatedDateTime")
                        End If
                        If Not IsDBNull(.Item("LastUpdatedDateTime")) Then
                            typUser.LastUpdatedDateTime = .Item("LastUpdatedDateTime")
                        End If
                        typUser.DefaultWarehouseID = .Item("DefaultWarehouseID")
                        typUser.DefaultBranchID = .Item("DefaultBranchID")
                        typUser.DefaultDepotID = .Item("DefaultDepotID")
                        typUser.AuthorisationCode = .Item("AuthorisationCode").ToString
                        typUser.AuthorisationLevelID = .Item("AuthorisationLevelID")
                        typUser.PDAUserFlag = .Item("PDAUserFlag")
                        typUser.SecurityLevelID = .Item("SecurityLevelID")
                        typUser.DefaultLanguageID = .Item("DefaultLanguageID")
                        typUser.DefaultWorkCentreID = .Item("DefaultWorkCentreID")
                        typUser.DriverID = .Item("DriverID")
                        ' Records the username exactly as it was loaded, separate from Username,
                        ' which later editing of the object may change.
                        typUser._OrigUsername = typUser.Username
                    End With
                Case TrueFalseErrorType.ErrorCondi
                    ' On a connector error, the connector's last exception is reported and the
                    ' still blank object is returned.
                    gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
            End Select
        Catch ex As Exception
            ' Any exception, including a failed column conversion, is reported here, and the
            ' object is returned as far as it was filled.
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return typUser
    End Function
#End Region

#Region "GetSQL_User"
    ''' <summary>
    ''' Builds the SELECT statement whose column list matches what Populate_User reads, so the two
    ''' must change together. A column read there but missing here makes the Item lookup throw.
    ''' </summary>
    Friend Shared Function GetSQL_User(Optional ByVal sCondition As String = "") As String
        Dim sSQL As String = ""

        Try
            sSQL = " SELECT "
            sSQL &= "  [ID] "
            sSQL &= ", [Username] "
            sSQL &= ", [Name] "
            sSQL &= ", [Password] "
            sSQL &= ", [Address] "
            sSQL &= ", [City] "
            sSQL &= ", [State] "
            sSQL &= ", [PostCode] "
            sSQL &= ", [CountryID] "
            sSQL &= ", [Phone1] "
            sSQL &= ", [Phone2] "
            sSQL &= ", [MobilePhone] "
            sSQL &= ", [Fax] "
            sSQL &= ", [Email] "
            sSQL &= ", [Website] "
            sSQL &= ", [Notes] "
            sSQL &= ", [Active] "
            sSQL &= ", [CreatedDateTime] "
            sSQL &= ", [LastUpdatedDateTime] "
            sSQL &= ", [DefaultWarehouseID] "
            sSQL &= ", [DefaultBranchID] "
            sSQL &= ", [DefaultDepotID] "
            sSQL &= ", [AuthorisationCode] "
            sSQL &= ", [AuthorisationLevelID] "
            sSQL &= ", [PDAUserFlag] "
            sSQL &= ", [SecurityLevelID] "
            sSQL &= ", [DefaultLanguageID] "
            sSQL &= ", [DefaultWorkCentreID] "
            sSQL &= ", [DriverID] "
            sSQL &= " FROM [User] "
            ' sCondition is appended verbatim straight after FROM, so the caller supplies its own
            ' leading WHERE (or ORDER BY). For example, GetUser(42) passes " WHERE [ID] = 42". An
            ' empty condition selects every user.
            sSQL &= sCondition
        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return sSQL
    End Function
#End Region

#Region "IsUserExist"
    ''' <summary>
    ''' Answers whether a username is already taken. It returns TrueCondi when a matching row
    ''' exists, FalseCondi when none does, and ErrorCondi when no username is given or the query
    ''' fails.
    ''' </summary>
    Friend Shared Function IsUserExist(Optional ByVal iUsrID As Long = 0, Optional ByVal sUsername As String = "") As DBConnector.TrueFalseErrorType
        Try
            Dim dtsDataSet As DataSet
            Dim sConditions As String = ""

            ' Only the username builds the filter, and iUsrID serves to exclude one row, so a
            ' record being edited is not counted against itself. For example, iUsrID 5 with " bob
            ' " finds rows whose Username is bob and whose ID is not 5. With the default 0, every
            ' row whose ID is not 0 is counted.
            If sUsername.Trim <> "" Then
                sConditions &= " [Username] = " & gdbcConnector.Str2SQL(sUsername.Trim) & " "
                sConditions &= " AND [ID] <> " & iUsrID & " "
            End If

            ' A blank or whitespace-only username shows a message and returns ErrorCondi without
            ' querying the database.
            If sConditions.Trim = "" Then
                gchlHandler.Msg_Handler("Condition:[Username or UserID] must be supplied.", MsgBoxStyle.Critical)
                IsUserExist = TrueFalseErrorType.ErrorCondi
            Else
                sConditions = " WHERE " & sConditions
                ' The WHERE keyword is added here because Search_User appends the condition as it
                ' stands. Search_User returns Nothing when it catches an exception, which leads to
                ' the error branch below.
                dtsDataSet = Search_User(sConditions)

                If Not dtsDataSet Is Nothing Then
                    If dtsDataSet.Tables.Count > 0 Then
                        ' Any row count above zero means another record already uses the name.
                        ' Zero rows means the name is free.
                        If dtsDataSet.Tables("Table").Rows.Count > 0 Then
                            IsUserExist = TrueFalseErrorType.TrueCondi
                        Else
                            IsUserExist = TrueFalseErrorType.FalseCondi
                        End If
                    Else
                        gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException.Message, MsgBoxStyle.Critical)
                        IsUserExist = TrueFalseErrorType.ErrorCondi
                    End If
                Else
                    gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException.Message, MsgBoxStyle.Critical)
                    IsUserExist = TrueFalseErrorType.ErrorCondi
                End If
            End If
            ' Clears the local reference on every path that reaches this line, whether the result
            ' was true, false or an error.
            dtsDataSet = Nothing
        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            IsUserExist = TrueFalseErrorType.ErrorCondi
        End Try
    End Function
#End Region

#Region "Insert_User"
    ''' <summary>
    ''' Inserts a user and its group links in one SQL batch, then saves the user's categories inside
    ''' the same transaction. It returns True only when the batch, the category save and the commit
    ''' all succeed.
    ''' </summary>
    Friend Shared Function Insert_User(ByVal typUser As cls_User) As Boolean
        Try
            ' Validation runs first, so no SQL is built when the password or username is blank.
            If Not ValidateUser(typUser) Then
                Return False
            End If

            With typUser
                Dim sSQL As String
                Dim bSuccessful As Boolean
                Dim sInsertedID As String
                Dim typUser_UserGroup As TB_User_UserGroup

                ' The column list and the VALUES list below must stay in the same order, position
                ' by position. ID is not listed; its value comes from @@IDENTITY after the insert.
                ' AuthorisationCode is not listed either and is written only by
                ' UpdateAuthorisation.
                sSQL = " INSERT INTO [User] "
                sSQL &= " ( "
                sSQL &= "  [Address] "
                sSQL &= ", [City] "
                sSQL &= ", [CountryID] "
                sSQL &= ", [CreatedDateTime] "
                sSQL &= ", [Email] "
                sSQL &= ", [Fax] "
                sSQL &= ", [Active] "
                sSQL &= ", [LastUpdatedDateTime] "
                sSQL &= ", [MobilePhone] "
                sSQL &= ", [Name] "
                sSQL &= ", [Notes] "
                sSQL &= ", [Password] "
                sSQL &= ", [Phone1] "
                sSQL &= ", [Phone2] "
                sSQL &= ", [PostCode] "
                sSQL &= ", [State] "
                sSQL &= ", [Username] "
                sSQL &= ", [Website]"
                sSQL &= ", [DefaultWarehouseID]"
                sSQL &= ", [DefaultBranchID]"
                sSQL &= ", [DefaultDepotID]"
                sSQL &= ", [AuthorisationLevelID]"
                sSQL &= ", [PDAUserFlag]"
                sSQL &= ", [SecurityLevelID]"
                sSQL &= ", [DefaultLanguageID]"
                sSQL &= ", [DefaultWorkCentreID]"
                sSQL &= ", [DriverID]"
                sSQL &= " ) "
                sSQL &= " VALUES "
                sSQL &= " ( "
                sSQL &= "  " & gdbcConnector.Str2SQL(.Address)
                sSQL &= ", " & gdbcConnector.Str2SQL(.City)
                sSQL &= ", " & .CountryID
                ' getdate() supplies server time for both CreatedDateTime (the fourth column) and
                ' LastUpdatedDateTime (the eighth), so a new row starts with the two stamps equal.
                sSQL &= ", getdate() "
                sSQL &= ", " & gdbcConnector.Str2SQL(.Email)
                sSQL &= ", " & gdbcConnector.Str2SQL(.Fax)
                sSQL &= ", " & .Active
                sSQL &= ", getdate() "
                sSQL &= ", " & gdbcConnector.Str2SQL(.MobilePhone)
                sSQL &= ", " & gdbcConnector.Str2SQL(.Name)
                sSQL &= ", " & gdbcConnector.Str2SQL(.Notes)
                sSQL &= ", " & gdbcConnector.Str2SQL(.Password)
                sSQL &= ", " & gdbcConnector.Str2SQL(.Phone1)
                sSQL &= ", " & gdbcConnector.Str2SQL(.Phone2)
                sSQL &= ", " & gdbcConnector.Str2SQL(.PostCode)
                sSQL &= ", " & gdbcConnector.Str2SQL(.State)
                sSQL &= ", " & gdbcConnector.Str2SQL(.Username)
                sSQL &= ", " & gdbcConnector.Str2SQL(.Website)
                sSQL &= ", " & .DefaultWarehouseID
                sSQL &= ", " & .DefaultBranchID
                sSQL &= ", " & .DefaultDepotID
                sSQL &= ", " & .AuthorisationLevelID
                sSQL &= ", " & CStr(.PDAUserFlag)
                sSQL &= ", " & .SecurityLevelID
                sSQL &= ", " & .DefaultLanguageID
                sSQL &= ", " & .DefaultWorkCentreID
                sSQL &= ", " & .DriverID
                sSQL &= " ) "

                ' @@IDENTITY is read into a T-SQL variable straight after the INSERT, in the same
                ' batch. This lets the group rows appended next refer to the new user's ID.
                sInsertedID = "@AutoUserID"
                sSQL &= " DECLARE " & sInsertedID & " AS BIGINT "
                sSQL &= " SET " & sInsertedID & " = @@IDENTITY "

                With typUser_UserGroup
                    Dim i As Integer
                    ' The loop starts at index 1, so element 0 of UserGroupID is never written.
                    ' When the upper bound is 0, no group rows are added. UseAutoUserID and
                    ' AutoUserID hand the batch variable's name to GetSQL_Insert_User_UserGroup
                    ' along with typUser.ID.
                    For i = 1 To UBound(typUser.UserGroupID)
                        .UserGroupID = typUser.UserGroupID(i)
                        .UserID = typUser.ID
                        .UseAutoUserID = True
                        .AutoUserID = sInsertedID
                        sSQL &= Mod_User_UserGroup.GetSQL_Insert_User_UserGroup(typUser_UserGroup)
                    Next
                End With

                ' The order is begin, run the batch, save the categories, then commit. The first
                ' step that returns False skips the rest and leads to the rollback below. If
                ' BeginTransaction itself fails, the function returns False without a message.
                If gdbcConnector.BeginTransaction Then
                    bSuccessful = gdbcConnector.ExecTransaction(sSQL)
                    If bSuccessful Then
                        bSuccessful = clsUserCategory.SaveUserCategory(typUser)
                    End If
                    If bSuccessful Then
                        bSuccessful = gdbcConnector.CommitTransaction
                    End If

                    If Not bSuccessful Then
                        ' The rollback runs before the error is reported, so the open transaction
                        ' is closed whichever step failed.
                        gdbcConnector.RollbackTransaction()
                        gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException.Message, MsgBoxStyle.Critical)
                        Return False
                    Else
                        Return bSuccessful
                    End If
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            ' Exceptions end up here. For example, UBound on a UserGroupID array that is Nothing
            ' throws. Only the message text is passed to the handler, and the function returns
            ' False.
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Checks the password before the username, so when both are blank only the frmUser_4 message
    ''' is shown. An exception is reported and the function returns False.
    ''' </summary>
    Private Shared Function ValidateUser(ByVal typUser As cls_User) As Boolean
        Try
            If typUser.Password = "" Then
                gchlHandler.MLMsg_Handler("frmUser_4", MsgBoxStyle.Exclamation)
                Return False
            End If
            If typUser.Username = "" Then
                gchlHandler.MLMsg_Handler("frmUser_3", MsgBoxStyle.Exclamation)
                Return False
            End If

            Return True
        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return False
    End Function
#End Region

#Region "Update_User"
    ''' <summary>
    ''' Rewrites every editable column of the row with typUser.ID. It replaces the user's group
    ''' links by deleting them and inserting them again, all in one batch, then saves the categories
    ''' in the same transaction as Insert_User does.
    ''' </summary>
    Friend Shared Function Update_User(ByVal typUser As cls_User) As Boolean
        Try
            If Not ValidateUser(typUser) Then
                Return False
            End If

            Dim sSQL As String
            Dim bSuccessful As Boolean
            Dim typUser_UserGroup As TB_User_UserGroup
            Dim iCounter As Int64

            With typUser
                sSQL = " UPDATE [User] "
                sSQL &= " SET "
                sSQL &= "  [Address] = " & gdbcConnector.Str2SQL(.Address)
                sSQL &= ", [City] = " & gdbcConnector.Str2SQL(.City)
                sSQL &= ", [CountryID] = " & .CountryID
                sSQL &= ", [Email] = " & gdbcConnector.Str2SQL(.Email)
                sSQL &= ", [Fax] = " & gdbcConnector.Str2SQL(.Fax)
                sSQL &= ", [Active] = " & .Active
                ' LastUpdatedDateTime is refreshed on each save. CreatedDateTime and
                ' AuthorisationCode are not in the SET list, so their stored values stay as they
                ' were.
                sSQL &= ", [LastUpdatedDateTime] = getdate() "
                sSQL &= ", [MobilePhone] = " & gdbcConnector.Str2SQL(.MobilePhone)
                sSQL &= ", [Name] = " & gdbcConnector.Str2SQL(.Name)
                sSQL &= ", [Notes] = " & gdbcConnector.Str2SQL(.Notes)
                sSQL &= ", [Password] = " & gdbcConnector.Str2SQL(.Password)
                sSQL &= ", [Phone1] = " & gdbcConnector.Str2SQL(.Phone1)
                sSQL &= ", [Phone2] = " & gdbcConnector.Str2SQL(.Phone2)
                sSQL &= ", [PostCode] = " & gdbcConnector.Str2SQL(.PostCode)
                sSQL &= ", [State] = " & gdbcConnector.Str2SQL(.State)
                sSQL &= ", [Username] = " & gdbcConnector.Str2SQL(.Username)
                sSQL &= ", [Website] = " & gdbcConnector.Str2SQL(.Website)
                sSQL &= ", [DefaultWarehouseID] = " & .DefaultWarehouseID
                sSQL &= ", [DefaultBranchID] = " & .DefaultBranchID
                sSQL &= ", [DefaultDepotID] = " & .DefaultDepotID
                sSQL &= ", [AuthorisationLevelID] = " & .AuthorisationLevelID
                sSQL &= ", [PDAUserFlag] = " & CStr(.PDAUserFlag)
                sSQL &= ", [SecurityLevelID] = " & .SecurityLevelID
                sSQL &= ", [DefaultLanguageID] = " & .DefaultLanguageID
                sSQL &= ", [DefaultWorkCentreID] = " & .DefaultWorkCentreID
                sSQL &= ", [DriverID] = " & .DriverID
                ' The blank lines after the WHERE clause separate the UPDATE from the DELETE
                ' statement appended next.
                sSQL &= " WHERE [ID] = " & .ID & vbNewLine & vbNewLine

                ' Removes all existing group links for this user before the current list is
                ' inserted again. Because this sits in the same transaction as the UPDATE, a
                ' failure rolls back to the old links.
                sSQL &= Mod_User_UserGroup.GetSQL_Delete_User_UserGroup(0, .ID, 0)
            End With

            With typUser_UserGroup
                ' The same 1-based loop as in Insert_User. Here the user's ID is already known, so
                ' typUser.ID is used and the batch variable is not set.
                For iCounter = 1 To UBound(typUser.UserGroupID)
                    .UserGroupID = typUser.UserGroupID(iCounter)
                    .UserID = typUser.ID
                    sSQL &= Mod_User_UserGroup.GetSQL_Insert_User_UserGroup(typUser_UserGroup)
                Next
            End With

            ' This block follows the same begin, execute, save categories, commit or rollback
            ' sequence as Insert_User.
            If gdbcConnector.BeginTransaction Then
                bSuccessful = gdbcConnector.ExecTransaction(sSQL)
                If bSuccessful Then
                    bSuccessful = clsUserCategory.SaveUserCategory(typUser)
                End If
                If bSuccessful Then
                    bSuccessful = gdbcConnector.CommitTransaction
                End If

                If Not bSuccessful Then
                    gdbcConnector.RollbackTransaction()
                    gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException.Message, MsgBoxStyle.Critical)
                    Return False
                Else
                    Return bSuccessful
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

#Region "LoadUserDetail"
    ''' <summary>
    ''' Searches by the given options and fills typUser from the first matching row, including the
    ''' code and description texts from GetUserDetail's joins. It maps the result to TrueCondi when
    ''' found, FalseCondi when not found and ErrorCondi on failure.
    ''' </summary>
    Public Shared Function LoadUserDetail(ByRef typUser As cls_User, ByRef searchOption As cls_SearchUser_OptionTypes) As DBConnector.TrueFalseErrorType
        Try
            ' typUser is ByRef and replaced at once, so the caller never keeps data from an
            ' earlier object. When nothing is found or an error occurs, the caller receives a
            ' blank object.
            typUser = New cls_User

            With searchOption
                Dim dtsUser As DataSet

                ' An empty SearchKey skips the query entirely, even though GetUserDetail could
                ' still filter on ActiveOnly.
                If .SearchKey <> "" Then
                    dtsUser = GetUserDetail(searchOption)

                    ' The result of DatasetIsEmpty is inverted here. Rows present gives TrueCondi,
                    ' an empty result gives FalseCondi, and an error passes through as ErrorCondi.
                    Select Case gdbcConnector.DatasetIsEmpty(dtsUser)
                        Case TrueFalseErrorType.FalseCondi
                            ' Only the first row is read, so GetUserDetail's sort decides which
                            ' user wins when several match. For example, a Name search matching
                            ' two users returns the first by Username unless SortBy is Name.
                            With dtsUser.Tables("Table").Rows(0)
                                typUser.Address = .Item("Address").ToString
                                typUser.City = .Item("City").ToString
                                typUser.CountryID = .Item("CountryID")
                                ' CountryCode, CountryDescription and the authorisation and
                                ' security level codes and descriptions come from the Param joins
                                ' in GetUserDetail. Populate_User never sets them.
                                typUser.CountryCode = .Item("CountryCode").ToString
                                typUser.CountryDescription = .Item("CountryDescription").ToString
                                If Not IsDBNull(.Item("CreatedDateTime")) Then
                                    typUser.CreatedDateTime = .Item("CreatedDateTime")
                                End If
                                typUser.Email = .Item("Email").ToString
                                typUser.Fax = .Item("Fax").ToString
                                typUser.ID = .Item("ID")
                                typUser.Active = .Item("Active")
                                If Not IsDBNull(.Item("LastUpdatedDateTime")) Then
                                    typUser.LastUpdatedDateTime = .Item("LastUpdatedDateTime")
                                End If
                                typUser.MobilePhone = .Item("MobilePhone").ToString
                                typUser.Name = .Item("Name").ToString
                                typUser.Notes = .Item("Notes").ToString
                                typUser.Password = .Item("Password").ToString
                                typUser.Phone1 = .Item("Phone1").ToString
                                typUser.Phone2 = .Item("Phone2").ToString
                                typUser.PostCode = .Item("PostCode").ToString
                                typUser.State = .Item("State").ToString
                                typUser.Website = .Item("Website").ToString
                                typUser.Username = .Item("Username").ToString
                                typUser.DefaultWarehouseID = .Item("DefaultWarehouseID")
                                typUser.DefaultBranchID = .Item("DefaultBranchID")
                                typUser.DefaultDepotID = .Item("DefaultDepotID")
                                typUser.AuthorisationLevelID = .Item("AuthorisationLevelID")
                                typUser.AuthorisationLevelCode = .Item("AuthorisationLevelCode").ToString
                                typUser.AuthorisationLevelDescription = .Item("AuthorisationLevelDescription").ToString
                                typUser.PDAUserFlag = .Item("PDAUserFlag")
                                typUser.SecurityLevelID = .Item("SecurityLevelID")
                                typUser.SecurityLevelCode = .Item("SecurityLevelCode").ToString
                                typUser.SecurityLevelDescription = .Item("SecurityLevelDescription").ToString
                                typUser.DefaultLanguageID = .Item("DefaultLanguageID")
                                typUser.DefaultWorkCentreID = .Item("DefaultWorkCentreID")
                                typUser.DriverID = .Item("DriverID")
                            End With
                            Return TrueFalseErrorType.TrueCondi
                        Case TrueFalseErrorType.ErrorCondi
                            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                            Return TrueFalseErrorType.ErrorCondi
                        Case TrueFalseErrorType.TrueCondi
                            ' The result set is empty: no user was found.
                            Return TrueFalseErrorType.FalseCondi
                    End Select
                End If
            End With

        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return TrueFalseErrorType.ErrorCondi
        End Try
    End Function
#End Region

#Region "Search_User"
    ''' <summary>
    ''' Runs SELECT * on User with the caller's clause appended as it stands, so the caller adds its
    ''' own WHERE. It returns Nothing when an exception is caught.
    ''' </summary>
    Friend Shared Function Search_User(Optional ByVal sCondition As String = "") As DataSet
        Dim sSQL As String
        Try
            sSQL = " SELECT * FROM [User] "
            sSQL &= sCondition

            Return gdbcConnector.GetDataSet(sSQL)

        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function
#End Region

#Region "GetUserInitialiseDataset"
    ''' <summary>
    ''' UNIT TESTING
    '''   1. Check whether table returned
    ''' </summary>
    Public Function GetUserInitialiseDataset() As DataSet
        ' Builds an empty DataSet with one table named "Table" and the listed columns, without
        ' touching the database. CountryName is one of these columns, although no query here
        ' returns a column of that name.
        Dim ds As DataSet

        ds = New DataSet
        ds.Tables.Add(New DataTable("Table"))
        With ds.Tables(0).Columns
            .Add(New DataColumn("Username", GetType(String)))
            .Add(New DataColumn("Name", GetType(String)))
            .Add(New DataColumn("Address", GetType(String)))
            .Add(New DataColumn("City", GetType(String)))
            .Add(New DataColumn("State", GetType(String)))
            .Add(New DataColumn("CountryName", GetType(String)))
            .Add(New DataColumn("Phone1", GetType(String)))
            .Add(New DataColumn("MobilePhone", GetType(String)))
            .Add(New DataColumn("Fax", GetType(String)))
            .Add(New DataColumn("Email", GetType(String)))
            .Add(New DataColumn("Website", GetType(String)))
            .Add(New DataColumn("Notes", GetType(String)))
            .Add(New DataColumn("Active", GetType(Boolean)))
            .Add(New DataColumn("ID", GetType(Int64)))
        End With

        Return ds
    End Function
#End Region

#Region "GetUserDetail"
    ''' <summary>
    '''   Returns resultset of users based on 'SearchOption':
    ''' - Address, Username, Name or ID
    '''   and criteria in 'SearchOption':
    ''' - Active Only
    ''' - Sorted by Name or Username
    ''' </summary>
    ''' <param name="searchOption">search type, key, active filter and sort order</param>
    Friend Shared Function GetUserDetail(ByVal searchOption As cls_SearchUser_OptionTypes) As DataSet
        ' Builds a user query joined to Param three times (country, authorisation level, security
        ' level), each with translated text for the current language. It then adds a WHERE from
        ' the search options and an ORDER BY, and returns the connector's DataSet, or Nothing on
        ' an exception.
        Dim sCriteria As String = ""
        Dim sSQL As String

        Try
            sSQL = "SELECT "
            sSQL &= "  U.ID AS [ID] " & vbNewLine
            sSQL &= ", U.Username AS [Username] " & vbNewLine
            sSQL &= ", U.Name AS [Name] " & vbNewLine
            sSQL &= ", U.Password AS [Password] " & vbNewLine
            sSQL &= ", U.Address AS [Address] " & vbNewLine
            sSQL &= ", U.City AS [City] " & vbNewLine
            sSQL &= ", U.State AS [State] " & vbNewLine
            sSQL &= ", U.PostCode AS [PostCode] " & vbNewLine
            sSQL &= ", U.CountryID AS [CountryID] " & vbNewLine
            ' Each CASE prefers the translated row when one exists. For example, with no Param_ML
            ' row for the current language, CT_ML.ID is NULL and CT.Description is returned.
            sSQL &= ", CASE WHEN CT_ML.ID IS NULL THEN CT.Description ELSE CT_ML.Description END AS [CountryDescription] " & vbNewLine
            sSQL &= ", CASE WHEN CT_ML.ID IS NULL THEN CT.Code ELSE CT_ML.Code END AS [CountryCode] " & vbNewLine
            sSQL &= ", U.Phone1 AS [Phone1] " & vbNewLine
            sSQL &= ", U.Phone2 AS [Phone2] " & vbNewLine
            sSQL &= ", U.MobilePhone AS [MobilePhone] " & vbNewLine
            sSQL &= ", U.Fax AS [Fax] " & vbNewLine
            sSQL &= ", U.Email AS [Email] " & vbNewLine
            sSQL &= ", U.Website AS [Website] " & vbNewLine
            sSQL &= ", U.Notes AS [Notes] " & vbNewLine
            sSQL &= ", U.Active AS [Active] " & vbNewLine
            sSQL &= ", U.CreatedDateTime AS [CreatedDateTime] " & vbNewLine
            sSQL &= ", U.LastUpdatedDateTime AS [LastUpdatedDateTime] " & vbNewLine
            sSQL &= ", U.DefaultWarehouseID AS [DefaultWarehouseID] " & vbNewLine
            sSQL &= ", U.DefaultBranchID AS [DefaultBranchID] " & vbNewLine
            sSQL &= ", U.DefaultDepotID AS [DefaultDepotID] " & vbNewLine
            sSQL &= ", U.AuthorisationLevelID AS [AuthorisationLevelID] " & vbNewLine
            sSQL &= ", CASE WHEN AL_ML.ID IS NULL THEN AL.Description ELSE AL_ML.Description END AS [AuthorisationLevelDescription] " & vbNewLine
            sSQL &= ", CASE WHEN AL_ML.ID IS NULL THEN AL.Code ELSE AL_ML.Code END AS [AuthorisationLevelCode] " & vbNewLine
            sSQL &= ", U.PDAUserFlag " & vbNewLine
            sSQL &= ", U.SecurityLevelID AS [SecurityLevelID] " & vbNewLine
            sSQL &= ", CASE WHEN SL_ML.ID IS NULL THEN SL.Description ELSE SL_ML.Description END AS [SecurityLevelDescription] " & vbNewLine
            sSQL &= ", CASE WHEN SL_ML.ID IS NULL THEN SL.Code ELSE SL_ML.Code END AS [SecurityLevelCode] " & vbNewLine
            sSQL &= ", U.DefaultLanguageID AS [DefaultLanguageID] " & vbNewLine
            sSQL &= ", U.DefaultWorkCentreID AS [DefaultWorkCentreID] " & vbNewLine
            sSQL &= ", U.DriverID " & vbNewLine
            sSQL &= " FROM [User] AS [U] " & vbNewLine

            ' Country
            sSQL &= " LEFT JOIN " & vbNewLine
            sSQL &= " ( " & vbNewLine
            sSQL &= "   [Param] AS [CT] LEFT JOIN [Param_ML] AS [CT_ML] " & vbNewLine
            ' The language test sits in the inner join's ON clause, not in WHERE. A missing
            ' translation therefore yields NULL translated columns and still keeps the Param row
            ' and the user.
            sSQL &= "   ON ( CT.ID = CT_ML.ParamID AND CT_ML.LanguageID = " & glngLanguage.CurrentLanguageID & ") " & vbNewLine
            sSQL &= " ) " & vbNewLine
            ' The outer LEFT JOIN keeps users whose CountryID matches no Param row. Their country
            ' columns are then NULL, which LoadUserDetail turns into empty strings.
            sSQL &= " ON U.CountryID = CT.ID " & vbNewLine
            ' Authorisation Level
            sSQL &= " LEFT JOIN " & vbNewLine
            sSQL &= " ( " & vbNewLine
            sSQL &= "   [Param] AS [AL] LEFT JOIN [Param_ML] AS [AL_ML] " & vbNewLine
            sSQL &= "   ON ( AL.ID = AL_ML.ParamID AND AL_ML.LanguageID = " & glngLanguage.CurrentLanguageID & ") " & vbNewLine
            sSQL &= " ) " & vbNewLine
            ' This join follows the same pattern as the country join, keyed on
            ' AuthorisationLevelID and aliased AL and AL_ML.
            sSQL &= " ON U.AuthorisationLevelID = AL.ID " & vbNewLine
            ' Security Level
            sSQL &= " LEFT JOIN " & vbNewLine
            sSQL &= " ( " & vbNewLine
            sSQL &= "   [Param] AS [SL] LEFT JOIN [Param_ML] AS [SL_ML] " & vbNewLine
            sSQL &= "   ON ( SL.ID = SL_ML.ParamID AND SL_ML.LanguageID = " & glngLanguage.CurrentLanguageID & ") " & vbNewLine
            sSQL &= " ) " & vbNewLine
            ' This join follows the same pattern again, keyed on SecurityLevelID and aliased SL
            ' and SL_ML.
            sSQL &= " ON U.SecurityLevelID = SL.ID " & vbNewLine

            With searchOption
                ' Each search type adds at most one criterion. A SearchType not listed adds
                ' nothing, so only ActiveOnly can filter.
                Select Case .SearchType
                    Case SearchUser_Types.Address
                        ' The three Address, City and State tests are wrapped in parentheses, so
                        ' the OR stays grouped when ActiveOnly later appends an AND.
                        sCriteria &= " ( "
                        sCriteria &= gdbcConnector.GenerateSearchLikeSQL("U.[Address]", .SearchKey) & vbNewLine
                        sCriteria &= " OR "
                        sCriteria &= gdbcConnector.GenerateSearchLikeSQL("U.[City]", .SearchKey) & vbNewLine
                        sCriteria &= " OR "
                        sCriteria &= gdbcConnector.GenerateSearchLikeSQL("U.[State]", .SearchKey) & vbNewLine
                        sCriteria &= " ) "
                    Case SearchUser_Types.Username
                        sCriteria &= " ( "
                        ' A username search is a prefix match. For example, SearchKey "jo" becomes
                        ' LIKE with the pattern jo% passed through Str2SQL.
                        sCriteria &= "U.[Username] LIKE " & gdbcConnector.Str2SQL(.SearchKey & "%") & vbNewLine
                        sCriteria &= " ) "
                    Case SearchUser_Types.Name
                        sCriteria &= gdbcConnector.GenerateSearchLikeSQL("U.[Name]", .SearchKey) & vbNewLine
                    Case SearchUser_Types.ID
                        ' Val reads only the leading number, so "12abc" searches ID 12 and "abc"
                        ' searches ID 0.
                        sCriteria &= "U.ID = " & CLng(Val(.SearchKey))
                End Select

                ' AND is added only when an earlier criterion exists. Otherwise the active filter
                ' is the whole condition.
                If .ActiveOnly Then
                    If sCriteria.Trim <> "" Then
                        sCriteria &= " AND "
                    End If
                    sCriteria &= " U.Active = 1 " & vbNewLine
                End If

                ' WHERE is added only when some criterion exists. With no matching SearchType and
                ' ActiveOnly off, every user is returned.
                If sCriteria.Trim <> "" Then
                    sCriteria = " WHERE " & sCriteria
                End If

                ' Any SortBy other than Name sorts by Username.
                Select Case .SortBy
                    Case SearchUser_OrderByTypes.Name
                        sCriteria &= " ORDER BY U.Name "
                    Case Else
                        sCriteria &= " ORDER BY U.Username "
                End Select
            End With

            Return gdbcConnector.GetDataSet(sSQL & sCriteria)
        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function
#End Region

#Region "UpdateAuthorisation"
    ''' <summary>
    ''' Encrypts the given authorisation code and stores it in AuthorisationCode for one user. It
    ''' returns False when the code is empty, the encryption fails or the update fails.
    ''' </summary>
    Public Shared Function UpdateAuthorisation(ByVal lUserID As Long, ByVal sAuthorisation As String) As Boolean
        Try
            ' reject an empty authorisation code and return to the calling routine
            If sAuthorisation = "" Then
                MessageBox.Show("Authorisation code cannot be updated to be blank.")
                Return False
            End If

            Dim bSuccessful As Boolean
            Dim sSQL As String
            ' Encrypt works on this copy in place, so sAuthorisation keeps the plain text while
            ' sEncrypted receives the stored form.
            Dim sEncrypted As String = sAuthorisation

            ' If encryption fails, the error is reported and nothing is written to the database.
            If Not gcmlEncryption.Encrypt(sEncrypted) Then
                gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gcmlEncryption.GetErrorMessage, MsgBoxStyle.Critical)
                Return False
            End If

            sSQL = " UPDATE [User] SET AuthorisationCode = " & gdbcConnector.Str2SQL(sEncrypted)
            sSQL &= " WHERE ID = " & lUserID

            ' The update runs as a single statement through ExecSQL, outside the begin and commit
            ' sequence that Insert_User and Update_User use.
            bSuccessful = gdbcConnector.ExecSQL(sSQL)

            If Not bSuccessful Then
                gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                Return False
            End If

            Return True

        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function
#End Region

#Region "GetUserAuthorisation"
    ''' <summary>
    ''' Reads a user's stored AuthorisationCode and decrypts it, reversing UpdateAuthorisation. It
    ''' returns an empty string when the user is not found, the code is empty, the query fails or
    ''' decryption fails, so callers cannot tell these cases apart by the result.
    ''' </summary>
    Public Shared Function GetUserAuthorisation(ByVal lUserID As Long) As String
        Dim sSQL As String
        Dim sAuthorisation As String = ""
        Dim dtsDataset As DataSet

        Try
            sSQL = "SELECT AuthorisationCode " & _
                   " FROM [User] " & _
                   "WHERE ID = " & lUserID
            dtsDataset = gdbcConnector.GetDataSet(sSQL)

            Select Case gdbcConnector.DatasetIsEmpty(dtsDataset)
                Case TrueFalseErrorType.FalseCondi
                    sAuthorisation = dtsDataset.Tables(0).Rows(0).Item("AuthorisationCode").ToString
                    ' A NULL or empty stored code becomes "" through ToString and is returned
                    ' without calling Decrypt.
                    If sAuthorisation <> "" Then
                        ' Decrypt replaces sAuthorisation in place. On failure the partial value
                        ' is cleared to "" before the error is reported.
                        If Not gcmlEncryption.Decrypt(sAuthorisation) Then
                            sAuthorisation = ""
                            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gcmlEncryption.GetErrorMessage, MsgBoxStyle.Critical)
                        End If
                    End If
                Case TrueFalseErrorType.ErrorCondi
                    gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
            End Select

        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return sAuthorisation
    End Function
#End Region

#Region "GetAuthorisationLevelID"
    ''' <summary>
    ''' UNIT TESTING
    '''   1. Check AuthorisationLevelID returned if valid
    '''   2. Check empty returned when invalid AuthorisationLevelID supplied
    ''' </summary>
    ''' <param name="lUserID">ID of the user</param>
    Public Shared Function GetAuthorisationLevelID(ByVal lUserID As Long) As Long
        ' Returns the user's AuthorisationLevelID, or 0 when the user is not found or the query
        ' fails.
        Dim dtsDataset As DataSet
        Dim sSQL As String
        Dim lAuthorisationLevelID As Long = 0

        Try
            sSQL = "SELECT [AuthorisationLevelID] " & _
                   "FROM [User] " & _
                   "WHERE [ID] = " & lUserID
            dtsDataset = gdbcConnector.GetDataSet(sSQL)

            Select Case gdbcConnector.DatasetIsEmpty(dtsDataset)
                Case TrueFalseErrorType.FalseCondi
                    ' Going through ToString and Val turns a NULL column into 0 instead of
                    ' throwing. For example, DBNull gives "", and Val("") is 0.
                    lAuthorisationLevelID = CLng(Val(dtsDataset.Tables(0).Rows(0).Item("AuthorisationLevelID").ToString))
                Case TrueFalseErrorType.ErrorCondi
                    gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
            End Select
        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return lAuthorisationLevelID
    End Function
#End Region

#Region "iGetDetails"
    ''' <summary>
    ''' Lookup used through the AdvancedTextBox interface. It finds one user by ID, by username
    ''' (Code) or by name (Desc), and on a single match writes the ID, username and name back
    ''' through the ByRef arguments. It returns False when there is no match, more than one match or
    ''' an error.
    ''' </summary>
    Public Function GetDetails(ByRef lID As Long, _
                               ByRef sCode As String, _
                               ByRef sDescription As String, _
                               ByVal sSearch1 As String, _
                               ByVal sSearch2 As String, _
                               ByVal eSearch As AdvancedTextBox.eSearchField, _
                               ByVal chlHandler As CentralHandlerLibrary.Handler) As Boolean _
                               Implements AdvancedTextBox.iGetDetails.GetDetails
        Dim sSQL As String
        Dim ds As DataSet

        Try
            sSQL = ""
            sSQL &= " SELECT "
            sSQL &= "  [User].[ID] "
            sSQL &= ", [User].[UserName] "
            sSQL &= ", [User].[Name] "
            sSQL &= " FROM [User] "

            ' An ID lookup uses only lID and is never restricted by permission.
            If eSearch = AdvancedTextBox.eSearchField.ID Then
                sSQL = sSQL & " WHERE [User].[ID] = " & lID
            Else
                sSQL &= " WHERE "
                Select Case eSearch
                    Case AdvancedTextBox.eSearchField.Code
                        sSQL = sSQL & " [UserName] = " & gdbcConnector.Str2SQL(sCode)
                    Case AdvancedTextBox.eSearchField.Desc
                        sSQL = sSQL & " [Name] = " & gdbcConnector.Str2SQL(sDescription)
                End Select
                ' Without the ShowAllUsers permission, username and name lookups also require
                ' CountryID > 0, so users without a positive CountryID cannot be found this way.
                If Not gchlHandler.SecurityObject.Permission("ShowAllUsers") Then
                    sSQL &= " AND CountryID > 0 "
                End If
            End If

            ds = gdbcConnector.GetDataSet(sSQL)
            Select Case gdbcConnector.DatasetIsEmpty(ds)
                Case TrueFalseErrorType.ErrorCondi
                    gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                    Return False

                ' An empty result returns False without a message and leaves the ByRef values
                ' unchanged.
                Case TrueFalseErrorType.TrueCondi
                    Return False

                Case TrueFalseErrorType.FalseCondi
                    ' More than one match, for example two users with the same Name, returns False
                    ' and changes none of the ByRef values.
                    If ds.Tables(0).Rows.Count > 1 Then
                        Return False
                    End If
                    ' All three values are written together, so a caller that searched by any
                    ' field receives the complete ID, code and description.
                    sCode = ds.Tables(0).Rows(0).Item("UserName").ToString
                    sDescription = ds.Tables(0).Rows(0).Item("Name").ToString
                    lID = ds.Tables(0).Rows(0).Item("ID")
                    Return True
            End Select

        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

#Region "GetUser"
    ''' <summary>
    ''' Looks a user up by ID through the string overload. For example, 42 becomes the clause "
    ''' WHERE [ID] = 42".
    ''' </summary>
    Public Shared Function GetUser(ByVal lUserID As Long) As cls_User
        Dim typUser As New cls_User

        Try
            typUser = GetUser(" WHERE [ID] = " & lUserID)

        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return typUser
    End Function
    ''' <summary>
    ''' Runs GetSQL_User with the given clause and turns the first row into a cls_User through
    ''' Populate_User. When no row matches, the blank object from Populate_User is returned and its
    ''' ID keeps its default value.
    ''' </summary>
    Public Shared Function GetUser(ByVal sSearchClause As String) As cls_User
        Dim typUser As New cls_User
        Dim sSQL As String
        Dim dtsDataSet As DataSet

        Try
            sSQL = GetSQL_User(sSearchClause)
            dtsDataSet = gdbcConnector.GetDataSet(sSQL)
            ' Populate_User reports its own errors and returns an object in every case, so this
            ' call does not return Nothing.
            typUser = clsUser.Populate_User(dtsDataSet)
        Catch ex As Exception
            gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return typUser
    End Function
#End Region

End Class
