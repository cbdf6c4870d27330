Imports CentralHandlerLibrary
Imports LANTAVIA_Enums
Imports DBStructure
Imports DBConnector
Imports CommonLibrary


Public Class SecurityClass
    Implements ISecurityInterface
    ''' <summary>
    ''' Shared by every SecurityClass instance, so loading permissions through any instance replaces
    ''' the table for all of them. Keys are trimmed, lowercased function codes and values are only
    ''' ever set to True by this class; LoadPermission rebuilds it and AddMenuSecurity and
    ''' RemoveMenuSecurity edit single entries.
    ''' </summary>
    Private Shared _hstPermission As Hashtable
    ''' <summary>
    ''' Stays 0 until Login finds a matching row; Refresh and ChangePassword both use whatever value
    ''' is held here.
    ''' </summary>
    Private _lUserID As Long = 0
    Public ReadOnly Property UserID() As Long Implements ISecurityInterface.UserID
        Get
            Return _lUserID
        End Get
    End Property
    ''' <summary>
    ''' Set by Login through CheckUserIsSuperuser and by LoadPermissionsOfUser through the CountryID
    ''' rule, so its meaning depends on which of the two ran last.
    ''' </summary>
    Private _bIsSuperUser As Boolean = False
    Public ReadOnly Property IsSuperUser() As Boolean Implements ISecurityInterface.IsSuperUser
        Get
            Return _bIsSuperUser
        End Get
    End Property
    ''' <summary>
    ''' Lazy cache of every code in the Function table, lowercased, filled by LoadFunctions on first
    ''' lookup and then kept in step by AddMenuSecurity, RemoveMenuSecurity and
    ''' UpdateMultipleMenuSecurityItems.
    ''' </summary>
    Private _hstFunctions As Hashtable
    ''' <summary>
    ''' Compared with the encrypted, lowercased user name in CheckUserIsSuperuser; it is held
    ''' already encrypted, so no plain name is compared.
    ''' </summary>
    Private Const ADMIN_USER As String = "cmS6Q3J/YhMXpycAa4L4NA=="
    ''' <summary>
    ''' For a user who is not a superuser this returns True at once without consulting the table, so
    ''' only superusers get a real lookup. Keys are lowercased, so "Reports" and "reports" match the
    ''' same entry. If an exception reaches the Catch, the function ends without a Return and yields
    ''' the Boolean default False.
    ''' </summary>
    Public Function FunctionExists(ByVal sName As String) As Boolean Implements ISecurityInterface.FunctionExists
        Try
            sName = sName.ToLower
            If Not _bIsSuperUser Then
                Return True
            End If
            If _hstFunctions Is Nothing Then
                LoadFunctions()
                ' The table is still Nothing only if LoadFunctions failed before creating it; an
                ' empty or failed query leaves an empty table, which is not reloaded on later
                ' calls.
                If _hstFunctions Is Nothing Then Return False
            End If
            Return _hstFunctions.ContainsKey(sName)
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Same lookup as FunctionExists but without the superuser shortcut, so AddSelectedNodeSecurity
    ''' can tell whether a code really exists before choosing between update and insert.
    ''' </summary>
    Private Function FunctionExistsIgnoreSuperUser(ByVal sName As String) As Boolean
        Try
            sName = sName.ToLower
            If _hstFunctions Is Nothing Then
                LoadFunctions()
                If _hstFunctions Is Nothing Then Return False
            End If
            Return _hstFunctions.ContainsKey(sName)
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Superusers get True for every name. Other users need a loaded table containing the
    ''' lowercased name; a missing table, a missing key or an exception all end in the final Return
    ''' False.
    ''' </summary>
    Public Function Permission(ByVal sName As String) As Boolean Implements ISecurityInterface.Permission
        Try
            If _bIsSuperUser Then
                Return True
            Else
                If _hstPermission Is Nothing Then Return False

                sName = sName.ToLower
                If _hstPermission.ContainsKey(sName) Then
                    ' Only True is ever stored, so in practice the presence of the key decides the
                    ' result.
                    If _hstPermission(sName) = True Then
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' The handler is stored in the global gchlHandler before its database, language and
    ''' multilingual objects are read from it, and InitialiseConnectionVar runs last because it
    ''' takes all of those plus the parameter manager.
    ''' </summary>
    Public Sub New(ByRef chlHandler As CentralHandlerLibrary.Handler)
        Try
            Dim mnpParamManager As New ManageParameters.clsManageParameters

            gchlHandler = chlHandler
            mnpParamManager.CentralHandler = chlHandler

            gdbcConnector = gchlHandler.DatabaseObject
            glngLanguage = gchlHandler.Language
            gmlpProcessor = gchlHandler.MultiLingualObject

            gtypConnection = clsCommonFunctions.InitialiseConnectionVar(gchlHandler, gdbcConnector, gmlpProcessor, mnpParamManager)
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ' Verify a LOGIN pair (Username, Password)
    Public Function Login(ByVal sUsername As String, ByVal sPassword As String, ByVal bSSO As Boolean) As Boolean Implements ISecurityInterface.Login
        ' Only the branch where the query returns rows sets this to True; errors, no match and
        ' exceptions all return False.
        Dim bOK As Boolean = False
        Try
            ' Stored passwords are the encrypted form of lowercased user name, the separator "ý"
            ' and the password. For user "Alice" with password "pw" the text before encryption is
            ' "alice" & "ý" & "pw", the same layout UpdatePasswords writes, so the letter case of
            ' the typed user name does not change the result.
            sPassword = sUsername.ToLower & "ý" & sPassword
            gcmlEncryption.Encrypt(sPassword)

            Dim sSQL As String
            Dim dstCheck As DataSet

            sSQL = "  SELECT "
            sSQL &= "     [ID] "
            sSQL &= "   , [Username] "
            sSQL &= "   , [Password] "
            sSQL &= "   , [CountryID] "
            sSQL &= " FROM  [User] "
            sSQL &= " WHERE [Username] = " & gdbcConnector.Str2SQL(sUsername)
            ' With single sign-on the password condition is left out, so any row whose Username
            ' matches is accepted.
            If Not bSSO Then sSQL &= " AND   [Password] = " & gdbcConnector.Str2SQL(sPassword)
            dstCheck = gdbcConnector.GetDataSet(sSQL)
            ' Error is reported to the handler; True means no matching row and simply leaves bOK
            ' False.
            Select Case gdbcConnector.DatasetIsEmpty(dstCheck)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                Case TrueFalseErrorType.True

                Case TrueFalseErrorType.False
                    With dstCheck.Tables(0)
                        ' The first matching row supplies the ID; it is also pushed to the
                        ' handler, whose UserID AddMenuSecurity and the update methods later stamp
                        ' on Function rows.
                        _lUserID = .Rows(0)("ID")
                        gchlHandler.UserID = _lUserID
                        ' The user name as typed is passed, so CheckUserIsSuperuser skips its own
                        ' user lookup and lowercases and encrypts this value itself.
                        _bIsSuperUser = CheckUserIsSuperuser(_lUserID, sUsername)
                        bOK = True
                    End With
            End Select
            dstCheck.Dispose()
            ' Refresh runs whether or not the login succeeded, reloading the shared permission
            ' table for _lUserID, which on a failed first attempt is still 0.
            Refresh()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return bOK
    End Function
    ''' <summary>
    ''' Replaces the shared permission table with the given user's rights and sets the superuser
    ''' flag from that user's CountryID, but leaves _lUserID unchanged, so a later Refresh reloads
    ''' the rights of the logged-in user instead.
    ''' </summary>
    Public Sub LoadPermissionsOfUser(ByVal lUserID As Long) Implements ISecurityInterface.LoadPermissionsOfUser

        Try
            ' Load permissions of desired user
            LoadPermission(lUserID, _hstPermission)

            Dim sSQL As String
            Dim dstCheck As DataSet

            sSQL = "SELECT CountryID FROM [User] WHERE ID = " & lUserID
            dstCheck = gdbcConnector.GetDataSet(sSQL)

            Select Case gdbcConnector.DatasetIsEmpty(dstCheck)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                Case TrueFalseErrorType.True

                Case TrueFalseErrorType.False
                    ' Here a CountryID of -1 marks a superuser, a different rule from the
                    ' encrypted-name and UserCategory test that Login uses.
                    _bIsSuperUser = (dstCheck.Tables(0).Rows(0)("CountryID") = -1%)
            End Select
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Active is compared with YesNoType.Yes; if the lookup or the comparison throws, blnActive
    ''' keeps its default and the method returns False.
    ''' </summary>
    Public Function CheckUserIsActive(ByVal lUserID As Long) As Boolean Implements ISecurityInterface.CheckUserIsActive
        Dim clsTheUser As cls_User
        Dim blnActive As Boolean
        Try

            clsTheUser = clsUser.GetUser(lUserID)
            blnActive = (clsTheUser.Active = YesNoType.Yes)

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return blnActive
    End Function
    ''' <summary>
    ''' A user is a superuser when the encrypted lowercase name equals ADMIN_USER, or when
    ''' UserCategory holds a row with that encrypted name. Error, no row and exceptions all end in
    ''' False; the Catch path returns the Boolean default.
    ''' </summary>
    Public Function CheckUserIsSuperuser(ByVal lUserID As Long, Optional ByVal sUserName As String = "") As Boolean Implements ISecurityInterface.CheckUserIsSuperuser
        Try
            Dim sSQL As String
            Dim dstCheck As DataSet

            Dim objEncrypt As New CommonLibrary.Encryption("CommonLibrary.Encryption")
            Dim clsTheUser As cls_User
            ' An empty name means the caller did not supply one, so it is read from the user
            ' record for lUserID.
            If sUserName = "" Then
                clsTheUser = clsUser.GetUser(lUserID)
                sUserName = clsTheUser.Username
            End If

            sUserName = sUserName.ToLower
            ' A fresh Encryption instance is used here instead of the global gcmlEncryption that
            ' Login and UpdatePasswords use.
            objEncrypt.Encrypt(sUserName)

            ' Check to see if this is user ==> ADMIN
            If sUserName = ADMIN_USER Then
                Return True
            End If
            ' The query uses the encrypted lowercase value, so it matches only rows whose Username
            ' holds that same encrypted form.
            sSQL = "SELECT TOP 1 ID FROM UserCategory WHERE Username = " & gdbcConnector.Str2SQL(sUserName)
            dstCheck = gdbcConnector.GetDataSet(sSQL)

            Select Case gdbcConnector.DatasetIsEmpty(dstCheck)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                    Return False

                Case TrueFalseErrorType.True
                    Return False
                Case TrueFalseErrorType.False
                    Return True
            End Select

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Reloads the shared permission table for the user held in _lUserID; superuser status is not
    ''' recomputed here.
    ''' </summary>
    Public Sub Refresh() Implements ISecurityInterface.Refresh
        Try
            LoadPermission(_lUserID, _hstPermission)
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
    ' Load functions in a Hashtable, if the user has permission to it
    Private Sub LoadPermission(ByVal lUserID As Long, ByRef hstPerm As Hashtable)
        ' The nested joins walk user to user groups, user groups to function groups, and function
        ' groups to functions, returning every function row the user reaches. A function reached
        ' through several groups comes back several times, which the hashtable absorbs because
        ' assigning the same key twice keeps one entry.
        Try
            Dim sSQL As String

            sSQL = "SELECT "
            sSQL &= " F.* "
            sSQL &= " FROM "
            sSQL &= "("
            sSQL &= "   ("
            sSQL &= "       ("
            sSQL &= "           ("
            sSQL &= "               SELECT "
            sSQL &= "                   UG.[ID] "
            sSQL &= "               FROM "
            sSQL &= "                   [User_UserGroup] AS [UUG] "
            sSQL &= "                   INNER JOIN"
            sSQL &= "                   [UserGroup] AS [UG] "
            sSQL &= "                   ON UUG.UserGroupID = UG.ID "
            sSQL &= "               WHERE "
            ' The numeric ID is concatenated directly; for an ID of 0 the inner select finds no
            ' groups and the table ends up empty.
            sSQL &= "                   [UUG].UserID = " & lUserID
            sSQL &= "           ) AS [UG] "
            sSQL &= "           INNER JOIN "
            sSQL &= "           [UserGroup_FunctionGroup] AS [UGFG] "
            sSQL &= "           ON UG.ID = UGFG.UserGroupID "
            sSQL &= "       ) "
            sSQL &= "       INNER JOIN "
            sSQL &= "       [FunctionGroup] AS [FG] "
            sSQL &= "       ON UGFG.FunctionGroupID = FG.ID "
            sSQL &= "   )   "
            sSQL &= "   INNER JOIN "
            sSQL &= "   [Function_FunctionGroup] AS [FFG] "
            sSQL &= "   ON FG.ID = FFG.FunctionGroupID "
            sSQL &= ")   "
            sSQL &= "INNER JOIN "
            sSQL &= "[Function] AS [F] "
            sSQL &= "ON FFG.FunctionID = F.ID "

            ' The new empty table is assigned before the query runs, so on a query error or an
            ' empty result the previous rights are gone and the user has none; because hstPerm is
            ' ByRef, this replaces the shared field passed in.
            hstPerm = New Hashtable
            Dim dstPerms As DataSet = gdbcConnector.GetDataSet(sSQL)

            Select Case gdbcConnector.DatasetIsEmpty(dstPerms)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                Case TrueFalseErrorType.True

                Case TrueFalseErrorType.False
                    With dstPerms.Tables(0)
                        Dim sCode As String
                        For lCount As Long = 0 To .Rows.Count - 1
                            ' Codes are trimmed and lowercased to match the keys that
                            ' FunctionExists and Permission look up; blank codes are skipped.
                            sCode = .Rows(lCount)("Code").ToString.Trim.ToLower
                            If sCode.Length > 0 Then
                                hstPerm(sCode) = True
                            End If
                        Next

                    End With
            End Select
            dstPerms = Nothing
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Fills _hstFunctions with every non-blank Function code, trimmed and lowercased, regardless
    ''' of user.
    ''' </summary>
    Private Sub LoadFunctions()
        Try
            Dim sSQL As String

            sSQL = "SELECT "
            sSQL &= "   [Code] "
            sSQL &= " FROM "
            sSQL &= "[Function] "

            ' Created before the query, so after a failed query the cache is an empty table rather
            ' than Nothing and FunctionExists will not trigger another load.
            _hstFunctions = New Hashtable
            Dim dstFunctions As DataSet = gdbcConnector.GetDataSet(sSQL)

            Select Case gdbcConnector.DatasetIsEmpty(dstFunctions)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                Case TrueFalseErrorType.True

                Case TrueFalseErrorType.False
                    With dstFunctions.Tables(0)
                        Dim sCode As String
                        For lCount As Long = 0 To .Rows.Count - 1
                            sCode = .Rows(lCount)("Code").ToString.Trim.ToLower
                            If sCode.Length > 0 Then
                                _hstFunctions(sCode) = True
                            End If
                        Next
                    End With
            End Select
            dstFunctions = Nothing
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The form is returned to the caller to show, preset with the logged-in user's ID; if setting
    ''' it throws, the form is still returned.
    ''' </summary>
    Public Function ChangePassword() As Form Implements ISecurityInterface.ChangePassword
        Dim frmChangePassword As New BrataTec.frmChangePassword
        Try
            frmChangePassword.UserID = _lUserID
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return frmChangePassword
    End Function
    ''' <summary>
    ''' If the lookup throws, the caller receives the freshly created cls_User rather than Nothing.
    ''' </summary>
    Public Function GetUser(ByVal lUserID As Long) As cls_User Implements ISecurityInterface.GetUser
        Dim clsTheUser As New cls_User
        Try

            clsTheUser = clsUser.GetUser(lUserID)

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return clsTheUser
    End Function
    ''' <summary>
    ''' Returns False for a Nothing node. The code comes from the node's Tag. A superuser's unknown
    ''' code counts as already removed and returns True; for other users FunctionExists is always
    ''' True, so RemoveMenuSecurity is always called.
    ''' </summary>
    Public Function RemoveNodeSecurity(ByVal ndeCurrent As System.Windows.Forms.TreeNode) As Boolean Implements ISecurityInterface.RemoveNodeSecurity
        Dim bOK As Boolean = False
        Try
            Dim sCode As String = String.Empty

            If ndeCurrent IsNot Nothing Then

                sCode = GetTagObjectMenuName(ndeCurrent.Tag)

                ' Does the Function exists?
                If FunctionExists(sCode) Then
                    ' Yes, remove the Function
                    bOK = RemoveMenuSecurity(sCode)
                Else
                    bOK = True
                End If
            End If
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return bOK
    End Function
    ''' <summary>
    ''' Every Function row carrying the code is removed inside one transaction. The children of each
    ''' removed row move up to that row's own parent, and its multilingual rows and function-group
    ''' links are deleted. For example, row 10 with ParentID 3 and children 11 and 12 leaves 11 and
    ''' 12 under 3. The caches are only updated after a successful commit.
    ''' </summary>
    Public Function RemoveMenuSecurity(ByVal sCode As String) As Boolean Implements ISecurityInterface.RemoveMenuSecurity
        Dim bOK As Boolean = False
        Dim dstResults As New DataSet
        Try
            Try
                Dim sSQL As String = String.Empty
                ' More than one row can share a code under different parents, so the whole result
                ' set is processed.
                Dim dstCheck As DataSet = gdbcConnector.GetDataSet(clsFunction.GetSQL_Function("WHERE Code = " & gdbcConnector.Str2SQL(sCode)))

                Select Case gdbcConnector.DatasetIsEmpty(dstCheck)
                    Case TrueFalseErrorType.Error
                        gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                        Return False
                    Case TrueFalseErrorType.True
                        ' No row has this code, so there is nothing to remove.
                        Return True
                    Case TrueFalseErrorType.False

                End Select

                ' Prepare transaction to remove function and its children
                If Not gdbcConnector.BeginTransaction Then GoTo GracefulExit

                ' If BeginTransaction fails, bOK is still False and the method returns False
                ' without touching the database.
                Dim clsFunctionTemp As cls_Function

                For i As Integer = 0 To dstCheck.Tables(0).Rows.Count - 1
                    ' Each row gets its own batch of statements, built fresh here.
                    sSQL = String.Empty
                    clsFunctionTemp = clsFunction.Populate_Function(dstCheck, i)
                    dstResults = gdbcConnector.GetDataSet("SELECT * FROM [Function] WHERE [ParentID] = " & clsFunctionTemp.ID)
                    Select Case gdbcConnector.DatasetIsEmpty(dstResults)
                        Case TrueFalseErrorType.Error
                            gdbcConnector.RollbackTransaction()
                            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                            GoTo GracefulExit
                        Case TrueFalseErrorType.True
                        Case TrueFalseErrorType.False
                            For Each drvChild As DataRowView In dstResults.Tables(0).DefaultView
                                ' Children take the removed row's ParentID, so the tree stays
                                ' connected instead of pointing at a deleted ID.
                                sSQL &= "UPDATE [Function] SET [ParentID] = " & clsFunctionTemp.ParentID & " WHERE [ID] = " & drvChild("ID") & vbCrLf
                            Next
                    End Select
                    ' Delete function to remove
                    sSQL &= "DELETE FROM [Function] WHERE [ID] = " & clsFunctionTemp.ID & vbCrLf
                    'Delete multilangauges
                    sSQL &= "DELETE FROM [Function_ML] WHERE [FunctionID] = " & clsFunctionTemp.ID & vbCrLf
                    ' Delete function-function_group associations
                    sSQL &= "DELETE FROM [Function_FunctionGroup] WHERE [FunctionID] = " & clsFunctionTemp.ID & vbCrLf

                    ' Each batch runs inside the open transaction; the first failure stops the
                    ' loop and leads to the rollback below.
                    bOK = gdbcConnector.ExecTransaction(sSQL)
                    If Not bOK Then Exit For
                Next

                ' Commit transaction
                If bOK Then
                    bOK = gdbcConnector.CommitTransaction
                End If

                ' Remove function from list after successful transaction
                If bOK Then

                    ' The code leaves the shared permission table only when the current user is a
                    ' superuser; the function cache is updated whenever it has been loaded.
                    If IsSuperUser Then _hstPermission.Remove(sCode.ToLower)
                    If _hstFunctions IsNot Nothing Then _hstFunctions.Remove(sCode.ToLower)

                Else
                    ' Reached when a batch or the commit fails, so the work of every row in this
                    ' call is undone together.
                    gdbcConnector.RollbackTransaction()
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                End If
            Catch ex As Exception
                gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            End Try
        Finally
            ' dstResults starts as a New DataSet, so Dispose has an object even when no child
            ' query ran.
            dstResults.Dispose()
        End Try
GracefulExit:
        Return bOK
    End Function

    ''' <summary>
    ''' Saves the selected menu node as a Function row. Its ancestors are added first through
    ''' AddParentToSecurity, and the node is then updated or inserted depending on whether its code
    ''' already exists. Returns False when no node is selected or an exception occurs.
    ''' </summary>
    Public Function AddSelectedNodeSecurity(ByVal tvrMenu As System.Windows.Forms.TreeView, ByVal eMenuItemType As enumLANTAVIAMenuItemType) As Boolean Implements ISecurityInterface.AddSelectedNodeSecurity
        Dim bOK As Boolean = False
        Try
            Dim ndeParent As System.Windows.Forms.TreeNode
            Dim sParentCode As String = String.Empty
            Dim sCode As String = String.Empty
            Dim ndeCurrent As System.Windows.Forms.TreeNode
            Dim eType As enumFunctionType
            Dim sNotes As String = ""


            ' Get Function Type
            eType = LANTAVIA_Enums.clsMenuItemCommon.MapSecurityFunctionType(eMenuItemType)

            ' Current selected node is the selected TreeView Control node
            ndeCurrent = tvrMenu.SelectedNode
            If ndeCurrent Is Nothing Then GoTo GracefulExit
            If eType = enumFunctionType.Node Or eType = enumFunctionType.Button Then

                ' The cast requires gdbcConnector to be a SQLServer instance; any other type
                ' throws into the Catch and the method returns False. Notes are asked for only on
                ' a database named DEVELOPMENT and only for Node and Button types.
                If CType(gdbcConnector, SQLServer).DatabaseName = "DEVELOPMENT" Then
                    sNotes = InputBox("Who should get this security?", "Release Notes", System.Environment.UserName & " - ")
                    ' A cancelled or cleared input box yields "", which falls back to the Windows
                    ' user name.
                    If sNotes = "" Then sNotes = System.Environment.UserName
                End If

            End If
            sCode = GetTagObjectMenuName(ndeCurrent.Tag)

            ' Current selected node has a Parent (Some node Have PARENTs)?
            If ndeCurrent.Parent IsNot Nothing Then
                ndeParent = ndeCurrent.Parent
                sParentCode = GetTagObjectMenuName(ndeParent.Tag)
                ' A failure while adding ancestors is ignored here; AddMenuSecurity and
                ' UpdateMenuSecurity check the parent again and show a message if it is still
                ' missing.
                If Not AddParentToSecurity(ndeParent, sNotes) Then
                    'Keep going...
                End If
            End If

            ' Does the Function exists?
            If FunctionExistsIgnoreSuperUser(sCode) Then
                ' Yes, update the Function
                bOK = UpdateMenuSecurity(sCode, ndeCurrent.Text, sParentCode, eType, sNotes)
            Else
                ' No, add the Function
                bOK = AddMenuSecurity(sCode, ndeCurrent.Text, sParentCode, eType, sNotes)
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
GracefulExit:
        Return bOK
    End Function

    ''' <summary>
    ''' A cls_MenuStructure tag supplies its _DecryptedMenuName; any other tag is converted with
    ''' CStr. A tag that cannot convert throws, is reported, and the result is the empty string.
    ''' </summary>
    Private Function GetTagObjectMenuName(ByRef objTag As Object) As String
        Dim sCode As String = String.Empty

        Try

            If TypeOf objTag Is cls_MenuStructure Then
                sCode = DirectCast(objTag, cls_MenuStructure)._DecryptedMenuName
            Else
                sCode = CStr(objTag)
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return sCode
    End Function
    'GetCurrentMethod contains the actual method it is called from (not the original caller)



    Private Function AddParentToSecurity(ByVal ndeNode As System.Windows.Forms.TreeNode, Optional ByVal sNotes As String = "") As Boolean
        ' Recurses towards the root before adding the node itself, so ancestors are inserted
        ' top-down and each AddMenuSecurity call finds its parent. For Root > Sub > Item, a call
        ' with Sub first adds Root as a top-level entry and then adds Sub under Root. For a user
        ' who is not a superuser FunctionExists always returns True, so nothing is added.
        Dim bOK As Boolean = True

        Try
            Dim sParentCode As String = String.Empty
            Dim sCode As String = String.Empty

            If ndeNode IsNot Nothing Then
                sCode = GetTagObjectMenuName(ndeNode.Tag)
            Else
                ' A Nothing node returns the initial True, so callers treat it as nothing to do.
                GoTo GracefulExit
            End If

            If ndeNode.Parent IsNot Nothing Then
                sParentCode = GetTagObjectMenuName(ndeNode.Parent.Tag)
            End If

            If ndeNode.Parent IsNot Nothing Then
                ' Is its parent supposed to be there?
                If Not FunctionExists(sParentCode) Then
                    bOK = AddParentToSecurity(ndeNode.Parent, sNotes)
                    If Not bOK Then GoTo GracefulExit
                End If
            End If

            ' Does the Function exists?
            If Not FunctionExists(sCode) Then
                ' No, add the Function
                If Not AddMenuSecurity(sCode, ndeNode.Text, sParentCode, enumFunctionType.Node, sNotes) Then GoTo GracefulExit
            End If

            bOK = True
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
GracefulExit:
        Return bOK
    End Function
    ''' <summary>
    ''' Inserts a Function row unless the code already exists, in which case it returns True without
    ''' changes. A parent code that cannot be found shows a message and returns False. A new row is
    ''' placed after all existing rows by SortingPosition, and on success the code is added to both
    ''' in-memory tables so the session sees it at once.
    ''' </summary>
    Public Function AddMenuSecurity(ByVal sCode As String, ByVal sDescription As String, ByVal sParentCode As String, ByVal eType As enumFunctionType, Optional ByVal sNotes As String = "") As Boolean Implements ISecurityInterface.AddMenuSecurity
        Dim bOK As Boolean

        Try
            Dim sSQL As String = ""
            Dim clsTheFunction As New cls_Function
            Dim clsFunctionParent As New cls_Function
            Dim dstSortOrder As DataSet

            ' Load whatever function by code we are trying to add
            clsTheFunction = clsFunction.GetFunction("WHERE Code = " & gdbcConnector.Str2SQL(sCode))

            ' Is a function with the desired code already on the DB?
            If clsTheFunction.ID > 0 Then
                ' Yes, do not add iT again !
                Return True
            End If

            ' Are we adding a submenu/submenu item/menu item?
            If Not sParentCode = "" Then
                ' Yes, we need to get its respective parent
                clsFunctionParent = clsFunction.GetFunction("WHERE Code = " & gdbcConnector.Str2SQL(sParentCode))

                ' Does the respective parent exist?
                If clsFunctionParent.ID = 0 Then
                    ' No, the parent is not on the DB and is essential to add this node
                    gchlHandler.MLMsg_Handler("clsSecurity_ParentNotFound", MsgBoxStyle.Exclamation, sParentCode)
                    ' No row is inserted when the named parent is missing, which keeps every
                    ' non-zero ParentID pointing at an existing row.
                    Return False
                Else
                    ' We got the parent object, Yeah !
                End If
            Else
                ' We are adding a TOP-LEVEL-MENU, we dont have to look up anything as the parent
            End If

            ' Get Sort Order for the "SortingPosition" Field, the less, the better..

            sSQL = "SELECT MAX(SortingPosition) AS SortingPosition FROM [Function] "
            dstSortOrder = gdbcConnector.GetDataSet(sSQL)

            Select Case gdbcConnector.DatasetIsEmpty(dstSortOrder)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                    Return False
                Case TrueFalseErrorType.True

                Case TrueFalseErrorType.False

            End Select
            clsTheFunction.Code = sCode
            clsTheFunction.Description = sDescription
            ' For a top-level entry this is the ID of the unsaved cls_Function created above,
            ' since no parent was loaded.
            clsTheFunction.ParentID = clsFunctionParent.ID

            ' MAX over the table always returns one row, holding NULL when the table is empty, so
            ' the first row exists even when DatasetIsEmpty reported True. A maximum of 41 gives
            ' 42, and an empty table gives 1.
            If Not IsDBNull(dstSortOrder.Tables(0).Rows(0)("SortingPosition")) Then
                clsTheFunction.SortingPosition = dstSortOrder.Tables(0).Rows(0)("SortingPosition") + 1
            Else
                clsTheFunction.SortingPosition = 1
            End If
            If sNotes <> "" Then
                clsTheFunction.Notes = sNotes
            End If
            clsTheFunction.Type = eType
            clsTheFunction.UserID = gchlHandler.UserID

            bOK = clsFunction.InsertFunction(clsTheFunction)
            If bOK Then
                ' The shared permission table is written without a Nothing check, so it must have
                ' been loaded, for example by Login or LoadPermissionsOfUser, before this runs.
                _hstPermission((sCode.ToLower)) = True
                If _hstFunctions IsNot Nothing Then _hstFunctions((sCode.ToLower)) = True
            End If
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return bOK
    End Function

    ''' <summary>
    ''' Rewrites an existing Function row found by code. It returns False when the code is absent or
    ''' the named parent is missing. The caches are not touched because the code does not change.
    ''' </summary>
    Private Function UpdateMenuSecurity(ByVal sCode As String, ByVal sDescription As String, ByVal sParentCode As String, ByVal eType As enumFunctionType, Optional ByVal sNotes As String = "") As Boolean
        Dim bOK As Boolean = False
        Try
            Dim sSQL As String = ""
            Dim clsTheFunction As cls_Function = Nothing
            Dim clsFunctionParent As cls_Function = Nothing
            Dim dstSortOrder As DataSet

            ' Load whatever function by code we are trying to update
            clsTheFunction = clsFunction.GetFunction("WHERE Code = " & gdbcConnector.Str2SQL(sCode))

            ' Is a function with the desired code already on the DB?
            If clsTheFunction.ID < 1 Then
                ' No, nothing to update
                GoTo GracefulExit
            End If

            ' Are we adding a submenu/submenu item/menu item?
            If Not sParentCode = "" Then
                ' Yes, we need to get its respective parent
                clsFunctionParent = clsFunction.GetFunction("WHERE Code = " & gdbcConnector.Str2SQL(sParentCode))

                ' Does the respective parent exist?
                If clsFunctionParent.ID = 0 Then
                    ' No, the parent is not on the DB: Show warning, don't update this function
                    gchlHandler.MLMsg_Handler("clsSecurity_ParentNotFound", MsgBoxStyle.Exclamation, sParentCode)
                    Return False
                Else
                    ' We got the parent object, Yeah !
                End If
            Else
                ' We are adding a TOP-LEVEL-MENU, we dont have to look up anything as the parent
            End If

            ' Get Sort Order for the "SortingPosition" Field, the less, the better..
            sSQL = "SELECT MAX(SortingPosition) AS SortingPosition FROM [Function] "
            dstSortOrder = gdbcConnector.GetDataSet(sSQL)

            Select Case gdbcConnector.DatasetIsEmpty(dstSortOrder)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                    Return False
                ' Empty and non-empty results both continue; the NULL check below handles an empty
                ' Function table.
                Case TrueFalseErrorType.True

                Case TrueFalseErrorType.False

            End Select
            clsTheFunction.Code = sCode
            clsTheFunction.Description = sDescription
            ' No parent code was given, so the row becomes top-level with ParentID 0.
            If clsFunctionParent Is Nothing Then
                clsTheFunction.ParentID = 0
            Else
                clsTheFunction.ParentID = clsFunctionParent.ID
            End If
            ' The row is moved to the end: with a maximum of 42 it gets 43, even if it already
            ' held 42.
            If Not IsDBNull(dstSortOrder.Tables(0).Rows(0)("SortingPosition")) Then
                clsTheFunction.SortingPosition = dstSortOrder.Tables(0).Rows(0)("SortingPosition") + 1
            Else
                clsTheFunction.SortingPosition = 1
            End If
            clsTheFunction.Type = eType
            clsTheFunction.UserID = gchlHandler.UserID
            ' Empty notes leave any stored notes as they were rather than clearing them.
            If sNotes <> "" Then
                clsTheFunction.Notes = sNotes
            End If

            bOK = clsFunction.UpdateFunction(clsTheFunction)

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
GracefulExit:
        Return bOK
    End Function

    ''' <summary>
    ''' Renames every Function row with sExistingCode to sNewCode and sets their description, type,
    ''' user and notes. Each row keeps its ParentID and SortingPosition. bOK reflects only the last
    ''' row's update, and when no row matches the loop does not run and False is returned.
    ''' </summary>
    Public Function UpdateMultipleMenuSecurityItems(ByVal sExistingCode As String, ByVal sNewCode As String, ByVal sDescription As String, ByVal eType As enumFunctionType, Optional ByVal sNotes As String = "") As Boolean
        Dim bOK As Boolean = False
        Dim clsTheFunction As cls_Function = Nothing

        Try
            Dim dstResults As DataSet = gdbcConnector.GetDataSet(clsFunction.GetSQL_Function("WHERE Code = " & gdbcConnector.Str2SQL(sExistingCode)))
            Select Case gdbcConnector.DatasetIsEmpty(dstResults)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                    Return False
                Case TrueFalseErrorType.True

                Case TrueFalseErrorType.False

            End Select

            For iCount As Integer = 0 To dstResults.Tables(0).Rows.Count - 1
                ' Rows share the code, so each is re-read by code plus its own ParentID to pick
                ' out that particular row.
                clsTheFunction = clsFunction.GetFunction("WHERE Code = " & gdbcConnector.Str2SQL(sExistingCode) & " AND ParentID = " & dstResults.Tables(0).Rows(iCount)("ParentID"))

                clsTheFunction.Code = sNewCode
                clsTheFunction.Description = sDescription

                clsTheFunction.ParentID = dstResults.Tables(0).Rows(iCount)("ParentID")
                clsTheFunction.Type = eType
                clsTheFunction.UserID = gchlHandler.UserID
                If sNotes <> "" Then
                    clsTheFunction.Notes = sNotes
                End If

                bOK = clsFunction.UpdateFunction(clsTheFunction)
            Next iCount
            ' Only the function cache is renamed; the shared permission table keeps the old key
            ' until the next reload.
            If bOK AndAlso _hstFunctions IsNot Nothing Then
                _hstFunctions.Remove(sExistingCode.ToLower)
                _hstFunctions((sNewCode.ToLower)) = True
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
        Return bOK
    End Function

    ''' <summary>
    ''' Runs once per database, guarded by SystemInfo.PasswordsUpdated. It rewrites every stored
    ''' password into the layout Login checks: lowercased user name, "ý", then the password,
    ''' encrypted. The first failed UPDATE stops the loop and leaves the flag unset, so the next run
    ''' tries again.
    ''' </summary>
    Public Sub UpdatePasswords()

        '*** Update Passwords From Old to New format ***'

        Try
            Dim strSQL As String
            Dim lngID As Long
            Dim strUsername As String
            Dim strPassword As String
            Dim astrSplitPassword() As String
            Dim blnUpdatePassword As Boolean = False
            Dim blnNoError As Boolean = False

            Dim rstFields As DataSet


            '=========================
            '** Has update already **
            '=========================
            ' is true
            '=========================
            blnNoError = True

            strSQL = "SELECT PasswordsUpdated FROM SystemInfo "
            rstFields = gdbcConnector.GetDataSet(strSQL)
            Select Case gdbcConnector.DatasetIsEmpty(rstFields)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                    Exit Sub
                Case TrueFalseErrorType.True
                    ' When there's no records in SystemInfo, continue
                Case TrueFalseErrorType.False
                    With rstFields.Tables(0)
                        ' Already converted passwords end the method here before any user row is
                        ' read.
                        If .Rows(0)("PasswordsUpdated") = YesNoType.Yes Then
                            ' Passwords have already been updated
                            Exit Sub
                        End If
                    End With
            End Select


            '================================
            '** Update Passwords to newone **
            '================================

            strSQL = "SELECT ID, Username, Password FROM [User] "
            rstFields = gdbcConnector.GetDataSet(strSQL)
            Select Case gdbcConnector.DatasetIsEmpty(rstFields)
                Case TrueFalseErrorType.Error
                    gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
                    Exit Sub
                Case TrueFalseErrorType.True
                Case TrueFalseErrorType.False
            End Select

            ' An empty User table skips the loop and still sets the flag below.
            With rstFields.Tables(0)
                For Each pRw As DataRow In .Rows
                    blnUpdatePassword = False

                    lngID = pRw("ID")
                    strUsername = pRw("UserName").ToString
                    strPassword = pRw("Password").ToString
                    ' Each password is decrypted to plain text so its layout can be inspected
                    ' before it is re-encrypted.
                    gcmlEncryption.Decrypt(strPassword)

                    ' IndexOf must be greater than 0, so a separator at index 0 (an empty
                    ' user-name part) is not treated as found and the row falls through to the
                    ' prefixing branch.
                    If strPassword.IndexOf("ý"c) > 0 Then
                        'do nothing
                    ElseIf strPassword.IndexOf(Chr(253)) > 0 Then
                        ' Password Old format: Username ý Password
                        '   #1       #2 #3  #4     #5
                        '   #1 = Username (correct Case)
                        '   #2 = Extended Ascii
                        '   #3 = Utf8
                        '   #4 = Extended Ascii
                        '   #5 = Password

                        astrSplitPassword = strPassword.Split(Chr(253))
                        ' Exactly one Chr(253) separator is required: "Name" & Chr(253) & "secret"
                        ' splits into two parts and becomes "name" & "ý" & "secret". Other part
                        ' counts only show a message, and neither stop the run nor block the flag.
                        If astrSplitPassword.Length = 2 Then
                            ' Encrypt Password To New Format
                            strPassword = strUsername.ToLower & "ý" & astrSplitPassword(1)

                            blnUpdatePassword = True
                        Else
                            gchlHandler.MLMsg_Handler("PasswordsUpdateError", MsgBoxStyle.Exclamation)

                        End If
                    Else
                        ' Password without username: prefix it with the username
                        strPassword = strUsername.ToLower & "ý" & strPassword

                        blnUpdatePassword = True
                    End If

                    ' Do we need to update the password 
                    If blnUpdatePassword Then
                        gcmlEncryption.Encrypt(strPassword)
                        strSQL = "UPDATE [User] SET " _
                            & "Password = " & gdbcConnector.Str2SQL(strPassword) _
                            & " WHERE ID = " & lngID

                        ' blnNoError tracks the most recent UPDATE, and the loop exits on the
                        ' first failure.
                        blnNoError = gdbcConnector.ExecSQL(strSQL)

                        If Not blnNoError Then
                            Exit For
                        End If
                    End If

                Next
            End With

            '==============================================
            '** Set Variable To Say These Have Been done **
            '==============================================

            If blnNoError Then

                ' Updates the SystemInfo row when one exists, or inserts one when the table is
                ' empty, so the guard at the top ends the next run early.
                strSQL = "IF EXISTS(SELECT TOP 1 ID FROM  SystemInfo) " & vbCrLf _
                    & "  UPDATE SystemInfo SET PasswordsUpdated = " & YesNoType.Yes & vbCrLf _
                    & "ELSE" & vbCrLf _
                    & "  INSERT INTO SystemInfo(PasswordsUpdated) VALUES(1) "
                gdbcConnector.ExecSQL(strSQL)

                gchlHandler.MLMsg_Handler("PasswordsUpdated", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Sub

End Class
