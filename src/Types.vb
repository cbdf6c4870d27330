' Plain data records for a user group, with its member users and function groups.
Imports DBConnector

Public Structure TB_UserGroup
    Public ID As Long
    Public Code As String
    Public Description As String
    Public Notes As String
    Public Active As YesNoType
    Public ManagerID As Long
    Public CreatedDateTime As Date
    Public LastUpdatedDateTime As Date
    Public IsTouchScreenGroup As Integer

    Public ML As TB_UserGroup_ML
    ''' <summary>
    ''' Open-ended arrays of linked user IDs, left Nothing until sized.
    ''' </summary>
    Public UserID() As Long
    Public FunctionGroupID() As Long
End Structure

Public Structure TB_UserGroup_ML
    Public UserGroupID As Long
    Public LanguageID As Long
End Structure
