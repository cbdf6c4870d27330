' Function listing form built on AdvancedSearch.Listing. The Mode setter renames the form and its
' caption for list-box use. Loading the form runs Initialise, which sets the global handler and a
' printing object.
Imports BrataTec.Mod_Common
Imports BrataTec.Common
Imports System.Reflection
Imports ICS_Enums

Public Class frmFunctionListing
    Inherits AdvancedSearch.Listing
    Public Overrides Property Mode() As ICS_Enums.enumFormOpeningMode
        Get
            Return MyBase.Mode
        End Get
        Set(ByVal value As ICS_Enums.enumFormOpeningMode)
            MyBase.Mode = value
            If value = enumFormOpeningMode.LISTBOX Then
                Me.Name = "frmFunctionListbox"
                Me.Text = "Function"
            Else
                Me.Name = "frmFunctionListing"
                Me.Text = "Function - Listing"
            End If
        End Set
    End Property


    Private Sub frmFunctionListing_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Initialise()
        Catch ex As Exception
            gchlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' CentralHandler and PrintObject are assigned before MyBase.Initialise runs, so both are
    ''' already set when the base setup starts.
    ''' </summary>
    Public Overrides Sub Initialise()
        Try
            CentralHandler = gchlHandler
            PrintObject = New AdvancedSearch.clsPrintingClass
            MyBase.Initialise()
        Catch ex As Exception
            gchlHandler.Err_Handler(MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

End Class
