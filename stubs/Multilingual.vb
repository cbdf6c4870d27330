' Stand-in for the outside library Multilingual: message texts, form captions and date formats
' in the current language, read from the stand-ins' tables Message and Caption (stubs/StandIns.sql).
Imports System.Windows.Forms

Namespace Global.Multilingual

    Public Class Processor
        Private ReadOnly _chlHandler As Global.CentralHandlerLibrary.Handler

        Public Sub New(ByVal chlHandler As Global.CentralHandlerLibrary.Handler)
            _chlHandler = chlHandler
        End Sub

        ''' <summary>Formats a date; a format key that names a time ("..Time") shows the time too. No date gives "".</summary>
        Public Function FormatDate(ByVal dDate As Date, ByVal sFormatKey As String) As String
            If dDate = Date.MinValue Then Return ""
            If If(sFormatKey, "").ToUpper.Contains("TIME") Then Return dDate.ToString("dd/MM/yyyy HH:mm:ss")
            Return dDate.ToString("dd/MM/yyyy")
        End Function

        ''' <summary>Sets the captions that the Caption table holds for this form in the current language.</summary>
        Public Sub ChangeLanguage(ByVal frmForm As Form)
            For Each drwCaption As DataRow In Database.Query("SELECT ControlName, Caption FROM Caption WHERE FormName = @p0 AND LanguageID = @p1", frmForm.Name, _chlHandler.Language.CurrentLanguageID).Rows
                If CStr(drwCaption("ControlName")) = frmForm.Name Then
                    frmForm.Text = CStr(drwCaption("Caption"))
                Else
                    For Each ctlFound As Control In frmForm.Controls.Find(CStr(drwCaption("ControlName")), True)
                        ctlFound.Text = CStr(drwCaption("Caption"))
                    Next
                End If
            Next
        End Sub

        ''' <summary>The text of a message key in the current language, else in the default one, else the key.</summary>
        Friend Function GetMessage(ByVal sMessageKey As String) As String
            Dim dtbText As DataTable = Database.Query("SELECT Text FROM Message WHERE MessageKey = @p0 ORDER BY CASE LanguageID WHEN @p1 THEN 0 WHEN @p2 THEN 1 ELSE 2 END", sMessageKey, _chlHandler.Language.CurrentLanguageID, _chlHandler.Language.DefaultLanguageID)
            If dtbText.Rows.Count = 0 Then Return sMessageKey
            Return CStr(dtbText.Rows(0)("Text"))
        End Function

        Private ReadOnly Property Database As Global.DBConnector.SQLServer
            Get
                Return CType(_chlHandler.DatabaseObject, Global.DBConnector.SQLServer)
            End Get
        End Property
    End Class

End Namespace
