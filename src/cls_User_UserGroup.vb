Option Strict On
Option Explicit On
Imports CentralHandlerLibrary
Imports DBConnector
Imports icsSync

''' <summary>
''' Represents one link between a user and a user group in the User_UserGroup table, marked for
''' synchronization through the inherited cls_Sync attributes.
''' </summary>
<cls_Sync.Table("User_UserGroup", IsSync:=True, SyncType:="icsSync.cls_Sync")> _
Public Class cls_User_UserGroup
    Inherits cls_Sync

    <cls_Sync.Field(Sync:=False)> _
    Public ID As Long

    ''' <summary>
    ''' Synced by GUID lookup against the User table; unlike UserGroupID, this field is exempt from
    ''' validation.
    ''' </summary>
    <cls_Sync.Field(Sync:=True, DependantClass:="BrataTec.cls_User", GUIDLookup:=True, GUIDLookupTable:="User", IgnoreValidation:=True)> _
    Public UserID As Long

    <cls_Sync.Field(Sync:=True, DependantClass:="BrataTec.cls_UserGroup", GUIDLookup:=True, GUIDLookupTable:="UserGroup")> _
    Public UserGroupID As Long
End Class
