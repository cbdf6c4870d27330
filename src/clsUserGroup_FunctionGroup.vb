' Reads and writes rows of the UserGroup_FunctionGroup table, which links a user group ID to a
' function group ID. The reads go GetSQL_UserGroup_FunctionGroup, then the connector's GetDataSet,
' then Populate_UserGroup_FunctionGroupList, which maps rows into cls_UserGroup_FunctionGroup
' objects. The writes go Save, then an ID lookup, then Insert or Update, each of which builds its
' SQL text and runs it in its own begin/execute/commit transaction. Every method reports failures
' through typConnection.chlHandler.Err_Handler and returns an empty or default value instead of
' throwing.
Option Strict On
Option Explicit On

Imports CentralHandlerLibrary
Imports System.Reflection
Imports DBConnector
Imports DBStructure
Imports lantaviaSync


Public Class clsUserGroup_FunctionGroup


  ''' <summary>
  ''' Maps each row of the dataset's first table into a new link object and returns the list, which
  ''' is empty when the connector reports an error or no data, but never Nothing.
  ''' </summary>
  Public Shared Function Populate_UserGroup_FunctionGroupList(ByVal dtsDataset As DataSet, _
                                        ByVal typConnection As clsConnectionVars) As List(Of cls_UserGroup_FunctionGroup)
    Dim colList As New List(Of cls_UserGroup_FunctionGroup)

    Try
      ' The connector's result picks the branch: -1 reports its stored exception, 0 maps the rows,
      ' and 1 or any other value leaves the list empty.
      Select Case typConnection.dbcConnector.DatasetIsEmpty(dtsDataset)
        Case -1       '// an error occurred
          typConnection.chlHandler.Err_Handler( _
            MethodInfo.GetCurrentMethod.Name, _
            typConnection.dbcConnector.GetErrorException, _
            MsgBoxStyle.Critical)
        Case 0        '// there is data 
        ' A DBNull in any of the three columns makes CLng throw, so the catch reports it and the
        ' list keeps only the rows added before that one.
        For Each drwDataRow As DataRow In dtsDataset.Tables(0).Rows
          With drwDataRow
            Dim typUserGroup_FunctionGroup As New cls_UserGroup_FunctionGroup
            typUserGroup_FunctionGroup.ID = CLng(.Item("ID"))
            typUserGroup_FunctionGroup.UserGroupID = CLng(.Item("UserGroupID"))
            typUserGroup_FunctionGroup.FunctionGroupID = CLng(.Item("FunctionGroupID"))
            colList.Add(typUserGroup_FunctionGroup)
          End With
        Next
        Case 1        '// no data
        '// do nothing
      End Select
    Catch ex As Exception
      typConnection.chlHandler.Err_Handler( _
        MethodInfo.GetCurrentMethod.Name, _
        ex, _
        MsgBoxStyle.Critical)
    End Try

    Return colList

  End Function


  ''' <summary>
  ''' Returns True only when both the UPDATE and the commit succeed. A False from either step rolls
  ''' back the transaction and reports the connector's stored exception.
  ''' </summary>
  Public Shared Function UpdateUserGroup_FunctionGroup(ByVal typUserGroup_FunctionGroup As cls_UserGroup_FunctionGroup, _
                                           ByVal typConnection As clsConnectionVars) As Boolean
    Dim bReturn As Boolean = False
    Try
      '// begin the update transaction
      typConnection.dbcConnector.BeginTransaction()

      Dim sSQLString As String
      sSQLString = GetSQL_Update_UserGroup_FunctionGroup(typUserGroup_FunctionGroup, typConnection)

      bReturn = typConnection.dbcConnector.ExecTransaction(sSQLString)

      ' The commit runs only after a successful execute, so bReturn then holds the commit's own
      ' result.
      If bReturn Then
        bReturn = typConnection.dbcConnector.CommitTransaction()
      End If

      ' Covers both a failed execute and a failed commit, so one rollback path serves the two
      ' cases.
      If Not bReturn Then
        typConnection.dbcConnector.RollbackTransaction()
        typConnection.chlHandler.Err_Handler( _
          MethodInfo.GetCurrentMethod.Name, _
          typConnection.dbcConnector.GetErrorException, _
          MsgBoxStyle.Critical)
      End If

    Catch ex As Exception
      ' An exception from any step also rolls back before reporting, so the transaction opened
      ' above is not left open.
      typConnection.dbcConnector.RollbackTransaction()
      typConnection.chlHandler.Err_Handler( _
        MethodInfo.GetCurrentMethod.Name, _
        ex, _
        MsgBoxStyle.Critical)
    End Try

    Return bReturn

  End Function

  ''' <summary>
  ''' Follows the same transaction sequence as the update, but after a failure it also clears the
  ''' connector's stored exception, so a later GetErrorException call does not return this one.
  ''' </summary>
  Public Shared Function InsertUserGroup_FunctionGroup(ByVal typUserGroup_FunctionGroup As cls_UserGroup_FunctionGroup, _
                                           ByVal typConnection As clsConnectionVars) As Boolean
    Dim bReturn As Boolean = False
    Try
      '// begin the insert transaction
      typConnection.dbcConnector.BeginTransaction()

      Dim sSQLString As String
      sSQLString = GetSQL_Insert_UserGroup_FunctionGroup(typUserGroup_FunctionGroup, typConnection)

      bReturn = typConnection.dbcConnector.ExecTransaction(sSQLString)

      If bReturn Then
        bReturn = typConnection.dbcConnector.CommitTransaction()
      End If

      If Not bReturn Then
        typConnection.dbcConnector.RollbackTransaction()

        typConnection.chlHandler.Err_Handler( _
          MethodInfo.GetCurrentMethod.Name, _
          typConnection.dbcConnector.GetErrorException, _
          MsgBoxStyle.Critical)
        '// clear the error exception field from the database class
        typConnection.dbcConnector.ClearErrorException()
      End If

    Catch ex As Exception
      typConnection.dbcConnector.RollbackTransaction()
      typConnection.chlHandler.Err_Handler( _
        MethodInfo.GetCurrentMethod.Name, _
        ex, _
        MsgBoxStyle.Critical)
    End Try

    Return bReturn

  End Function

  ''' <summary>
  ''' Chooses insert or update by looking the ID up first. The lookup returns a new object with ID 0
  ''' when no row matches, so ID 0, or an ID such as 57 that has no row, leads to an insert, and an
  ''' existing ID leads to an update.
  ''' </summary>
  Public Shared Function SaveUserGroup_FunctionGroup(ByVal typUserGroup_FunctionGroup As cls_UserGroup_FunctionGroup, _
                                           ByVal typConnection As clsConnectionVars) As Boolean
    Dim lLastID As Long = GetUserGroup_FunctionGroup(typUserGroup_FunctionGroup.ID, typConnection).ID
    If lLastID = 0 Then

      Return InsertUserGroup_FunctionGroup(typUserGroup_FunctionGroup, typConnection)

    Else

      Return UpdateUserGroup_FunctionGroup(typUserGroup_FunctionGroup, typConnection)

    End If
  End Function

  ''' <summary>
  ''' Builds an INSERT that omits [ID] and writes both link values as bare numbers. For example,
  ''' UserGroupID 3 and FunctionGroupID 7 give "INSERT INTO [UserGroup_FunctionGroup] (
  ''' [UserGroupID], [FunctionGroupID] ) VALUES ( 3, 7 )".
  ''' </summary>
  Public Shared Function GetSQL_Insert_UserGroup_FunctionGroup( _
    ByVal typUserGroup_FunctionGroup As cls_UserGroup_FunctionGroup, _
    ByVal typConnection As clsConnectionVars) As String

    Dim sSQLString As String = ""

    Try
      With typUserGroup_FunctionGroup
        sSQLString = " INSERT INTO [UserGroup_FunctionGroup] "
        sSQLString &= " ( "
        '// list all data fields to be inserted here
        sSQLString &= "  [UserGroupID] "
        sSQLString &= ", [FunctionGroupID] "
        sSQLString &= " ) "
        sSQLString &= " VALUES "
        sSQLString &= " ( "
        '// list the data field VALUES here
        sSQLString &= "  " & .UserGroupID
        sSQLString &= ", " & .FunctionGroupID
        sSQLString &= " ) "

      End With

    Catch ex As Exception
      ' On failure the text becomes a call to LogCriticalError with this method's name, so a
      ' caller that executes the returned string runs that call and not a partial INSERT.
      sSQLString = "EXEC LogCriticalError '" & MethodInfo.GetCurrentMethod.Name & "'"
      typConnection.chlHandler.Err_Handler( _
        MethodInfo.GetCurrentMethod.Name, _
        ex, _
        MsgBoxStyle.Critical)
    End Try

    Return sSQLString

  End Function

  ''' <summary>
  ''' Builds an UPDATE that sets both link columns for the row with the object's ID. For example, ID
  ''' 12 with values 3 and 7 gives "SET [UserGroupID] = 3, [FunctionGroupID] = 7 WHERE [ID] = 12".
  ''' </summary>
  Public Shared Function GetSQL_Update_UserGroup_FunctionGroup( _
    ByVal typUserGroup_FunctionGroup As cls_UserGroup_FunctionGroup, _
    ByVal typConnection As clsConnectionVars) As String

    Dim sSQLString As String = ""

    Try
      With typUserGroup_FunctionGroup
        sSQLString = " UPDATE [UserGroup_FunctionGroup] "
        '// list all data fields to be updated here
        sSQLString &= " SET "
        sSQLString &= " [UserGroupID] = " & .UserGroupID
        sSQLString &= ", [FunctionGroupID] = " & .FunctionGroupID

        sSQLString &= " WHERE "
        sSQLString &= " [ID] "
        sSQLString &= " = "
        sSQLString &= CStr(.ID)

      End With

    Catch ex As Exception
      sSQLString = "EXEC LogCriticalError '" & MethodInfo.GetCurrentMethod.Name & "'"
      typConnection.chlHandler.Err_Handler( _
        MethodInfo.GetCurrentMethod.Name, _
        ex, _
        MsgBoxStyle.Critical)
    End Try

    Return sSQLString

  End Function

  ''' <summary>
  ''' Produces text only and runs nothing. A row is removed only once a caller executes the string,
  ''' for example ID 12 giving "DELETE [UserGroup_FunctionGroup] WHERE [ID] = 12".
  ''' </summary>
  Public Shared Function GetSQL_Delete_UserGroup_FunctionGroup( _
    ByVal typUserGroup_FunctionGroup As cls_UserGroup_FunctionGroup, _
    ByVal typConnection As clsConnectionVars) As String

    Dim sSQLString As String

    Try
      sSQLString = " DELETE [UserGroup_FunctionGroup] "
      sSQLString &= " WHERE "
      sSQLString &= " [ID] = " & CStr(typUserGroup_FunctionGroup.ID)

    Catch ex As Exception
      sSQLString = "EXEC LogCriticalError '" & MethodInfo.GetCurrentMethod.Name & "'"
      typConnection.chlHandler.Err_Handler( _
        MethodInfo.GetCurrentMethod.Name, _
        ex, _
        MsgBoxStyle.Critical)
    End Try

    Return sSQLString

  End Function

  ''' <summary>
  ''' sCondition is appended exactly as given after the FROM clause, so it must carry its own
  ''' leading space and keyword, such as " WHERE [ID] = 5". The empty default selects every row.
  ''' </summary>
  Public Shared Function GetSQL_UserGroup_FunctionGroup(ByVal typConnection As clsConnectionVars, _
                                      Optional ByVal sCondition As String = "") As String

    Dim sSQLString As String

    Try
      sSQLString = " SELECT "
      sSQLString &= "  [ID] "
      sSQLString &= ", [UserGroupID] "
      sSQLString &= ", [FunctionGroupID] "
      sSQLString &= " FROM [UserGroup_FunctionGroup] "
      sSQLString &= sCondition

    Catch ex As Exception
      sSQLString = "EXEC LogCriticalError '" & MethodInfo.GetCurrentMethod.Name & "'"
      typConnection.chlHandler.Err_Handler( _
        MethodInfo.GetCurrentMethod.Name, _
        ex, _
        MsgBoxStyle.Critical)
    End Try

    Return sSQLString

  End Function

  ''' <summary>
  ''' Turns the ID into a WHERE clause, so ID 12 becomes " WHERE [ID] = 12", and hands it to the
  ''' clause-based overload.
  ''' </summary>
  Public Shared Function GetUserGroup_FunctionGroup(ByVal lUserGroup_FunctionGroupID As Long, _
                                      ByVal typConnection As clsConnectionVars) As cls_UserGroup_FunctionGroup

    Dim typReturnUserGroup_FunctionGroup As New cls_UserGroup_FunctionGroup
    Try
      typReturnUserGroup_FunctionGroup = GetUserGroup_FunctionGroup(" WHERE [ID] = " & CStr(lUserGroup_FunctionGroupID), typConnection)
    Catch ex As Exception
      typConnection.chlHandler.Err_Handler( _
        MethodInfo.GetCurrentMethod.Name, _
        ex, _
        MsgBoxStyle.Critical)
    End Try
    Return typReturnUserGroup_FunctionGroup

  End Function

  ''' <summary>
  ''' Returns only the first matching row. When no row matches or an error occurs, it returns a new
  ''' object whose ID is 0, which Save relies on to detect a missing row.
  ''' </summary>
  Public Shared Function GetUserGroup_FunctionGroup(ByVal sSearchClause As String, _
                                      ByVal typConnection As clsConnectionVars) As cls_UserGroup_FunctionGroup
    Try
      Dim sSQLString As String = GetSQL_UserGroup_FunctionGroup(typConnection, sSearchClause)

      Dim dtsDataset As DataSet = typConnection.dbcConnector.GetDataSet(sSQLString)
      Dim colUserGroup_FunctionGroupList As List(Of cls_UserGroup_FunctionGroup) = Populate_UserGroup_FunctionGroupList(dtsDataset, typConnection)

      If colUserGroup_FunctionGroupList.Count > 0 Then
        Return colUserGroup_FunctionGroupList.Item(0)
      Else
        Return New cls_UserGroup_FunctionGroup
      End If

    Catch ex As Exception
      typConnection.chlHandler.Err_Handler( _
        MethodInfo.GetCurrentMethod.Name, _
        ex, _
        MsgBoxStyle.Critical)
      Return New cls_UserGroup_FunctionGroup
    End Try

  End Function

  ''' <summary>
  ''' Same query path as the single-row lookup, but it keeps every mapped row. After an exception
  ''' the list is empty, since it is created before the try.
  ''' </summary>
  Public Shared Function GetUserGroup_FunctionGroupList(ByVal sSearchClause As String, _
                                         ByVal typConnection As clsConnectionVars) As List(Of cls_UserGroup_FunctionGroup)
    Dim colReturnList As New List(Of cls_UserGroup_FunctionGroup)
    Try
      Dim sSQLString As String = GetSQL_UserGroup_FunctionGroup(typConnection, sSearchClause)

      Dim dtsDataset As DataSet = typConnection.dbcConnector.GetDataSet(sSQLString)
      colReturnList = Populate_UserGroup_FunctionGroupList(dtsDataset, typConnection)

    Catch ex As Exception
      typConnection.chlHandler.Err_Handler( _
        MethodInfo.GetCurrentMethod.Name, _
        ex, _
        MsgBoxStyle.Critical)
    End Try
    Return colReturnList
  End Function

End Class


''' <summary>
''' The attributes mark this type for the sync base class with its table name. ID is marked
''' Sync:=False, while the two link columns are marked for sync with GUID lookup against the
''' UserGroup and FunctionGroup tables.
''' </summary>
<lantaviaSync.cls_Sync.Table("UserGroup_FunctionGroup", IsSync:=True, SyncType:="lantaviaSync.cls_Sync")>
Public Class cls_UserGroup_FunctionGroup
	Inherits lantaviaSync.cls_Sync
	<cls_Sync.Field(Sync:=False)>
	Public ID As Long
	<cls_Sync.Field(Sync:=True, DependantClass:="BrataTec.cls_UserGroup", GUIDLookup:=True, GUIDLookupTable:="UserGroup")>
	Public UserGroupID As Long
	<cls_Sync.Field(Sync:=True, DependantClass:="BrataTec.cls_FunctionGroup", GUIDLookup:=True, GUIDLookupTable:="FunctionGroup")>
	Public FunctionGroupID As Long
	
End Class
