Imports icsSync.cls_Sync

''' <summary>
''' Marked with IsSync:=True and derives from cls_Sync, unlike a plain Table mapping.
''' </summary>
<Table("UserGroup", IsSync:=True)> _
Public Class cls_UserGroup
    Inherits cls_Sync

    <Field(False)> Public ID As Long
    ''' <summary>
    ''' Text fields start as an empty string rather than Nothing.
    ''' </summary>
    <Field()> Public Code As String = ""
    <Field()> Public Description As String = ""
    <Field()> Public Notes As String = ""
    ''' <summary>
    ''' New instances start active unless set otherwise.
    ''' </summary>
    <Field()> Public Active As DBConnector.YesNoType = DBConnector.YesNoType.Yes
    ''' <summary>
    ''' Unassigned DateTime fields hold DateTime.MinValue.
    ''' </summary>
    <Field()> Public CreatedDateTime As DateTime
    <Field()> Public LastUpdatedDateTime As DateTime
    <Field()> Public IsTouchScreenGroup As Integer
    ' manager fields
    <Field(DependantClass:="BrataTec.cls_User", GUIDLookup:=True, GUIDLookupTable:="User")> Public ManagerID As Long
End Class
