' Stand-in for the outside library CentralHandlerLibrary: the host's central handler (database,
' language, security and form factory of the host, and its message boxes), the security interface
' that SecurityClass implements, and the menu structure carried in the Tags of the host's menu tree.
Imports System.Windows.Forms

Namespace Global.CentralHandlerLibrary

    Public Class clsLanguage
        Public Property CurrentLanguageID As Long
        Public Property DefaultLanguageID As Long
    End Class

    ''' <summary>The host's form factory: a new form for a menu key, in the mode the key implies, or Nothing.</summary>
    Public Interface iApplicationObject
        Function GetForm(ByVal sMenuName As String) As Form
        Function GetMenuForm(ByVal sMenuName As String, ByVal bShow As Boolean) As Form
    End Interface

    Public Interface ISecurityInterface
        ReadOnly Property UserID As Long
        ReadOnly Property IsSuperUser As Boolean
        Function FunctionExists(ByVal sName As String) As Boolean
        Function Permission(ByVal sName As String) As Boolean
        Function Login(ByVal sUsername As String, ByVal sPassword As String, ByVal bSSO As Boolean) As Boolean
        Sub LoadPermissionsOfUser(ByVal lUserID As Long)
        Function CheckUserIsActive(ByVal lUserID As Long) As Boolean
        Function CheckUserIsSuperuser(ByVal lUserID As Long, Optional ByVal sUserName As String = "") As Boolean
        Sub Refresh()
        Function ChangePassword() As Form
        Function GetUser(ByVal lUserID As Long) As Global.BrataTec.cls_User
        Function RemoveNodeSecurity(ByVal ndeCurrent As TreeNode) As Boolean
        Function RemoveMenuSecurity(ByVal sCode As String) As Boolean
        Function AddSelectedNodeSecurity(ByVal tvrMenu As TreeView, ByVal eMenuItemType As Global.LANTAVIA_Enums.enumLANTAVIAMenuItemType) As Boolean
        Function AddMenuSecurity(ByVal sCode As String, ByVal sDescription As String, ByVal sParentCode As String, ByVal eType As Global.LANTAVIA_Enums.enumFunctionType, Optional ByVal sNotes As String = "") As Boolean
    End Interface

    ''' <summary>What the host keeps in the Tag of a menu node; _DecryptedMenuName is its menu key.</summary>
    Public Class cls_MenuStructure
        Public _DecryptedMenuName As String = ""
    End Class

    Public Class Handler
        Public Property ApplicationObject As iApplicationObject
        Public Property DatabaseObject As Global.DBConnector.iDatabaseInterface
        Public Property Language As New clsLanguage
        Public Property MultiLingualObject As Global.Multilingual.Processor
        Public Property SecurityObject As ISecurityInterface
        Public Property UserID As Long
        Public Property UserName As String = ""

        ''' <summary>True: messages show in message boxes. False: they go to standard error and questions get Answer.</summary>
        Public Property Interactive As Boolean

        ''' <summary>What a question returns when the host does not run interactively.</summary>
        Public Property Answer As MsgBoxResult = MsgBoxResult.Yes

        Public Sub Err_Handler(ByVal sMethodName As String, ByVal exError As Exception, Optional ByVal eStyle As MsgBoxStyle = MsgBoxStyle.Critical)
            Err_Handler(sMethodName, If(exError Is Nothing, "Unknown error", exError.Message), eStyle)
        End Sub

        Public Sub Err_Handler(ByVal sMethodName As String, ByVal sMessage As String, Optional ByVal eStyle As MsgBoxStyle = MsgBoxStyle.Critical)
            Show(sMethodName & ": " & sMessage, eStyle, "Error")
        End Sub

        ''' <summary>Shows the message stored under the key in the current language; {0}, {1} ... take the arguments.</summary>
        Public Function MLMsg_Handler(ByVal sMessageKey As String, ByVal eStyle As MsgBoxStyle, ByVal ParamArray aArgs() As Object) As MsgBoxResult
            Dim sText As String = MultiLingualObject.GetMessage(sMessageKey)
            Return Show(String.Format(sText, aArgs), eStyle, sMessageKey)
        End Function

        Public Function Msg_Handler(ByVal sMessage As String, ByVal eStyle As MsgBoxStyle) As MsgBoxResult
            Return Show(sMessage, eStyle, "Message")
        End Function

        Private Function Show(ByVal sText As String, ByVal eStyle As MsgBoxStyle, ByVal sKey As String) As MsgBoxResult
            If Interactive Then Return MsgBox(sText, eStyle, Application.ProductName)
            Console.Error.WriteLine("[" & sKey & "] " & sText)
            If (eStyle And 7) <> 0 Then Return Answer ' the buttons of a question
            Return MsgBoxResult.Ok
        End Function

        ''' <summary>A select-list item for a translated column, ending with its own separator.</summary>
        Public Function GenerateMLFieldStatement(ByVal sField As String, ByVal sTable As String, ByVal sMLTable As String) As String
            Return "ISNULL([" & sMLTable & "].[" & sField & "], [" & sTable & "].[" & sField & "]) AS [" & sField & "], "
        End Function
    End Class

End Namespace
