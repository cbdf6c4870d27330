Option Strict On
Option Explicit On
Imports CentralHandlerLibrary
Imports ICS_Enums
Imports DBStructure.clsCommonFunctions
Public Class frmChangeAuthorisation
    Private Sub frmChangeAuthorisation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Set the relevant names
            txtUserName.Text = gchlHandler.UserName
            txtOldPassword.Text = clsUser.GetUserAuthorisation(gchlHandler.UserID)

            'Set the form to Disable the Username and old Password textbox
            'Incase the user tries to be funny
            ChangeReadonlyTextbox(txtUserName, True, gtypConnection)
            ChangeReadonlyTextbox(txtOldPassword, True, gtypConnection)

        Catch myex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, myex, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            'Validation of the NewPassword Field is required to be different from blank
            If ValidateStdText(txtNewPassword, lblNewPassword.Text, eValStdText.NotBlank, gtypConnection) = False Then
                Exit Sub
            End If
            'Save the password
            If clsUser.UpdateAuthorisation(gchlHandler.UserID, txtNewPassword.Text) = True Then
                'Close the form when saved
                Me.Close()
            End If
        Catch myex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, myex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            'Close the form
            Me.Close()
        Catch myex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, myex, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
