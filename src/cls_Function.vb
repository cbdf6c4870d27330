' Holds one row of the "Function" table as public fields; each field's Field attribute marks
' whether it is synchronized, and the Table attribute marks the class for syncing through
' cls_Sync, which it inherits.
Imports lantaviaSync

<Table("Function", IsSync:=True, SyncType:="lantaviaSync.cls_Sync")>
Public Class cls_Function
    Inherits cls_Sync

#Region "Sync Class Properties"

    'local variable(s) to hold property value(s)

    <Field(Sync:=False)> Public ID As Long

    <Field(Sync:=True)>
    Public Code As String = String.Empty

    <Field(Sync:=True)>
    Public Description As String = String.Empty

    <Field(Sync:=True)>
    Public SortingPosition As Long

    ''' <summary>
    ''' Marked for GUID lookup in the same "Function" table, so a parent is another cls_Function
    ''' record.
    ''' </summary>
    <Field(Sync:=True, DependantClass:="BrataTec.cls_Function", GUIDLookup:=True, GUIDLookupTable:="Function")>
    Public ParentID As Long

    <Field(Sync:=True)>
    Public Type As LANTAVIA_Enums.enumFunctionType = LANTAVIA_Enums.enumFunctionType.Link

    <Field(Sync:=True)>
    Public LastUpdated As Date

    ''' <summary>
    ''' Same GUID lookup as ParentID but against "User", with IgnoreValidation set.
    ''' </summary>
    <Field(Sync:=True, DependantClass:="BrataTec.cls_User", GUIDLookup:=True, GUIDLookupTable:="User", IgnoreValidation:=True)>
    Public UserID As Long

    <Field(Sync:=True)>
    Public Notes As String = ""

    ''' <summary>
    ''' The underscore fields are marked Sync:=False; _IsExisting starts as No.
    ''' </summary>
    <Field(Sync:=False)>
    Public _IsDeleted As Boolean

    <Field(Sync:=False)>
    Public _IsExisting As DBConnector.YesNoType = DBConnector.YesNoType.No

    <Field(Sync:=False)>
    Public _ParentCode As String = String.Empty

#End Region


End Class
