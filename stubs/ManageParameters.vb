' Stand-in for the outside library ManageParameters: finds parameter rows (table Param, by their
' ParamType) for the callers' keys, such as the record-lock types.
Namespace Global.ManageParameters

    ''' <summary>The kind of parameter searched; each is found by its code.</summary>
    Public Enum SearchParam_Types
        Type
        Lock_Type
        Media
    End Enum

    Public Enum SearchParam_SortByTypes
        Code
        FileLoadOrder
    End Enum

    Public Class clsManageParameters
        Public Property CentralHandler As Global.CentralHandlerLibrary.Handler

        ''' <summary>The ID of the parameter of type sParamType whose code is sSearchKey (the first in eSortBy order), or 0.</summary>
        Public Function GetParamID(ByVal sParamType As String, ByVal eSearchType As SearchParam_Types, ByVal sSearchKey As String, ByVal eSortBy As SearchParam_SortByTypes) As Long
            Dim sOrder As String = If(eSortBy = SearchParam_SortByTypes.Code, "Code", "ID")
            Dim dtbParam As DataTable = CType(CentralHandler.DatabaseObject, Global.DBConnector.SQLServer).Query("SELECT ID FROM Param WHERE ParamType = @p0 AND Code = @p1 ORDER BY " & sOrder, sParamType, sSearchKey)
            If dtbParam.Rows.Count = 0 Then Return 0
            Return CLng(dtbParam.Rows(0)("ID"))
        End Function
    End Class

End Namespace
