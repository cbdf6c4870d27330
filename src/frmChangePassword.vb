' Lets a user change their own password. Setting UserID loads that user's record into _typUser,
' and Load shows its username. Save checks the old password, matches the new one against its
' confirmation, and writes it to the User table. UserID must be set before the form is shown,
' because Load and both password steps read the loaded record. Errors are reported through
' gchlHandler rather than rethrown.
Option Explicit On
Option Strict On

Public Class frmChangePassword
    Private _lUserID As Long
    ''' <summary>
    ''' Filled by LoadUserDetail in the UserID setter; the old-password check and the UPDATE both
    ''' read it.
    ''' </summary>
    Private _typUser As New cls_User


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property UserID() As Long
        Get
            Return _lUserID
        End Get
        Set(ByVal Value As Long)
            Dim typSearch_Option As cls_SearchUser_OptionTypes

            _lUserID = Value

            ' Searches by ID with ActiveOnly off, so an inactive user's record still loads.
            typSearch_Option = New cls_SearchUser_OptionTypes
            typSearch_Option.ActiveOnly = False
            typSearch_Option.SearchKey = CStr(Value)
            typSearch_Option.SearchType = SearchUser_Types.ID
            Call clsUser.LoadUserDetail(_typUser, typSearch_Option)
        End Set
    End Property

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try

            ' False covers both a failed check, which has already shown its own message, and a
            ' failed save; in either case the form stays open.
            If SaveChangePassword() = True Then
                gchlHandler.MLMsg_Handler("frmChangePassword_1", vbInformation)
                Me.Close()
            End If
        Catch ex As Exception
            Call gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Function SaveChangePassword() As Boolean
        Try

            Dim strNewPswd As String
            Dim strOldPswd As String

            strOldPswd = txtOldPassword.Text

            ' The typed old password is built the same way as the stored one: the lowercased
            ' username, the separator, then the text, passed through Encrypt. The username's case
            ' therefore does not affect the match.
            strOldPswd = _typUser.Username.ToLower & "ý" & strOldPswd

            Call gcmlEncryption.Encrypt(strOldPswd)

            If strOldPswd <> _typUser.Password Then
                gchlHandler.MLMsg_Handler("frmChangePassword_2", vbExclamation)
                ' Leaving here returns the Boolean default, False.
                Exit Function
            End If

            ' The comparison is exact, so case and spaces must match; an empty new password passes
            ' if the confirmation is also empty.
            If txtNewPassword.Text <> txtConfirmPassword.Text Then
                gchlHandler.MLMsg_Handler("frmChangePassword_3", vbExclamation)
                Exit Function
            End If

            strNewPswd = txtNewPassword.Text

            strNewPswd = _typUser.Username.ToLower & "ý" & strNewPswd

            Call gcmlEncryption.Encrypt(strNewPswd)

            ' Set before UpdatePassword because the UPDATE statement reads _typUser.Password.
            _typUser.Password = strNewPswd

            SaveChangePassword = UpdatePassword()
            ' Not saved: the stored password is still the old one, which a retry is checked against.
            If Not SaveChangePassword Then _typUser.Password = strOldPswd

        Catch ex As Exception
            Call gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Function

    Private Function UpdatePassword() As Boolean
        Dim strSQL As String

        Try

            ' Only Password and the server's current time are written, on the row matching the
            ' loaded user's ID.
            strSQL = " UPDATE [User] "
            strSQL = strSQL & "    SET [Password] = " & gdbcConnector.Str2SQL(_typUser.Password)
            strSQL = strSQL & "      , [LastUpdatedDateTime] = getdate() "
            strSQL = strSQL & " WHERE [ID] = " & _typUser.ID

            UpdatePassword = gdbcConnector.ExecSQL(strSQL)

            ' The connector's exception is reported here, so the caller shows no further message.
            If UpdatePassword = False Then
                Call gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, vbCritical)
            End If

        Catch ex As Exception
            Call gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Function

    Private Sub frmChangePassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            txtUserName.Text = _typUser.Username

        Catch ex As Exception
            Call gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try

            ' Closes without saving anything.
            Me.Close()

        Catch ex As Exception
            Call gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
End Class
