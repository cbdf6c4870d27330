' Stand-in for the outside library LANTAVIAGrid: its query interface is ICSGrid's (one type for the
' listings), and the item that combo boxes bind by Value and DisplayValue.
Namespace Global.LANTAVIAGrid

    Public Interface iQueryGeneration
        Inherits Global.ICSGrid.iQueryGeneration
    End Interface

    Public Class ComboItem
        Public Sub New(ByVal sValue As String, ByVal sDisplayValue As String)
            Value = sValue
            DisplayValue = sDisplayValue
        End Sub

        Public Property Value As String
        Public Property DisplayValue As String
    End Class

End Namespace
