' Stand-in for the outside library ICSGrid: the listing grid (a DataGrid that keeps its SQL, hides
' columns and offers a context menu of the items the user is permitted), its legend button, and the
' query interface through which a list screen adds its WHERE condition.
Imports System.Windows.Forms

Namespace Global.ICSGrid

    ''' <summary>Gives the condition (no WHERE keyword; "" for none) that a listing adds to its SQL.</summary>
    Public Interface iQueryGeneration
        Function Generate_Where() As String
    End Interface

    Public Enum eLegendWindowStartupLocation
        CenterOwner
        CentreScreen
    End Enum

    Public Class LegendButton
        Inherits Button
        Public Property LegendStartPosition As eLegendWindowStartupLocation
    End Class

    Public Class ICSDataGrid
        Inherits DataGrid

        Private ReadOnly _lstHiddenColumns As New List(Of String)
        Private ReadOnly _dicMenuKeys As New Dictionary(Of MenuItem, String)

        ''' <summary>The grid's base SELECT.</summary>
        Public Property SQL_Statement As String = ""

        ''' <summary>The handler whose security decides which context-menu items are offered.</summary>
        Friend Property CentralHandler As Global.CentralHandlerLibrary.Handler

        Public Sub New()
            [ReadOnly] = True
            ContextMenu = New ContextMenu
            AddHandler ContextMenu.Popup, AddressOf ContextMenu_Popup
        End Sub

        ''' <summary>Adds a context-menu item; with bCheckSecurity it is offered only when the user has Permission(sMenuKey).</summary>
        Public Sub AddNewMenu(ByVal sText As String, ByVal sName As String, ByVal sMenuKey As String, ByVal bCheckSecurity As Boolean, ByVal hndClick As EventHandler)
            Dim mnuItem As New MenuItem(sText, hndClick) With {.Name = sName}
            ContextMenu.MenuItems.Add(mnuItem)
            If bCheckSecurity Then _dicMenuKeys(mnuItem) = sMenuKey
        End Sub

        Private Sub ContextMenu_Popup(ByVal sender As Object, ByVal e As EventArgs)
            For Each kvpItem As KeyValuePair(Of MenuItem, String) In _dicMenuKeys
                kvpItem.Key.Visible = CentralHandler IsNot Nothing AndAlso CentralHandler.SecurityObject.Permission(kvpItem.Value)
            Next
        End Sub

        Friend Sub HideColumn(ByVal sColumn As String)
            If Not _lstHiddenColumns.Contains(sColumn) Then _lstHiddenColumns.Add(sColumn)
            ShowTable(TryCast(DataSource, DataTable))
        End Sub

        ''' <summary>Shows the rows of the table, leaving out the hidden columns, with no row selected.</summary>
        Friend Sub ShowTable(ByVal dtbRows As DataTable)
            If dtbRows Is Nothing Then Return
            For Each dclColumn As DataColumn In dtbRows.Columns
                If _lstHiddenColumns.Contains(dclColumn.ColumnName) Then dclColumn.ColumnMapping = MappingType.Hidden
            Next
            ResetSelection()
            DataSource = Nothing
            DataSource = dtbRows
        End Sub
    End Class

End Namespace
