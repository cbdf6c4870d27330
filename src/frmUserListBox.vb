' A user list form that runs in one of two modes: a picker list box, or a full listing with Edit
' and View context menu items. The Mode setter picks the form Name and caption for each mode, and
' only Listing mode adds the menu. The form passes itself to the grid as its query object.
' Generate_Where then builds the filter from the Active checkbox and any caller-supplied
' condition. It can also widen the grid's SQL joins. Edit and View read ID and Username from the
' selected grid row and hand them to a menu form.
Imports CommonLibrary
Imports ICS_Enums
Imports ICSGrid
Imports DBConnector
Imports DBStructure
Imports System.DBNull
Imports Multilingual
Imports AdvancedTextBox
Imports AdvancedSearch

Public Class frmUserListBox
    Implements ICSGrid.iQueryGeneration


    ''' <summary>
    ''' Set through ListboxModeGridConfigOverride, and read only when Mode is set, so it must be
    ''' assigned before Mode.
    ''' </summary>
    Private _sListboxModeGridConfigOverride As String
    ''' <summary>
    ''' Extra condition ANDed into the filter on every Generate_Where call.
    ''' </summary>
    Private _sAppendToWhereClause As String

    Public Overrides Property Mode() As enumFormOpeningMode
        Get
            Return MyBase.Mode
        End Get
        Set(ByVal Value As enumFormOpeningMode)
            MyBase.Mode = Value
            ' In Listbox mode an empty override gives the name "frmUserListbox", and any other
            ' value is used as the Name unchanged.
            If Value = enumFormOpeningMode.Listbox Then
                If _sListboxModeGridConfigOverride = "" Then
                    Name = "frmUserListbox"
                Else
                    Name = _sListboxModeGridConfigOverride
                End If
                Me.Text = "User"
            End If

            If Value = enumFormOpeningMode.Listing Then
                Name = "frmUserListing"
                Me.Text = "User - Listing"
                ' Only Listing mode gets the context menu, and each assignment of Listing adds the
                ' items again.
                InitialiseContextMenu()
            End If

        End Set
    End Property

    Public WriteOnly Property ListboxModeGridConfigOverride() As String
        Set(ByVal value As String)
            _sListboxModeGridConfigOverride = value
        End Set
    End Property

    Public WriteOnly Property AppendToWhereClause() As String
        Set(ByVal value As String)
            _sAppendToWhereClause = value
        End Set
    End Property

    Private Sub InitialiseContextMenu()
        Try

            dgListing.AddNewMenu("Edit", "mnuEdit", "mnuedituser", True, _
            New EventHandler(AddressOf mEdit_Click))

            dgListing.AddNewMenu("View", "mnuView", "mnuviewuser", True, _
            New EventHandler(AddressOf mView_Click))


        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub mEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            With dgListing
                ' A selected row with a non-blank column 0 is needed, otherwise nothing opens.
                If .CurrentRowIndex < 0 Then Exit Sub
                If IsDBNull(.Item(.CurrentRowIndex, 0)) Then Exit Sub
                If Trim$(.Item(.CurrentRowIndex, 0)).Length < 1 Then Exit Sub

                Dim clsUser As New cls_User

                ' Column 0 holds the user ID and column 1 the username, so the grid's column order
                ' must keep this layout.
                clsUser.ID = .Item(.CurrentRowIndex, 0)
                clsUser.Username = .Item(.CurrentRowIndex, 1)

                Dim frm As frmUser = CType(gchlHandler.ApplicationObject.GetMenuForm("mnuedituser", False), frmUser)

                ' When GetMenuForm returns Nothing, the click does nothing.
                If Not IsNothing(frm) Then
                    With frm

                        .User = clsUser

                        .Show()
                    End With
                End If
            End With

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub mView_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            With dgListing
                If .CurrentRowIndex < 0 Then Exit Sub
                ' Same row checks as Edit, so an empty or unselected grid is ignored.
                If IsDBNull(.Item(.CurrentRowIndex, 0)) Then Exit Sub
                If Trim$(.Item(.CurrentRowIndex, 0)).Length < 1 Then Exit Sub

                Dim clsUser As New cls_User

                clsUser.ID = .Item(.CurrentRowIndex, 0)
                clsUser.Username = .Item(.CurrentRowIndex, 1)

                Dim frm As frmUser = CType(gchlHandler.ApplicationObject.GetMenuForm("mnuviewuser", False), frmUser)

                If Not IsNothing(frm) Then
                    With frm

                        .User = clsUser

                        .Show()
                    End With
                End If

            End With


        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub frmUserListBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Initialise()

            ' When the module check for 12 is False, the PDAUserCode column is hidden after the
            ' grid is set up.
            If (clsModulesInstalled.IsModuleInst(12, gtypConnection, False) = False) Then
                clsCommonFunctions.HideColumn(dgListing, "PDAUserCode", gtypConnection, "Name")
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Overrides Sub Initialise()
        Try

            ' These are assigned before MyBase.Initialise so the base setup sees this form as the
            ' query object and the handlers.
            QueryObject = Me
            CentralHandler = gchlHandler
            PrintObject = New clsPrintingClass

            Call MyBase.Initialise()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub chkActive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActive.CheckedChanged
        Try
            ' Skips the reload while the form is still hidden, so toggling the box during setup
            ' runs no query.
            If Visible = True Then
                Call ListData()
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Function Generate_Where() As String Implements ICSGrid.iQueryGeneration.Generate_Where
        Dim strSearch As String = ""

        Try

            ' Every INNER JOIN in the grid's SQL becomes a LEFT JOIN. This changes the grid's
            ' stored statement as a side effect, and repeat calls find nothing left to replace.
            If gchlHandler.SecurityObject.Permission("ShowAllUsers") = True Then
                'alter sql so that itncludes users without groups
                Dim strSql As String = dgListing.SQL_Statement
                strSql = strSql.Replace("INNER JOIN", "LEFT JOIN")

                dgListing.SQL_Statement = strSql
            End If

            If chkActive.Checked Then
                strSearch = " Active = " & YesNoType.Yes
            End If

            If _sAppendToWhereClause <> "" Then
                ' Checkbox clear with an appended "X = 1" gives "X = 1"; checked gives " Active =
                ' " plus YesNoType.Yes, then " AND X = 1".
                If strSearch <> "" Then strSearch += " AND "
                strSearch += _sAppendToWhereClause
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

        ' On an exception the clause built so far is returned, possibly empty, which applies no
        ' filter.
        Return strSearch
    End Function

End Class
