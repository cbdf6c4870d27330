' Lists function groups in one of two variants, general or web, and as either a selection screen
' or a maintenance listing. Setting Mode renames the form and its caption from the web flag, and
' in maintenance mode adds Edit and View menus to the grid. Those menus read the ID from the first
' column of the current row, fetch the matching detail form by its menu key, give it that ID and
' show it. On load, Initialise registers this form as the grid's query object, so the grid gets
' its filter from Generate_Where. Set IsWebGroup before Mode, because Mode reads the flag once to
' build the names and menu keys.
Partial Public Class frmFunctionGroup_ListBox
    Implements ICSGrid.iQueryGeneration
    ''' <summary>
    ''' The Mode setter and both menu handlers read this field. Changing it after Mode is set leaves
    ''' the old form name and menus but sends later clicks to keys built from the new value.
    ''' </summary>
    Public _bIsWebGroup As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Overrides Property Mode() As ICS_Enums.enumFormOpeningMode
        Get
            Return MyBase.Mode
        End Get
        Set(ByVal Value As ICS_Enums.enumFormOpeningMode)
            ' There are two prefixes: one with a trailing space for the caption and one without
            ' for the form name. For a web group in selection mode the Name becomes
            ' "frmWebFunctionGroupListbox" and the Text becomes "Web Function Group".
            Dim _sFunctionText, _sFunctionNameText As String
            MyBase.Mode = Value
            _sFunctionText = ""
            _sFunctionNameText = ""
            If _bIsWebGroup Then
                _sFunctionNameText = "Web "
                _sFunctionText = "Web"
            End If
            If Value = ICS_Enums.enumFormOpeningMode.SELECTION_SCREEN Then
                Me.Name = "frm" & _sFunctionText & "FunctionGroupListbox"
                Me.Text = _sFunctionNameText & "Function Group"
            ElseIf Value = ICS_Enums.enumFormOpeningMode.MAINTENANCE_SCREEN Then
                Me.Name = "frm" & _sFunctionText & "FunctionGroupListing"
                Me.Text = _sFunctionNameText & "Function Group - Listing"
                ' Only the maintenance listing gets the Edit and View menus.
                InitialiseContextMenu()
            End If
        End Set
    End Property
    Public Property IsWebGroup() As Boolean
        Get
            Return _bIsWebGroup
        End Get
        Set(ByVal Value As Boolean)
            _bIsWebGroup = Value
        End Set
    End Property

    Private Sub InitialiseContextMenu()
        Dim _sFunctionText As String
        Try


            _sFunctionText = ""
            If _bIsWebGroup Then
                _sFunctionText = "web"
            End If
            ' The lowercase "web" makes keys such as "mnuwebfunctiongroup_edit", which is the same
            ' key mEdit_Click passes to GetMenuForm.
            dgListing.AddNewMenu("Edit", "mnuEdit", "mnu" & _sFunctionText & "functiongroup_edit", True, New EventHandler(AddressOf mEdit_Click))
            dgListing.AddNewMenu("View", "mnuView", "mnu" & _sFunctionText & "functiongroup_View", True, New EventHandler(AddressOf mView_Click))

        Catch excep As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, excep, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub mEdit_Click(sender As Object, e As EventArgs)
        Try
            Dim _sFunctionText As String = ""
            If _bIsWebGroup Then
                _sFunctionText = "web"
            End If
            With dgListing

                ' Nothing opens when no row is selected, the ID cell is null, or the ID is below
                ' 1. Val gives 0 for text that is not a number, so such text also stops here.
                If Not .CurrentRowIndex >= 0 Then Exit Sub
                If IsDBNull(.Item(.CurrentRowIndex, 0)) Then Exit Sub
                If Val(.Item(.CurrentRowIndex, 0)) < 1 Then Exit Sub
                Dim typFunctionGroup As New Mod_FunctionGroup.TB_FunctionGroup

                typFunctionGroup.ID = Val(.Item(.CurrentRowIndex, 0))
                ' If no form comes back for this key, the handler does nothing more.
                Dim frm As frmFunctionGroup = gchlHandler.ApplicationObject.GetMenuForm("mnu" & _sFunctionText & "functiongroup_edit", False)

                If Not IsNothing(frm) Then
                    With frm
                        .FunctionGroup = typFunctionGroup
                        .Show()
                    End With

                End If
            End With
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' This handler matches mEdit_Click except for the menu key it uses to fetch the detail form.
    ''' </summary>
    Private Sub mView_Click(sender As Object, e As EventArgs)
        Try
            Dim _sFunctionText As String = ""
            If _bIsWebGroup Then
                _sFunctionText = "web"
            End If
            With dgListing

                If Not .CurrentRowIndex >= 0 Then Exit Sub
                If IsDBNull(.Item(.CurrentRowIndex, 0)) Then Exit Sub
                If Val(.Item(.CurrentRowIndex, 0)) < 1 Then Exit Sub
                Dim typFunctionGroup As New Mod_FunctionGroup.TB_FunctionGroup

                typFunctionGroup.ID = Val(.Item(.CurrentRowIndex, 0))
                Dim frm As frmFunctionGroup = gchlHandler.ApplicationObject.GetMenuForm("mnu" & _sFunctionText & "functiongroup_view", False)

                If Not IsNothing(frm) Then
                    With frm
                        .FunctionGroup = typFunctionGroup
                        .Show()
                    End With

                End If
            End With
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub frmFunctionGroup_ListBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Initialise()
        Catch excep As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, excep, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Overrides Sub Initialise()
        Try
            ' These must be assigned before the base Initialise runs, so that the base grid can
            ' call Generate_Where, use the handler and print.
            MyBase.QueryObject = Me
            MyBase.CentralHandler = gchlHandler
            MyBase.PrintObject = New AdvancedSearch.clsPrintingClass
            MyBase.Initialise()
        Catch excep As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, excep, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub chkActive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActive.CheckedChanged

        Try

            ' The list is not reloaded while the form is hidden, for example when Checked changes
            ' before the form is shown.
            If Me.Visible Then
                Call ListData()
            End If
        Catch excep As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, excep, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Function Generate_Where() As String Implements ICSGrid.iQueryGeneration.Generate_Where
        Dim Sql As String = String.Empty
        Try
            ' Returns a condition without the WHERE keyword, such as " Active = " followed by the
            ' Yes value. When the box is unchecked it returns an empty string, which means no
            ' filter. If an error occurs, whatever was built so far is still returned.
            If chkActive.Checked Then
                Sql = " Active = " & YesNoType.Yes
            End If

        Catch excep As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, excep, MsgBoxStyle.Critical)
        End Try
        Return Sql

    End Function

End Class
