' Stand-in for the outside library AdvancedSearch: the list screen that the module's listings and pick
' lists inherit. It lists the rows of the SELECT that the stand-ins' table ListConfig holds for the
' form's Name, filtered by the query object's condition; as a pick list, Select (or a double click)
' returns OK with the row's ID (column 0) and Code (column 1).
Imports System.Windows.Forms

Namespace Global.AdvancedSearch

    ''' <summary>The listing's printing helper; the listings create it and print nothing through it.</summary>
    Public Class clsPrintingClass
    End Class

    Public Class Listing
        Inherits Form

        Protected WithEvents pnButtons As New Panel
        Protected WithEvents GBoxSearch As New GroupBox
        Protected WithEvents dgListing As New Global.ICSGrid.ICSDataGrid
        Protected WithEvents btnSelect As New Button
        Protected WithEvents btnExport As New Button
        Protected WithEvents btnReport As New Button
        Protected WithEvents btnExit As New Button
        Protected WithEvents btnLegendAtBottom As New Global.ICSGrid.LegendButton
        Protected WithEvents btnAdvSearch As New Button
        Protected WithEvents btnClrAdvSearch As New Button
        Protected WithEvents btnLegend As New Global.ICSGrid.LegendButton
        Protected WithEvents lstCondition As New ListBox

        Private _eMode As Global.ICS_Enums.enumFormOpeningMode

        Public Property CentralHandler As Global.CentralHandlerLibrary.Handler
        Public Property PrintObject As clsPrintingClass
        Public Property QueryObject As Global.ICSGrid.iQueryGeneration
        Public Property ID As Long
        Public Property Code As String = ""

        ''' <summary>The values of the parameters @p0, @p1 ... of the listing's SELECT.</summary>
        Friend Property Parameters As Object() = {}

        ''' <summary>The chosen row's third column, when it has one.</summary>
        Friend Property Description As String = ""

        Public Sub New()
            pnButtons.Name = "pnButtons"
            GBoxSearch.Name = "GBoxSearch"
            dgListing.Name = "dgListing"
            btnSelect.Name = "btnSelect"
            btnExit.Name = "btnExit"
            btnAdvSearch.Name = "btnAdvSearch"
            lstCondition.Name = "lstCondition"
            pnButtons.Dock = DockStyle.Bottom
            pnButtons.Height = 40
            Dim iLeft As Integer = 457
            For Each btnButton As Button In {btnLegendAtBottom, btnSelect, btnExport, btnReport, btnExit}
                btnButton.SetBounds(iLeft, 8, 75, 24)
                pnButtons.Controls.Add(btnButton)
                iLeft += 77
            Next
            btnSelect.Text = "&Select"
            btnExit.Text = "E&xit"
            btnExport.Visible = False
            btnReport.Visible = False
            btnLegendAtBottom.Visible = False
            GBoxSearch.Dock = DockStyle.Top
            GBoxSearch.Height = 92
            GBoxSearch.Text = "Conditions"
            btnAdvSearch.Text = "&Refresh"
            btnAdvSearch.SetBounds(620, 14, 100, 24)
            btnClrAdvSearch.Visible = False
            btnLegend.Visible = False
            lstCondition.SetBounds(8, 18, 600, 64)
            GBoxSearch.Controls.AddRange(New Control() {btnAdvSearch, btnClrAdvSearch, btnLegend, lstCondition})
            dgListing.Dock = DockStyle.Fill
            Controls.Add(dgListing)
            Controls.Add(GBoxSearch)
            Controls.Add(pnButtons)
            CancelButton = btnExit
            ' The size of a list made without one (the host's and the parameters' pick lists); the module's listings set theirs in their designers.
            ClientSize = New System.Drawing.Size(848, 492)
        End Sub

        ''' <summary>Listbox: a pick list that returns the chosen row. Listing: a list whose context menu opens rows.</summary>
        Public Overridable Property Mode As Global.ICS_Enums.enumFormOpeningMode
            Get
                Return _eMode
            End Get
            Set(ByVal value As Global.ICS_Enums.enumFormOpeningMode)
                _eMode = value
                btnSelect.Visible = (value = Global.ICS_Enums.enumFormOpeningMode.Listbox)
                AcceptButton = If(btnSelect.Visible, btnSelect, Nothing)
            End Set
        End Property

        ''' <summary>Reads the SELECT configured for the form's Name and lists it.</summary>
        Public Overridable Sub Initialise()
            dgListing.CentralHandler = CentralHandler
            If dgListing.SQL_Statement = "" Then dgListing.SQL_Statement = ConfiguredSQL(CentralHandler, Name)
            ListData()
        End Sub

        ''' <summary>Lists the rows of the grid's SELECT that meet the query object's condition.</summary>
        Public Sub ListData()
            Dim sWhere As String = If(QueryObject Is Nothing, "", QueryObject.Generate_Where())
            Dim sSQL As String = "SELECT * FROM (" & dgListing.SQL_Statement & ") AS [Listing]"
            If sWhere.Trim <> "" Then sSQL &= " WHERE " & sWhere
            lstCondition.Items.Clear()
            If sWhere.Trim <> "" Then lstCondition.Items.Add(sWhere.Trim)
            dgListing.ShowTable(Database(CentralHandler).Query(sSQL, Parameters))
        End Sub

        ''' <summary>The only row of the SELECT that the list runs, without its condition, whose column iColumn equals sValue (ignoring case), or Nothing.</summary>
        Friend Function FindRow(ByVal chlHandler As Global.CentralHandlerLibrary.Handler, ByVal iColumn As Integer, ByVal sValue As String) As DataRow
            Dim drwFound As DataRow = Nothing
            Initialise()
            For Each drwRow As DataRow In Database(chlHandler).Query(dgListing.SQL_Statement, Parameters).Rows
                If String.Equals(drwRow(iColumn).ToString, sValue, StringComparison.OrdinalIgnoreCase) Then
                    If drwFound IsNot Nothing Then Return Nothing
                    drwFound = drwRow
                End If
            Next
            Return drwFound
        End Function

        Private Shared Function ConfiguredSQL(ByVal chlHandler As Global.CentralHandlerLibrary.Handler, ByVal sFormName As String) As String
            Dim dtbConfig As DataTable = Database(chlHandler).Query("SELECT SQL FROM ListConfig WHERE FormName = @p0", sFormName)
            If dtbConfig.Rows.Count = 0 Then Throw New InvalidOperationException("No listing is configured for " & sFormName & ".")
            Return CStr(dtbConfig.Rows(0)("SQL"))
        End Function

        Private Shared Function Database(ByVal chlHandler As Global.CentralHandlerLibrary.Handler) As Global.DBConnector.SQLServer
            Return CType(chlHandler.DatabaseObject, Global.DBConnector.SQLServer)
        End Function

        Private Sub SelectRow()
            If dgListing.CurrentRowIndex < 0 OrElse CType(dgListing.DataSource, DataTable).Rows.Count = 0 Then Return
            ID = CLng(dgListing(dgListing.CurrentRowIndex, 0))
            Code = dgListing(dgListing.CurrentRowIndex, 1).ToString
            Dim dtbRows As DataTable = CType(dgListing.DataSource, DataTable)
            Description = If(dtbRows.Columns.Count > 2, dgListing(dgListing.CurrentRowIndex, 2).ToString, "")
            DialogResult = DialogResult.OK
            If Not Modal Then Close()
        End Sub

        Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click
            SelectRow()
        End Sub

        Private Sub dgListing_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgListing.DoubleClick
            If _eMode = Global.ICS_Enums.enumFormOpeningMode.Listbox Then SelectRow()
        End Sub

        Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
            DialogResult = DialogResult.Cancel
            If Not Modal Then Close()
        End Sub

        Private Sub btnAdvSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdvSearch.Click
            ListData()
        End Sub
    End Class

End Namespace
