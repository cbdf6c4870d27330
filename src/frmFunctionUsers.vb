''' <summary>
''' Shows who can reach one application function: the function groups that contain it, the users
''' granted it through their user groups, and those user groups. Loading hands the shared handler to
''' the function lookup box. Whenever that box reports a new ID, the three trees are cleared and
''' then refilled by three queries that walk Function_FunctionGroup, UserGroup_FunctionGroup and
''' User_UserGroup. Every handler catches its own exceptions and passes them, with its method name
''' taken from reflection, to gchlHandler.Err_Handler, so gchlHandler and gdbcConnector must be set
''' before the form opens.
''' </summary>
Public Class frmFunctionUsers
    Private Sub frmFunctionUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            InitialiseTextboxes()
        Catch Ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, Ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Runs from Load to give the lookup box the same shared handler that this form reports its
    ''' errors to.
    ''' </summary>
    Private Sub InitialiseTextboxes()
        Try
            txtFunction.CentralHandler = gchlHandler
        Catch Ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, Ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub txtFunction_ID_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFunction.ID_Changed
        Try
            Dim strSQL As String
            Dim datData As DataSet
            Dim nodNode As TreeNode
            Dim datRow As DataRow

            ' All three trees are cleared first, so an ID of zero or less leaves them empty
            ' instead of showing the previous function's results.
            trvFunctionGroups.Nodes.Clear()
            trvUsers.Nodes.Clear()
            trvUserGroups.Nodes.Clear()

            If txtFunction.ID > 0 Then
                ' Users reach the function through a function group, then a user group, then their
                ' membership. DISTINCT keeps a user only once even when, for example, two of their
                ' user groups both grant the function.
                strSQL = "SELECT DISTINCT [User].[ID], [User].[UserName], [User].[Name] "
                strSQL &= " FROM [Function_FunctionGroup] "
                strSQL &= " INNER JOIN [UserGroup_FunctionGroup] ON [UserGroup_FunctionGroup].[FunctionGroupID] = [Function_FunctionGroup].[FunctionGroupID] "
                strSQL &= " INNER JOIN [User_UserGroup] ON [User_UserGroup].[UserGroupID] = [UserGroup_FunctionGroup].[UserGroupID] "
                strSQL &= " INNER JOIN [User] ON [User].[ID] = [User_UserGroup].[UserID] "
                strSQL &= " WHERE [Function_FunctionGroup].[FunctionID] = " & txtFunction.ID
                strSQL &= " ORDER BY [User].[UserName] "

                datData = gdbcConnector.GetDataSet(strSQL)
                ' Only the Error result is reported, using the connector's stored exception. Both
                ' other results fall through to filling the tree from the first table.
                Select Case gdbcConnector.DatasetIsEmpty(datData)
                    Case DBConnector.TrueFalseErrorType.Error
                        gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, gdbcConnector.GetErrorException(), MsgBoxStyle.Critical)
                    Case Else
                        For Each datRow In datData.Tables(0).Rows
                            nodNode = New TreeNode
                            ' A row with UserName admin and Name Administrator shows as [admin]
                            ' Administrator. The Tag keeps the user ID, and ImageIndex 1 picks the
                            ' second image of the tree's image list.
                            nodNode.Text = "[" & datRow("UserName").ToString & "] " & datRow("Name")
                            nodNode.Tag = datRow("ID")
                            nodNode.ImageIndex = 1
                            trvUsers.Nodes.Add(nodNode)
                        Next
                End Select

                ' These are the function groups that hold the function directly, ordered by code.
                ' There is no user join here, so groups that no user group uses still appear.
                strSQL = "SELECT DISTINCT [FunctionGroup].[ID], [FunctionGroup].[Code], [FunctionGroup].[Description] "
                strSQL &= " FROM [Function_FunctionGroup] "
                strSQL &= " INNER JOIN [FunctionGroup] ON [FunctionGroup].[ID] = [Function_FunctionGroup].[FunctionGroupID] "
                strSQL &= " WHERE [Function_FunctionGroup].[FunctionID] = " & txtFunction.ID
                strSQL &= " ORDER BY [FunctionGroup].[Code] "

                datData = gdbcConnector.GetDataSet(strSQL)
                Select Case gdbcConnector.DatasetIsEmpty(datData)
                    Case DBConnector.TrueFalseErrorType.Error
                        gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, gdbcConnector.GetErrorException(), MsgBoxStyle.Critical)
                    Case Else
                        For Each datRow In datData.Tables(0).Rows
                            nodNode = New TreeNode
                            nodNode.Text = "[" & datRow("Code").ToString & "] " & datRow("Description")
                            nodNode.Tag = datRow("ID")
                            trvFunctionGroups.Nodes.Add(nodNode)
                        Next
                End Select

                ' The inner join on User_UserGroup keeps only user groups that have members. A
                ' group with three members returns three rows, which DISTINCT folds into one.
                strSQL = "SELECT DISTINCT [UserGroup].[ID], [UserGroup].[Code], [UserGroup].[Description] "
                strSQL &= " FROM [Function_FunctionGroup] "
                strSQL &= " INNER JOIN [UserGroup_FunctionGroup] ON [UserGroup_FunctionGroup].[FunctionGroupID] = [Function_FunctionGroup].[FunctionGroupID] "
                strSQL &= " INNER JOIN [User_UserGroup] ON [User_UserGroup].[UserGroupID] = [UserGroup_FunctionGroup].[UserGroupID] "
                strSQL &= " INNER JOIN [UserGroup] ON [UserGroup].[ID] = [User_UserGroup].[UserGroupID] "
                strSQL &= " WHERE [Function_FunctionGroup].[FunctionID] = " & txtFunction.ID
                strSQL &= " ORDER BY [UserGroup].[Code] "

                datData = gdbcConnector.GetDataSet(strSQL)
                Select Case gdbcConnector.DatasetIsEmpty(datData)
                    Case DBConnector.TrueFalseErrorType.Error
                        gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, gdbcConnector.GetErrorException(), MsgBoxStyle.Critical)
                    Case Else
                        For Each datRow In datData.Tables(0).Rows
                            nodNode = New TreeNode
                            nodNode.Text = "[" & datRow("Code").ToString & "] " & datRow("Description")
                            nodNode.Tag = datRow("ID")
                            trvUserGroups.Nodes.Add(nodNode)
                        Next
                End Select
            End If
        Catch Ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, Ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the lookup text and the function-group and user trees.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            txtFunction.Text = ""
            trvFunctionGroups.Nodes.Clear()
            trvUsers.Nodes.Clear()
        Catch Ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, Ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form; a failure goes to the shared handler, as in every other handler here.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            Me.Close()
        Catch Ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, Ex, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
