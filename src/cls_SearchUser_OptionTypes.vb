''' <summary>
''' Carries user-search settings: search type, key text, an active-only filter and sort order.
''' </summary>
Public Class cls_SearchUser_OptionTypes
    Public SearchType As SearchUser_Types
    Public SearchKey As String = ""
    Public ActiveOnly As Boolean = False
    Public SortBy As SearchUser_OrderByTypes
End Class
