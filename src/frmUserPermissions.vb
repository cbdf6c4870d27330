''' <summary>
''' Shows a tree of application functions and marks the ones a chosen user can reach through their
''' user groups. On load the tree is built once from clsFunction.GetFunctions, and every node is
''' registered by function ID in _hstNodes. Each time the user textbox's ID changes,
''' LoadFunctionToTreeView unticks every node, ticks the granted functions and calls SetTickedValue
''' to push tick, untick or grey state up to the ancestors. A node's state is its image index and is
''' read back from SelectedImageIndex. LoadFunctions must have filled _hstNodes before the refresh
''' or clear code can find any node.
''' </summary>
Public Class frmUserPermissions
#Region " Private Variables "
    ''' <summary>
    ''' Maps each function ID to its TreeNode; LoadFunctions fills it, and the refresh, clear and
    ''' hover code use it to reach nodes without walking the tree.
    ''' </summary>
    Private _hstNodes As New Hashtable
#End Region

#Region " Enumerators "
    ''' <summary>
    ''' These values are assigned directly as ImageIndex and SelectedImageIndex, so a node's current
    ''' state is recovered by casting SelectedImageIndex back to this enum.
    ''' </summary>
    Private Enum TickUntickGray
        _Untick = 0
        _Tick = 1
        _Grayed = 2
    End Enum
#End Region

#Region " Form Events "
    ''' <summary>
    ''' The textbox is wired before the tree is built, so the ID_Changed handler that reloads
    ''' permissions works once a user is picked.
    ''' </summary>
    Private Sub frmUserPermissions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            InitialiseTextboxes()
            lblNodeInformation.Visible = gchlHandler.SecurityObject.Permission("")
            LoadFunctions()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region " Private Functions "
    Private Sub InitialiseTextboxes()
        Try
            txtUserName.CentralHandler = gchlHandler
            txtUserName.DetailsObject = New clsUser
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub LoadFunctions()
        Try
            Dim intRowIndex As Integer
            Dim ndeNewNode As TreeNode
            Dim ndeNode As TreeNode
            Dim slNodes As SortedList

            ' Redraw is suspended while nodes are added; EndUpdate sits after the Try block, so it
            ' still runs when an error is caught here.
            tvrLANTAVIAFunctions.BeginUpdate()
            tvrLANTAVIAFunctions.Nodes.Clear()

            ' Cleared together with the tree so no ID still points at a node that was just
            ' removed.
            _hstNodes.Clear()

            slNodes = clsFunction.GetFunctions(LANTAVIA_Enums.enumFunctionType._ftLANTAVIAFunction)

            ' A parent is found only if it was added earlier in this loop, so the sorted list must
            ' put parents first; an item whose ParentID comes later (say parent 5 listed after its
            ' child) is reported and placed at the root.
            For Each item As Object In slNodes
                ndeNewNode = New TreeNode(item.Value.Description)
                ndeNewNode.Tag = item.Value.ID
                ndeNewNode.Name = item.Value.Code

                ndeNewNode.ForeColor = LANTAVIA_Enums.clsMenuItemCommon.GetMenuItemForeColor(CType(item.Value.Type, LANTAVIA_Enums.enumLANTAVIAMenuItemType), False)

                ' A ParentID of 0 marks a top-level function.
                If item.Value.ParentID = 0 Then
                    tvrLANTAVIAFunctions.Nodes.Add(ndeNewNode)
                Else
                    ndeNode = CType(_hstNodes(item.Value.ParentID), TreeNode)

                    If IsNothing(ndeNode) Then
                        MessageBox.Show("Error loading node - " & item.Value.Code & " - " & item.Value.Description & " cannot find parent node. Sorting positions may have become corrupted.")
                        tvrLANTAVIAFunctions.Nodes.Add(ndeNewNode)
                    Else
                        ndeNode.Nodes.Add(ndeNewNode)
                    End If
                End If

                ' Registered after placement; a repeated ID overwrites the lookup entry, though
                ' both nodes stay in the tree.
                _hstNodes.Item(item.Value.ID) = ndeNewNode
            Next

            ' Collapsing everything and then expanding only the roots leaves just the first level
            ' of children visible.
            tvrLANTAVIAFunctions.CollapseAll()

            For intRowIndex = 0 To tvrLANTAVIAFunctions.Nodes.Count - 1
                tvrLANTAVIAFunctions.Nodes(intRowIndex).Expand()
            Next

            tvrLANTAVIAFunctions.TopNode = tvrLANTAVIAFunctions.Nodes(0)
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        tvrLANTAVIAFunctions.EndUpdate()
    End Sub

    ''' <summary>
    ''' Rebuilds the tick state for the user currently in txtUserName. It relies on the node set
    ''' from LoadFunctions and calls SetTickedValue to keep ancestors consistent.
    ''' </summary>
    Public Function LoadFunctionToTreeView() As Boolean

        Dim datFunctions As DataSet
        Dim intRowIndex As Integer
        Dim ndeCheckItem As TreeNode
        Dim ndeNode As TreeNode
        Dim blnAnyDifferent As Boolean
        Dim eTickUntickGray As TickUntickGray

        Try
            Dim strSQL As String
            strSQL = GetSQL_GetUserPermissions(txtUserName.ID)
            datFunctions = gdbcConnector.GetDataSet(strSQL)

            ' Every node is reset first, because the query returns only granted functions and
            ' ticks left from a previous user would otherwise remain.
            For Each lngKey As Long In _hstNodes.Keys
                ndeNode = CType(_hstNodes.Item(lngKey), TreeNode)
                ndeNode.Checked = False
                ndeNode.ImageIndex = TickUntickGray._Untick
                ndeNode.SelectedImageIndex = ndeNode.ImageIndex
            Next

            ' Rows are applied only when the dataset has data; an empty result leaves everything
            ' unticked, and an error is passed to the handler.
            Select Case gdbcConnector.DatasetIsEmpty(datFunctions)
                Case DBConnector.TrueFalseErrorType._False
                    With datFunctions.Tables(0)
                        For intRowIndex = 0 To .Rows.Count - 1
                            With .Rows(intRowIndex)
                                ' A FunctionID with no node in the lookup is skipped.
                                ndeNode = CType(_hstNodes.Item(.Item("FunctionID")), TreeNode)

                                If ndeNode Is Nothing Then
                                    Continue For
                                End If

                                If ndeNode.SelectedImageIndex = TickUntickGray._Grayed Then
                                    ' A child's row came first and greyed this node; its own row
                                    ' does not change that its children differ.
                                ElseIf .Item("Checked") = DBConnector.YesNoType._Yes Then
                                    ndeNode.Checked = True
                                    ndeNode.ImageIndex = TickUntickGray._Tick
                                    ndeNode.SelectedImageIndex = ndeNode.ImageIndex
                                Else
                                    ndeNode.Checked = False
                                    ndeNode.ImageIndex = TickUntickGray._Untick
                                    ndeNode.SelectedImageIndex = ndeNode.ImageIndex
                                End If

                                ' A node greyed by an earlier child row keeps state 2 here, and
                                ' that grey is what gets compared with its siblings.
                                eTickUntickGray = CType(ndeNode.SelectedImageIndex, TickUntickGray)

                                ' Example: parent P has children A and B, both unticked. A's row
                                ' ticks A (1) while B is still 0, so P and its ancestors go grey.
                                ' B's row then ticks B, every sibling is 1, and SetTickedValue(P,
                                ' Tick) re-evaluates P against its own siblings.
                                If Not ndeNode.Parent Is Nothing Then
                                    'Look at the child nodes and if any are different then all need to be set to gray
                                    '  otherwise the parent node will become ticked or unticked and hide the taht fact
                                    '  that this node is incorrectly assigned
                                    blnAnyDifferent = False
                                    ndeCheckItem = ndeNode.Parent
                                    ' The loop includes the node itself, which always matches, so
                                    ' only siblings can make the parent grey.
                                    For intChildIndex As Integer = 0 To ndeCheckItem.Nodes.Count - 1
                                        If ndeCheckItem.Nodes(intChildIndex).SelectedImageIndex <> eTickUntickGray Then
                                            SetTickedValue(ndeCheckItem, TickUntickGray._Grayed)
                                            blnAnyDifferent = True
                                            Exit For
                                        End If
                                    Next

                                    If blnAnyDifferent = False Then
                                        SetTickedValue(ndeCheckItem, eTickUntickGray)
                                    End If
                                End If
                            End With
                        Next
                    End With
                Case DBConnector.TrueFalseErrorType._Error
                    gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, gdbcConnector.GetErrorException, MsgBoxStyle.Critical)
            End Select

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

    End Function

    ''' <summary>
    ''' Sets one node's state and then recurses through each ancestor up to the root, so the work
    ''' grows with the node's depth.
    ''' </summary>
    Private Sub SetTickedValue(ByVal ndeNode As TreeNode, ByVal eTickValue As TickUntickGray)
        Dim eChildValue As TickUntickGray

        Try
            ndeNode.ImageIndex = eTickValue
            ndeNode.SelectedImageIndex = eTickValue

            ' Checked is set for both tick and grey but never cleared here, so an untick keeps
            ' whatever Checked the caller left; the reset loops clear it first.
            If eTickValue <> TickUntickGray._Untick Then
                ndeNode.Checked = True
            End If

            If Not ndeNode.Parent Is Nothing Then
                Dim ndeParentNode As TreeNode = ndeNode.Parent
                ' Grey passes unchanged to every ancestor, because a parent with a mixed subtree
                ' is itself mixed.
                If eTickValue = TickUntickGray._Grayed Then
                    'If it is grayed we know that the parent node is also grayed
                    eChildValue = TickUntickGray._Grayed
                Else
                    'If this node has been ticked or unticked then check sibling nodes to see whether the
                    '  parent node should be set to the same value or set to grayed
                    Dim blnAnyDifferent As Boolean = False
                    ' The parent takes the new value only if all of its children, this node
                    ' included, already hold it; one mismatch makes it grey.
                    For intChildIndex As Integer = 0 To ndeParentNode.Nodes.Count - 1
                        If ndeParentNode.Nodes(intChildIndex).SelectedImageIndex <> eTickValue Then
                            eChildValue = TickUntickGray._Grayed
                            blnAnyDifferent = True
                            Exit For
                        End If
                    Next

                    If blnAnyDifferent = False Then
                        eChildValue = eTickValue
                    End If
                End If

                'Recurse up the tree structure setting the value of the parent node.
                SetTickedValue(ndeNode.Parent, eChildValue)
            End If
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the user's groups to their function groups and then to the functions those groups
    ''' contain. DISTINCT returns a function once even when several groups grant it. If an error is
    ''' caught, whatever text was built so far is returned.
    ''' </summary>
    Private Shared Function GetSQL_GetUserPermissions(ByVal lUserID As Long) As String
        Dim strSQL As String = ""

        Try
            strSQL &= " SELECT "
            strSQL &= "   DISTINCT [Function_FunctionGroup].[FunctionID] "
            ' Yes is written into the query as a literal, so every returned row reads as granted.
            strSQL &= ", " & DBConnector.YesNoType._Yes & " AS [Checked] "

            strSQL &= " FROM "
            strSQL &= "   [User_UserGroup] "
            strSQL &= " INNER JOIN [UserGroup_FunctionGroup] ON [UserGroup_FunctionGroup].UserGroupID = [User_UserGroup].UserGroupID "
            strSQL &= " INNER JOIN [Function_FunctionGroup] ON [Function_FunctionGroup].[FunctionGroupID] = [UserGroup_FunctionGroup].FunctionGroupID "

            ' The numeric user ID is concatenated straight into the WHERE clause.
            strSQL &= " WHERE User_UserGroup.UserID = " & lUserID
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        Return strSQL
    End Function
#End Region

#Region " Control Events "
    ''' <summary>
    ''' Blanks the user name and the hover label and unticks every registered node without reloading
    ''' the tree.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Dim ndeNode As TreeNode

        Try
            txtUserName.Text = ""

            For Each lngKey As Long In _hstNodes.Keys
                ndeNode = CType(_hstNodes.Item(lngKey), TreeNode)
                ndeNode.Checked = False
                ndeNode.ImageIndex = TickUntickGray._Untick
                ndeNode.SelectedImageIndex = ndeNode.ImageIndex
            Next

            lblNodeInformation.Text = ""
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            Me.Close()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the hovered node's Name, which LoadFunctions set to the function's Code.
    ''' </summary>
    Private Sub Functions_NodeMouseHover(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseHoverEventArgs) Handles tvrLANTAVIAFunctions.NodeMouseHover
        Try
            Dim n As System.Windows.Forms.TreeNode = e.Node
            If Not n Is Nothing Then
                lblNodeInformation.Text = n.Name
            End If
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every user ID change, so the tree always reflects the user currently selected.
    ''' </summary>
    Private Sub txtUserName_ID_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.ID_Changed
        Try
            LoadFunctionToTreeView()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
