''' <summary>
''' Numeric codes for the user search field and sort order.
''' </summary>
Public Enum SearchUser_Types

    Username = 1
    Name = 2
    Address = 3
    ID = 4

End Enum

Public Enum SearchUser_OrderByTypes

    ID = 1
    Username = 2
    Name = 3

End Enum
