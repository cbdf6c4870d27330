' Stand-in for the outside library DBStructure: the connection bundle, shared field helpers and
' lookups, record locks, settings (default values, Yes/No parameters, installed modules), the audit
' log, the host's branch/warehouse/depot/driver/work-centre lookups and the system information
' (languages). Its data is in the stand-ins' tables (stubs/StandIns.sql).
Imports System.Reflection
Imports System.Windows.Forms

Namespace Global.DBStructure

    Public Class clsConnectionVars
        Public dbcConnector As Global.DBConnector.iDatabaseInterface
        Public chlHandler As Global.CentralHandlerLibrary.Handler
        Public prmParameters As Global.ManageParameters.clsManageParameters

        Friend ReadOnly Property Database As Global.DBConnector.SQLServer
            Get
                Return CType(dbcConnector, Global.DBConnector.SQLServer)
            End Get
        End Property
    End Class

    Public Enum ReturnTypes
        ID
    End Enum

    Public Enum EnumAuditLog_SourceName
        CODE_Security
    End Enum

    Public Enum EnumAuditLog_Action
        Insert
        Update
    End Enum

    Public Class clsCommonFunctions

        ''' <summary>Builds the connection bundle, and reads the languages into sysInfo.</summary>
        Public Shared Function InitialiseConnectionVar(ByVal chlHandler As Global.CentralHandlerLibrary.Handler, ByVal dbcConnector As Global.DBConnector.iDatabaseInterface, ByVal mlpProcessor As Global.Multilingual.Processor, ByVal prmParameters As Global.ManageParameters.clsManageParameters) As clsConnectionVars
            Dim typConnection As New clsConnectionVars With {.chlHandler = chlHandler, .dbcConnector = dbcConnector, .prmParameters = prmParameters}
            Dim lstLanguages As New List(Of clsLanguageItem) From {Nothing}
            For Each drwLanguage As DataRow In typConnection.Database.Query("SELECT ID, Description FROM Language ORDER BY ID").Rows
                lstLanguages.Add(New clsLanguageItem With {.ID = CLng(drwLanguage("ID")), .Description = CStr(drwLanguage("Description"))})
            Next
            sysInfo.Languages = lstLanguages.ToArray
            sysInfo.CurrentLanguageID = chlHandler.Language.CurrentLanguageID
            sysInfo.DefaultLanguageID = chlHandler.Language.DefaultLanguageID
            Return typConnection
        End Function

        ''' <summary>Finds the one row of sTable by ID, code or description (eSearch); True and the three values only for a unique match.</summary>
        Public Shared Function GetDetail(ByRef lID As Long, ByRef sCode As String, ByRef sDescription As String, ByVal eSearch As Global.AdvancedTextBox.eSearchField, ByVal sTable As String, ByVal sCodeField As String, ByVal sDescriptionField As String, ByVal bFlag As Boolean, ByVal sExtraCondition As String, ByVal chlHandler As Global.CentralHandlerLibrary.Handler, ByVal sExtra As String) As Boolean
            Dim sField As String = "[ID]"
            Dim objValue As Object = lID
            If eSearch = Global.AdvancedTextBox.eSearchField.Code Then
                sField = "[" & sCodeField & "]"
                objValue = sCode
            ElseIf eSearch = Global.AdvancedTextBox.eSearchField.Desc Then
                sField = "[" & sDescriptionField & "]"
                objValue = sDescription
            End If
            Dim sSQL As String = "SELECT [ID], [" & sCodeField & "] AS Code, [" & sDescriptionField & "] AS Description FROM [" & sTable & "] WHERE " & sField & " = @p0 COLLATE NOCASE"
            If sExtraCondition <> "" Then sSQL &= " AND " & sExtraCondition
            Dim dtbFound As DataTable = CType(chlHandler.DatabaseObject, Global.DBConnector.SQLServer).Query(sSQL & " LIMIT 2", objValue)
            If dtbFound.Rows.Count <> 1 Then Return False
            lID = CLng(dtbFound.Rows(0)("ID"))
            sCode = dtbFound.Rows(0)("Code").ToString
            sDescription = dtbFound.Rows(0)("Description").ToString
            Return True
        End Function

        Public Shared Sub HideColumn(ByVal dgGrid As Global.ICSGrid.ICSDataGrid, ByVal sColumn As String, ByVal typConnection As clsConnectionVars, ByVal sOther As String)
            dgGrid.HideColumn(sColumn)
        End Sub

        Public Shared Sub ChangeReadonlyTextbox(ByVal txtBox As TextBox, ByVal bReadonly As Boolean, ByVal typConnection As clsConnectionVars)
            txtBox.ReadOnly = bReadonly
        End Sub

        ''' <summary>Read-only on or off for a lookup box and its browse button.</summary>
        Public Shared Sub ChangeReadonlyAdvTextbox(ByVal txtBox As Global.AdvancedTextBox.AdvancedTextBox, ByVal bReadonly As Boolean, ByVal typConnection As clsConnectionVars)
            txtBox.ReadOnly = bReadonly
            If txtBox.BrowseButton IsNot Nothing Then txtBox.BrowseButton.Enabled = Not bReadonly
        End Sub

        ''' <summary>NotBlank: an empty box shows stdEmptyInvalid naming the label and returns False.</summary>
        Public Shared Function ValidateStdText(ByVal txtBox As TextBox, ByVal sLabel As String, ByVal eValidation As Global.ICS_Enums.eValStdText, ByVal typConnection As clsConnectionVars) As Boolean
            If txtBox.Text.Trim <> "" Then Return True
            typConnection.chlHandler.MLMsg_Handler("stdEmptyInvalid", MsgBoxStyle.Exclamation, sLabel)
            txtBox.Focus()
            Return False
        End Function

        ''' <summary>OneFieldReq: what is typed must resolve to a record (and, when bMandatory, something must be typed).</summary>
        Public Shared Function ValidateAdvText(ByVal txtBox As Global.AdvancedTextBox.AdvancedTextBox, ByVal sLabel As String, ByVal eValidation As Global.ICS_Enums.eValAdvText, ByVal typConnection As clsConnectionVars, ByVal bMandatory As Boolean) As Boolean
            If txtBox.IsExactMatch() AndAlso Not (bMandatory AndAlso txtBox.ID = 0) Then Return True
            typConnection.chlHandler.MLMsg_Handler("stdEmptyInvalid", MsgBoxStyle.Exclamation, sLabel)
            txtBox.Focus()
            Return False
        End Function

        Public Shared Function BooleanToYesNo(ByVal bValue As Boolean, ByVal typConnection As clsConnectionVars) As Global.DBConnector.YesNoType
            Return If(bValue, Global.DBConnector.YesNoType.Yes, Global.DBConnector.YesNoType.No)
        End Function
    End Class

    ''' <summary>Record locks (table RecordLock), held by a connection's session.</summary>
    Public Class clsRecordLock

        ''' <summary>bOwnLock False: 1 when another session holds the lock (sLockedBy names its user), 0 when not. True: 1 when this session holds it. -1 on error.</summary>
        Public Shared Function CheckLock(ByVal lLockTypeID As Long, ByVal lRecordID As Long, ByVal bOwnLock As Boolean, ByVal typConnection As clsConnectionVars, Optional ByRef sLockedBy As String = "", Optional ByRef sSQLID As String = "", Optional ByVal lExtra As Long = 0) As Integer
            Try
                Dim dtbLock As DataTable = typConnection.Database.Query("SELECT SessionID, UserName FROM RecordLock WHERE LockTypeID = @p0 AND RecordID = @p1", lLockTypeID, lRecordID)
                Dim bMine As Boolean = dtbLock.Rows.Count > 0 AndAlso CStr(dtbLock.Rows(0)("SessionID")) = typConnection.Database.SessionID
                sSQLID = typConnection.Database.SessionID
                If bOwnLock Then Return If(bMine, 1, 0)
                If dtbLock.Rows.Count = 0 OrElse bMine Then Return 0
                sLockedBy = CStr(dtbLock.Rows(0)("UserName"))
                Return 1
            Catch ex As Exception
                typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex)
                Return -1
            End Try
        End Function

        ''' <summary>Takes the lock unless another session holds it; True when this session holds it.</summary>
        Public Shared Function LockRecord(ByVal lLockTypeID As Long, ByVal lRecordID As Long, ByVal typConnection As clsConnectionVars, ByVal sDescription As String) As Boolean
            Try
                typConnection.Database.Execute("INSERT OR IGNORE INTO RecordLock (LockTypeID, RecordID, SessionID, UserID, UserName, Description, LockedAt) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, datetime('now','localtime'))", lLockTypeID, lRecordID, typConnection.Database.SessionID, typConnection.chlHandler.UserID, typConnection.chlHandler.UserName, sDescription)
                Return CheckLock(lLockTypeID, lRecordID, True, typConnection) = 1
            Catch ex As Exception
                typConnection.chlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex)
                Return False
            End Try
        End Function

        Public Shared Function UnLockRecord(ByVal lLockTypeID As Long, ByVal lRecordID As Long, ByVal typConnection As clsConnectionVars) As Boolean
            Return typConnection.Database.Execute("DELETE FROM RecordLock WHERE LockTypeID = @p0 AND RecordID = @p1 AND SessionID = @p2", lLockTypeID, lRecordID, typConnection.Database.SessionID) > 0
        End Function
    End Class

    ''' <summary>The default-value settings of one group (table DefaultValue).</summary>
    Public Class clsDefaultValueVar
        Public Enum EnumReturnValue
            ID
            Value
        End Enum

        Private ReadOnly _typConnection As clsConnectionVars
        Private ReadOnly _sGroup As String

        Public Sub New(ByVal typConnection As clsConnectionVars, ByVal sGroup As String)
            _typConnection = typConnection
            _sGroup = sGroup
        End Sub

        ''' <summary>ID: the parameter ID the setting points to. Value: its raw value. "" when not set.</summary>
        Public Function GetValue(ByVal sKey As String, ByVal eReturn As EnumReturnValue) As String
            Dim dtbSetting As DataTable = _typConnection.Database.Query("SELECT ValueID, Value FROM DefaultValue WHERE GroupName = @p0 AND Code = @p1", _sGroup, sKey)
            If dtbSetting.Rows.Count = 0 Then Return ""
            Return dtbSetting.Rows(0)(If(eReturn = EnumReturnValue.ID, "ValueID", "Value")).ToString
        End Function
    End Class

    Public Class clsYesNoVar
        ''' <summary>The ID of the YES_NO parameter that means Yes or No.</summary>
        Public Shared Function GetValue(ByVal typConnection As clsConnectionVars, ByVal eYesNo As Global.DBConnector.YesNoType, ByVal eReturn As ReturnTypes) As String
            Return typConnection.prmParameters.GetParamID("YES_NO", Global.ManageParameters.SearchParam_Types.Type, If(eYesNo = Global.DBConnector.YesNoType.Yes, "Y", "N"), Global.ManageParameters.SearchParam_SortByTypes.Code).ToString
        End Function
    End Class

    Public Class clsModulesInstalled
        ''' <summary>Whether the product module is installed (table ModuleInstalled).</summary>
        Public Shared Function IsModuleInst(ByVal eModule As Global.ICS_Enums.enumICSModules, ByVal typConnection As clsConnectionVars, ByVal bFlag As Boolean) As Boolean
            Return typConnection.Database.Query("SELECT ModuleID FROM ModuleInstalled WHERE ModuleID = @p0", CInt(eModule)).Rows.Count > 0
        End Function
    End Class

    ''' <summary>The audit log (table AuditLog).</summary>
    Public Class clsAuditLog

        ''' <summary>One line "Field : old -> new" for each public field or property that differs between the two objects.</summary>
        Public Shared Function GetComparisonResult(ByVal objOld As Object, ByVal objNew As Object, ByVal typConnection As clsConnectionVars, ByVal sPrefix As String) As String
            Dim lstChanges As New List(Of String)
            For Each mbrMember As MemberInfo In objNew.GetType.GetMembers(BindingFlags.Public Or BindingFlags.Instance)
                Dim sOld As String = MemberText(mbrMember, objOld)
                Dim sNew As String = MemberText(mbrMember, objNew)
                If sNew IsNot Nothing AndAlso sOld <> sNew Then lstChanges.Add(sPrefix & mbrMember.Name & " : " & sOld & " -> " & sNew)
            Next
            Return String.Join(vbCrLf, lstChanges)
        End Function

        Private Shared Function MemberText(ByVal mbrMember As MemberInfo, ByVal objOwner As Object) As String
            Dim objValue As Object
            If TypeOf mbrMember Is FieldInfo Then
                objValue = CType(mbrMember, FieldInfo).GetValue(objOwner)
            ElseIf TypeOf mbrMember Is PropertyInfo AndAlso CType(mbrMember, PropertyInfo).GetIndexParameters.Length = 0 Then
                objValue = CType(mbrMember, PropertyInfo).GetValue(objOwner, Nothing)
            Else
                Return Nothing
            End If
            If TypeOf objValue Is Array Then Return String.Join(",", CType(objValue, Array).Cast(Of Object))
            Return If(objValue Is Nothing, "", objValue.ToString)
        End Function

        Public Shared Sub AuditLog(ByVal eSource As EnumAuditLog_SourceName, ByVal eAction As EnumAuditLog_Action, ByVal sKey As String, ByVal sDescription As String, ByVal typConnection As clsConnectionVars, ByVal bFlag As Boolean)
            typConnection.Database.Execute("INSERT INTO AuditLog (SourceName, Action, RecordKey, Description, UserID, LoggedAt) VALUES (@p0, @p1, @p2, @p3, @p4, datetime('now','localtime'))", eSource.ToString, eAction.ToString, sKey, sDescription, typConnection.chlHandler.UserID)
        End Sub
    End Class

    ''' <summary>A lookup over one of the host's tables (ID, Code, Description).</summary>
    Public MustInherit Class clsTableDetails
        Implements Global.AdvancedTextBox.iGetDetails

        Private ReadOnly _sTable As String

        Protected Sub New(ByVal sTable As String)
            _sTable = sTable
        End Sub

        Public Function GetDetails(ByRef lID As Long, ByRef sCode As String, ByRef sDescription As String, ByVal sSearch1 As String, ByVal sSearch2 As String, ByVal eSearch As Global.AdvancedTextBox.eSearchField, ByVal chlHandler As Global.CentralHandlerLibrary.Handler) As Boolean Implements Global.AdvancedTextBox.iGetDetails.GetDetails
            Return clsCommonFunctions.GetDetail(lID, sCode, sDescription, eSearch, _sTable, "Code", "Description", False, "", chlHandler, "")
        End Function
    End Class

    Public Class clsBranch
        Inherits clsTableDetails
        Public Sub New()
            MyBase.New("Branch")
        End Sub
    End Class

    Public Class clsWarehouse
        Inherits clsTableDetails
        Public Sub New()
            MyBase.New("Warehouse")
        End Sub
    End Class

    Public Class clsTMS_Depot
        Inherits clsTableDetails
        Public Sub New()
            MyBase.New("Depot")
        End Sub
    End Class

    Public Class clsDriver
        Inherits clsTableDetails
        Public Sub New()
            MyBase.New("Driver")
        End Sub
    End Class

    Public Class clsWorkCentre
        Inherits clsTableDetails
        Public Sub New()
            MyBase.New("WorkCentre")
        End Sub
    End Class

    Public Class clsLanguageItem
        Public ID As Long
        Public Description As String = ""
    End Class

    ''' <summary>The languages (1-based) and the current and default language.</summary>
    Public Class clsSystemInfo
        Public Languages() As clsLanguageItem = {Nothing}
        Public CurrentLanguageID As Long
        Public DefaultLanguageID As Long
    End Class

    Public Module modSystemInfo
        Public sysInfo As New clsSystemInfo
    End Module

End Namespace
