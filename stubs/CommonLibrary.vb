' Stand-in for the outside library CommonLibrary: form helpers (read-only forms and fields, Enter to
' the next field), a deterministic, reversible text encryption, and HandlerBase's parameter search.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms

Namespace Global.CommonLibrary

    Public Class CommonFunctions

        ''' <summary>Makes every input of the form read-only (or editable again); buttons other than Exit, Clear and Cancel are disabled.</summary>
        Public Sub ChangeReadonlyForm(ByVal frmForm As Form, ByVal bReadonly As Boolean)
            ChangeReadonlyControls(frmForm.Controls, bReadonly)
        End Sub

        Private Sub ChangeReadonlyControls(ByVal colControls As Control.ControlCollection, ByVal bReadonly As Boolean)
            For Each ctlControl As Control In colControls
                If TypeOf ctlControl Is TextBox Then
                    CType(ctlControl, TextBox).ReadOnly = bReadonly
                ElseIf TypeOf ctlControl Is Button Then
                    If Not (ctlControl.Name.Contains("Exit") OrElse ctlControl.Name.Contains("Clear") OrElse ctlControl.Name.Contains("Cancel")) Then ctlControl.Enabled = Not bReadonly
                ElseIf TypeOf ctlControl Is CheckBox OrElse TypeOf ctlControl Is ComboBox OrElse TypeOf ctlControl Is RadioButton Then
                    ctlControl.Enabled = Not bReadonly
                End If
                ChangeReadonlyControls(ctlControl.Controls, bReadonly)
            Next
        End Sub

        Public Sub ChangeReadonlyTextbox(ByVal txtBox As TextBox, ByVal bReadonly As Boolean)
            txtBox.ReadOnly = bReadonly
        End Sub

        ''' <summary>Read-only: the combo is hidden and the text box beside it shows its current text instead, also after the combo is filled or changed.</summary>
        Public Sub ChangeReadonlyComboBox(ByVal cmbBox As ComboBox, ByVal txtHidden As TextBox, ByVal bReadonly As Boolean)
            ' The selected item's text: Mono's combo takes a new DisplayMember into its Text without raising TextChanged.
            Dim ehdShowText As EventHandler = Sub() txtHidden.Text = If(cmbBox.SelectedItem Is Nothing, cmbBox.Text, cmbBox.GetItemText(cmbBox.SelectedItem))
            ehdShowText(cmbBox, EventArgs.Empty)
            AddHandler cmbBox.TextChanged, ehdShowText
            AddHandler cmbBox.DisplayMemberChanged, ehdShowText
            txtHidden.Location = cmbBox.Location
            txtHidden.ReadOnly = True
            txtHidden.Visible = bReadonly
            cmbBox.Visible = Not bReadonly
        End Sub

        ''' <summary>Enter moves the focus to the next field of the form.</summary>
        Public Sub GotoNextField(ByVal e As KeyEventArgs, ByVal sender As Object, ByVal frmForm As Form)
            If e.KeyCode = Keys.Enter Then
                frmForm.SelectNextControl(CType(sender, Control), True, True, True, True)
                e.Handled = True
            End If
        End Sub

    End Class

    ''' <summary>Encrypts text in place (AES with a key made from the key name), giving Base64 text; the same text always gives the same result.</summary>
    Public Class Encryption
        Private ReadOnly _abKey As Byte()
        Private ReadOnly _abIV As Byte()
        Private _sErrorMessage As String = ""

        Public Sub New(ByVal sKeyName As String)
            Using shaKey As SHA256 = SHA256.Create()
                Dim abHash As Byte() = shaKey.ComputeHash(Encoding.UTF8.GetBytes(sKeyName))
                _abKey = abHash
                _abIV = New Byte(15) {}
                Array.Copy(shaKey.ComputeHash(abHash), _abIV, 16)
            End Using
        End Sub

        Public Function Encrypt(ByRef sText As String) As Boolean
            Try
                Using aesCipher As Aes = Aes.Create()
                    Dim abPlain As Byte() = Encoding.UTF8.GetBytes(sText)
                    sText = Convert.ToBase64String(aesCipher.CreateEncryptor(_abKey, _abIV).TransformFinalBlock(abPlain, 0, abPlain.Length))
                End Using
                Return True
            Catch ex As Exception
                _sErrorMessage = ex.Message
                Return False
            End Try
        End Function

        Public Function Decrypt(ByRef sText As String) As Boolean
            Try
                Using aesCipher As Aes = Aes.Create()
                    Dim abCipher As Byte() = Convert.FromBase64String(sText)
                    sText = Encoding.UTF8.GetString(aesCipher.CreateDecryptor(_abKey, _abIV).TransformFinalBlock(abCipher, 0, abCipher.Length))
                End Using
                Return True
            Catch ex As Exception
                _sErrorMessage = ex.Message
                Return False
            End Try
        End Function

        Public ReadOnly Property GetErrorMessage As String
            Get
                Return _sErrorMessage
            End Get
        End Property
    End Class

    Public Class HandlerBase
        ''' <summary>Searches parameters of the media kind.</summary>
        Public Const Search_Media As Global.ManageParameters.SearchParam_Types = Global.ManageParameters.SearchParam_Types.Media
    End Class

End Namespace
