#Region " Where Clause Parameters "
'chkActive				-	Active
#End Region

#Region " Print Paramenters "
'chkActive				-	Active
#End Region

Imports System.Windows.Forms

''' <summary>
''' Lists user groups in a grid, either as a pick list or as a full listing, on top of the
''' AdvancedSearch.Listing base form. Setting Mode names and titles the form, and in listing mode it
''' also adds Edit and View entries to the grid's context menu. Loading the form runs Initialise,
''' which hands the base form this instance as its query object, so the Active checkbox's condition
''' is supplied through Generate_Where. Ticking or clearing the checkbox reloads the data once the
''' form is visible. Edit and View read the ID in column 0 of the selected row and pass it to the
''' user group form registered under the matching menu key.
''' </summary>
Public Class frmUserGroup_ListBox
    Inherits AdvancedSearch.Listing
    Implements LANTAVIAGrid.iQueryGeneration

    ''' <summary>
    ''' The base mode is stored before the name and caption change; any mode other than these two
    ''' leaves the name and text as they were.
    ''' </summary>
    Public Overrides Property Mode() As LANTAVIA_Enums.enumFormOpeningMode
        Get
            Return MyBase.Mode
        End Get
        Set(ByVal Value As LANTAVIA_Enums.enumFormOpeningMode)
            MyBase.Mode = Value

            If Value = LANTAVIA_Enums.enumFormOpeningMode.enmLoads_As_ListBox Then
                Me.Name = "frmUserGroupListbox"
                Me.Text = "User Group"
            End If

            If Value = LANTAVIA_Enums.enumFormOpeningMode.enmLoads_As_Listing Then
                Me.Name = "frmUserGroupListing"
                Me.Text = "User Group - Listing"

                ' Only listing mode gets the Edit and View menu entries; pick-list mode has none.
                Call InitialiseContextMenu()
            End If
        End Set
    End Property

#Region " Context Menu "
    '**************************************
    ' Purpose   :   Initialise context menu
    ' Inputs    :
    ' Returns   :
    ' Notes     :
    '**************************************
    Private Sub InitialiseContextMenu()
        Try

            With dgListing
                ' Each entry pairs a caption and menu name with a menu key and a click handler;
                ' the same key is later used to look up the form to open.
                .AddNewMenu("Edit", "mnuEdit", "mnuusergroup_edit", True, New System.EventHandler(AddressOf Me.mEdit_Click))
                .AddNewMenu("View", "mnuView", "mnuusergroup_View", True, New System.EventHandler(AddressOf Me.mView_Click))

            End With

        Catch ex As Exception
            Call gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub
    '**************************************
    ' Purpose   :   Handle Edit Context Menu
    ' Inputs    :
    ' Returns   :
    ' Notes     :
    '**************************************
    Private Sub mEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            With dgListing
                ' A negative index means no row is selected, so nothing opens.
                If .CurrentRowIndex < 0 Then Exit Sub
                If Not IsDBNull(.Item(.CurrentRowIndex, 0)) Then
                    ' Val turns the cell into a number, and text that is not numeric becomes 0, so
                    ' only IDs of 1 or more pass. For example, a cell of "12" opens record 12,
                    ' while a cell of "abc" opens nothing.
                    If Val(.Item(.CurrentRowIndex, 0)) >= 1 Then
                        Dim TheRecord As TB_UserGroup
                        TheRecord = New TB_UserGroup
                        TheRecord.ID = Val(dgListing.Item(dgListing.CurrentRowIndex, 0))

                        ' The form comes from the application's menu lookup by key, and if the
                        ' lookup returns Nothing the click does nothing.
                        Dim MenuForm As frmUserGroup = CType(gchlHandler.ApplicationObject.GetMenuForm("mnuusergroup_edit", False), frmUserGroup)
                        With MenuForm
                            If Not IsNothing(MenuForm) Then
                                ' The record passed on carries only the ID taken from the selected
                                ' row.
                                .UserGroup = TheRecord
                                .Show()

                            End If
                        End With

                    End If

                End If
            End With

        Catch ex As Exception
            Call gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
    '**************************************
    ' Purpose   :   Handle View Context Menu
    ' Inputs    :
    ' Returns   :
    ' Notes     :
    '**************************************
    Private Sub mView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            With dgListing
                If .CurrentRowIndex < 0 Then Exit Sub
                If Not IsDBNull(.Item(.CurrentRowIndex, 0)) Then
                    If Val(.Item(.CurrentRowIndex, 0)) >= 1 Then
                        Dim TheRecord As TB_UserGroup
                        TheRecord = New TB_UserGroup
                        TheRecord.ID = Val(dgListing.Item(dgListing.CurrentRowIndex, 0))

                        ' This follows the same steps as Edit but looks the form up under the view
                        ' key.
                        Dim MenuForm As frmUserGroup = CType(gchlHandler.ApplicationObject.GetMenuForm("mnuusergroup_view", False), frmUserGroup)
                        With MenuForm
                            If Not IsNothing(MenuForm) Then
                                .UserGroup = TheRecord
                                .Show()

                            End If
                        End With
                    End If

                End If
            End With

        Catch ex As Exception
            Call gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub
#End Region

    Private Sub frmUserGroup_ListBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Call Initialise()

        Catch ex As Exception
            Call gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Overrides Sub Initialise()
        Try
            ' These three must be set before MyBase.Initialise runs, so the base form sees the
            ' query source, the error handler and the printer when it sets itself up.
            Me.QueryObject = Me
            Me.CentralHandler = gchlHandler
            Me.PrintObject = New AdvancedSearch.clsPrintingClass
            MyBase.Initialise()

        Catch ex As Exception
            Call gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)

        End Try
    End Sub

    Private Sub chkActive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActive.CheckedChanged
        Try
            ' The Visible check stops checkbox changes made before the form is shown from loading
            ' data early.
            If Me.Visible Then Call Me.ListData()

        Catch ex As Exception
            Call gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)

        End Try
    End Sub

    Public Function Generate_Where() As String Implements LANTAVIAGrid.iQueryGeneration.Generate_Where
        Dim lsSQL As String = ""
        Try
            If chkActive.Checked Then
                ' This is a bare condition with no WHERE keyword, built by appending YesNoType.Yes
                ' to the column test; an unchecked box adds no condition and returns the empty
                ' string.
                lsSQL = " Active = " & YesNoType.Yes
            End If


        Catch ex As Exception
            Call gchlHandler.Err_Handler(Reflection.MethodBase.GetCurrentMethod().Name, ex, MsgBoxStyle.Critical)

        End Try
        ' If an error occurs, it is reported and the clause built so far is still returned.
        Return lsSQL
    End Function

End Class
