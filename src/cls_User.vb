' Holds one user account as public fields. The Table attribute ties the class to the User table,
' and each field carries a cls_Sync.Field flag saying whether it joins the sync handled by the
' inherited lantaviaSync.cls_Sync. Fields marked Sync:=False, such as ID, the code and description
' fields and the group IDs, stay out of that set. Clone copies the whole record in one step.
Option Strict On
Option Explicit On

Imports lantaviaSync

<lantaviaSync.cls_Sync.Table("User", IsSync:=True, SyncType:="lantaviaSync.cls_Sync")>
Public Class cls_User
	Inherits lantaviaSync.cls_Sync
	<cls_Sync.Field(Sync:=False)>
	Public ID As Long = 0
	<cls_Sync.Field(Sync:=True)>
	Public Username As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public Name As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public Password As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public Address As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public City As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public State As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public PostCode As String = ""
	''' <summary>
	''' DependantClass names the parameter type that this ID refers to, here Param.COUNTRY.
	''' </summary>
	<cls_Sync.Field(Sync:=True, DependantClass:="Param.COUNTRY")>
	Public CountryID As Integer = 0
	<cls_Sync.Field(Sync:=True)>
	Public Phone1 As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public Phone2 As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public MobilePhone As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public Fax As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public Email As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public Website As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public Notes As String = ""
	<cls_Sync.Field(Sync:=True)>
	Public Active As YesNoType
	<cls_Sync.Field(Sync:=True)>
	Public CreatedDateTime As Date = Now
	<cls_Sync.Field(Sync:=True)>
	Public LastUpdatedDateTime As Date = Now
	''' <summary>
	''' The attribute pairs this ID with the cls_WMS_Warehouse class and the WMS_Warehouse table for
	''' its GUID lookup.
	''' </summary>
	<cls_Sync.Field(Sync:=True, DependantClass:="DBStructure.cls_WMS_Warehouse", GUIDLookup:=True, GUIDLookupTable:="WMS_Warehouse")>
	Public DefaultWarehouseID As Long = 0
  <cls_Sync.Field(Sync:=True, DependantClass:="DBStructure.cls_Branch", GUIDLookup:=True, GUIDLookupTable:="Branch")>
  Public DefaultBranchID As Long = 0
  <cls_Sync.Field(Sync:=False)> Public DefaultDepotID As Long = 0
	<cls_Sync.Field(Sync:=True)>
	Public AuthorisationCode As String = ""
	<cls_Sync.Field(Sync:=True, DependantClass:="Param.PURCHASE_ORDER_AUTH_LEVEL")>
	Public AuthorisationLevelID As Long = 0
	<cls_Sync.Field(Sync:=True)>
	Public PDAUserFlag As YesNoType = YesNoType.No
  <cls_Sync.Field(Sync:=False)> Public DefaultLanguageID As Long
  <cls_Sync.Field(Sync:=True, DependantClass:="Param.SECURITY_LEVEL")> Public SecurityLevelID As Long
  <cls_Sync.Field(Sync:=False)> Public DefaultWorkCentreID As Long = 0
  <cls_Sync.Field(Sync:=False)> Public DriverID As Long = 0
	
	<cls_Sync.Field(Sync:=False)> Public SecurityLevelCode As String = ""
	<cls_Sync.Field(Sync:=False)> Public SecurityLevelDescription As String = ""
	<cls_Sync.Field(Sync:=False)> Public AuthorisationLevelDescription As String = ""
	<cls_Sync.Field(Sync:=False)> Public AuthorisationLevelCode As String = ""
	<cls_Sync.Field(Sync:=False)> Public CountryDescription As String = ""
	<cls_Sync.Field(Sync:=False)> Public CountryCode As String = ""
	''' <summary>
	''' No initialiser, so it stays Nothing until assigned; callers must check for Nothing before
	''' reading its elements or Length.
	''' </summary>
	<cls_Sync.Field(Sync:=False)> Public UserGroupID() As Long
	<cls_Sync.Field(Sync:=False)> Public _IsSuperUser As Boolean
	<cls_Sync.Field(Sync:=False)> Public _OrigUsername As String = ""
	''' <summary>
	''' MemberwiseClone is a shallow copy, so the clone and the original share one UserGroupID
	''' array, and a change to an element shows in both.
	''' </summary>
	Public Function Clone() As cls_User
		Return DirectCast(MyBase.MemberwiseClone, cls_User)
	End Function
End Class
