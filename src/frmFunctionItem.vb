' Dialog for entering, editing or viewing one function record held in a cls_Function. The caller
' sets Mode, WebMode and FunctionClass before showing it. Load reads WebMode to fill the type
' combo and then copies the class into the controls, so WebMode must be set first. Save validates
' the controls, writes them back into that same class object and closes with DialogResult.OK. Exit
' closes with Cancel and writes nothing.
Imports LANTAVIA_Enums.Utilities
Imports LANTAVIA_Enums
Imports CommonLibrary
Imports System.Reflection

Public Class frmFunctionItem

    'Opening mode of the form
    Private _eMode As enumFormOpeningMode

    ''' <summary>
    ''' Starts as a new instance, so Load finds it Nothing only when a caller assigns Nothing
    ''' through FunctionClass; saving fills this object in place for the caller to read after OK.
    ''' </summary>
    Private _typFunction As New cls_Function
    Private _bWebMode As Boolean

#Region "Properties"

    Public Property Mode() As enumFormOpeningMode
        Get
            Return _eMode
        End Get
        Set(value As enumFormOpeningMode)
            _eMode = value

            ' Each mode renames and retitles the form, but only View changes the controls, and no
            ' branch makes them editable again if Mode is changed later.
            Select Case value
                Case enumFormOpeningMode.Entry
                    Me.Name = "frmFunctionItem_Entry"
                    Me.Text = "Function - Entry"
                Case enumFormOpeningMode.Edit
                    Me.Name = "frmFunctionItem_Edit"
                    Me.Text = "Function - Edit"
                Case enumFormOpeningMode.View
                    Me.Name = "frmFunction_View"
                    Me.Text = "Function - View"

                    ChangeReadonly(True)
            End Select
        End Set
    End Property

    Public Property FunctionClass() As cls_Function
        Get
            Return _typFunction
        End Get
        Set(value As cls_Function)
            _typFunction = value
        End Set
    End Property

    Public Property WebMode() As Boolean
        Get
            Return _bWebMode
        End Get
        Set(value As Boolean)
            _bWebMode = value
        End Set
    End Property
#End Region

    Private Class ComboItem
        Public Code As Integer

        Public Description As String = ""

        Public Sub New(ByVal iCode As Integer, ByVal sDescription As String)
            Code = iCode
            Description = sDescription
        End Sub

    End Class

    Private Sub frmFunctionItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Populate combo 
            PopulateCombo()

            'Class should be passed across
            If _typFunction IsNot Nothing Then
                LoadClassToForm()
            Else
                ' With no class to show, the notes start with the Windows user name and a dash,
                ' ready for a release note.
                Me.txtNotes.Text = Environment.UserName & " - "
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub PopulateCombo()
        Try
            Dim alTypes As New ArrayList
            ' Values are strings because LoadClassToForm selects by CInt(Type).ToString; a stored
            ' type of 21 becomes "21" and selects Web Security Flag.
            If _bWebMode Then
                alTypes.Add(New LANTAVIAGrid.ComboItem("20", "Web Menu"))
                alTypes.Add(New LANTAVIAGrid.ComboItem("21", "Web Security Flag"))
            Else
                alTypes.Add(New LANTAVIAGrid.ComboItem("2", "Menu Function"))
            End If


            Me.cmbType.DataSource = alTypes
            ' Data binding looks these names up on each item, so they must match members of
            ' LANTAVIAGrid.ComboItem.
            Me.cmbType.DisplayMember = "DisplayValue"
            Me.cmbType.ValueMember = "Value"
            Me.cmbType.Refresh()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub LoadClassToForm()
        Try
            Me.txtName.Text = _typFunction.Code
            Me.txtTitle.Text = _typFunction.Description

            ' Selecting the first item gives the combo a value outside web mode, where the stored
            ' Type is not read at all.
            Me.cmbType.SelectedIndex = 0

            If _bWebMode Then
                Me.cmbType.SelectedValue = CInt(_typFunction.Type).ToString
            End If

            ' The label's Tag carries the date format that FormatDate applies to the stored
            ' timestamp.
            Me.lblLastUpdatedDate.Text = gmlpProcessor.FormatDate(_typFunction.LastUpdated, CType(lblLastUpdatedDate.Tag, String))

            Me.txtNotes.Text = _typFunction.Notes

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Changes the form readonly settings
    ''' </summary>
    Private Sub ChangeReadonly(ByVal bMakeReadonly As Boolean)
        Try
            gcmlCommonFunction.ChangeReadonlyForm(Me, bMakeReadonly)


            'Sets the readonly for the combos and their asociated hidden text boxes
            gcmlCommonFunction.ChangeReadonlyComboBox(Me.cmbType, Me.txtType, bMakeReadonly)

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click
        Try
            ' A failed validation returns False and leaves the dialog open so the field can be
            ' corrected.
            If SaveFormToClass() Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Function SaveFormToClass() As Boolean

        Try

            If Me.txtName.Text.Trim = "" Then
                gchlHandler.MLMsg_Handler("stdEmptyInvalid", MsgBoxStyle.Exclamation, Me.lblName.Text)
                Return False
            End If

            If Me.txtTitle.Text.Trim = "" Then
                gchlHandler.MLMsg_Handler("stdEmptyInvalid", MsgBoxStyle.Exclamation, Me.lblTitle.Text)
                Return False
            End If

            ' A release note is required only for new entries; in Edit mode the notes may be blank
            ' and are saved as they are.
            If Me.txtNotes.Text.Trim = "" And Me._eMode = enumFormOpeningMode.Entry Then
                MessageBox.Show("You now need to add a release note for all new security functions")
                Me.txtNotes.Focus()
                Return False
            End If


            ' All checks run before any field is written, so a rejected save leaves FunctionClass
            ' unchanged. A new entry opened with no class gets one here.
            If Me._typFunction Is Nothing Then Me._typFunction = New cls_Function
            Me._typFunction.Code = Me.txtName.Text
            Me._typFunction.Description = Me.txtTitle.Text

            ' SelectedValue is the item's value string, such as "20", converted to the enum;
            ' outside web mode the single entry always gives 2.
            Me._typFunction.Type = CType(Me.cmbType.SelectedValue, enumFunctionType)


            'Fill in the details for the last edit being carried out
            Me._typFunction.UserID = gchlHandler.UserID
            ' UserID and LastUpdated are stamped at save time on the local clock, replacing
            ' whatever the class held.
            Me._typFunction.LastUpdated = Now

            Me._typFunction.Notes = Me.txtNotes.Text
            Return True

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            ' Cancel closes without calling SaveFormToClass, so FunctionClass keeps the values it
            ' had when the form opened.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
