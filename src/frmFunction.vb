Imports CommonLibrary.HandlerBase
Imports LANTAVIA_Enums
Imports DBStructure
Imports DBConnector
Imports ManageParameters
''' <summary>
''' Edits the function tree in memory. Each node carries the function ID in Tag, and _lstFunctions
''' maps that ID to its cls_Function. Nothing is written until Save. In Edit mode a record lock is
''' taken in Load and released in Closed.
''' </summary>
Public Class frmFunction
    Inherits System.Windows.Forms.Form

    Private _ndeSelectedNode As TreeNode

    Private _lstFunctions As New SortedList    'List of functions
    Private _iNodeCounter As Integer    'Used to allocate sorting position to a function - so that 
    ' they can be saved in correct sort order

    Private _eMode As enumFormOpeningMode   'Maintain or view function list
    Private _lLockTypeID As Long   's_Param.Security Record Lock Type from database
    Private _bWebMode As Boolean    'The form is accessbile for web actions

#Region " Standard Properties "
    Public Property Mode() As enumFormOpeningMode
        Get
            Return _eMode
        End Get
        Set(ByVal Value As enumFormOpeningMode)
            _eMode = Value
            Select Case _eMode
                Case enumFormOpeningMode.NewRecord
                    Me.Text = "Functions -  Entry"
                    Me.Name = "frmFunctionEntry"

                Case enumFormOpeningMode.Edit
                    Me.Text = "Maintain Functions"
                    ' WebMode has to be set before Mode for the web title to appear.
                    If Me.WebMode Then Me.Text = "Maintain Web Functions"
                    Me.Name = "frmFunctionEdit"

                Case enumFormOpeningMode.View
                    Me.Text = "Functions - View"
                    Me.Name = "frmFunctionView"
                    ' Controls become read-only as soon as Mode is set, before Load runs.
                    ChangeReadonly(True)
                Case Else
                    'Do nothing
            End Select
        End Set
    End Property

    Public Property WebMode() As Boolean
        Get
            Return _bWebMode
        End Get
        Set(ByVal Value As Boolean)
            _bWebMode = Value
        End Set
    End Property

#End Region

#Region " Context Menu  "
    Private WithEvents mnuAdd As MenuItem
    Private WithEvents mnuEdit As MenuItem
    Private WithEvents mnuDelete As MenuItem
    Private WithEvents mnuInsertAfter As MenuItem
    Private WithEvents mnuInsertBefore As MenuItem
    Private WithEvents mnuView As MenuItem


    Private Sub mnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        'Add a new node to the bottom of everything else
        Try
            Dim parentNode As TreeNode = _ndeSelectedNode
            Dim ndeAdd As TreeNode = GetNewNode()

            ' GetNewNode never returns Nothing, so the Tag test is what stops the add when the
            ' dialog was cancelled.
            If ndeAdd Is Nothing OrElse ndeAdd.Tag Is Nothing Then Exit Sub
            Dim typAdd As cls_Function = CType(_lstFunctions(ndeAdd.Tag), cls_Function)

            'If no parent selected then add at the parent level
            If parentNode Is Nothing Then
                typAdd.ParentID = 0
                trvFunctions.Nodes.Add(ndeAdd)

            Else
                'Add the new node as a child of the selected node
                Dim typWithin As cls_Function = CType(_lstFunctions(parentNode.Tag), cls_Function)
                ' For a parent added in this session, typWithin.ID is its tick value, which the
                ' child carries as ParentID.
                typAdd.ParentID = typWithin.ID

                parentNode.Nodes.Add(ndeAdd)
            End If

            trvFunctions.SelectedNode = ndeAdd

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        'Edit the current node
        Try
            If _ndeSelectedNode Is Nothing Then
                gchlHandler.MLMsg_Handler("frmFunction_1", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Declared As Object, so the members below are bound at run time. A wrong name only
            ' fails when this code runs.
            Dim frmFunc As Object = New frmFunctionItem
            Dim typEdit As cls_Function = CType(_lstFunctions(_ndeSelectedNode.Tag), cls_Function)

            frmFunc.WebMode = _bWebMode
            frmFunc.Mode = enumFormOpeningMode.Edit
            frmFunc.FunctionClass = typEdit
            gchlHandler.MultiLingualObject.ChangeLanguage(frmFunc)
            frmFunc.ShowDialog()

            ' The node text is refreshed from typEdit whatever the dialog returned.
            _ndeSelectedNode.Text = typEdit.Description

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub mnuInsertAfter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertAfter.Click
        'Insert a new node after the current one
        Try
            If _ndeSelectedNode Is Nothing Then
                gchlHandler.MLMsg_Handler("frmFunction_1", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim parentNode As TreeNode = _ndeSelectedNode
            Dim ndeInsertAfter As TreeNode = GetNewNode()

            If ndeInsertAfter Is Nothing OrElse ndeInsertAfter.Tag Is Nothing Then Exit Sub
            Dim typInsert As cls_Function = CType(_lstFunctions(ndeInsertAfter.Tag), cls_Function)

            'If at first level then add at the parent level
            If parentNode.Parent Is Nothing Then
                ' The new node becomes a sibling after the selected node. It takes the selected
                ' node's parent as its own parent, not the selected node.
                trvFunctions.Nodes.Insert(parentNode.Index + 1, ndeInsertAfter)
                typInsert.ParentID = 0

            Else
                Dim typWithin As cls_Function = CType(_lstFunctions(parentNode.Parent.Tag), cls_Function)

                typInsert.ParentID = typWithin.ID
                parentNode.Parent.Nodes.Insert(parentNode.Index + 1, ndeInsertAfter)
            End If

            trvFunctions.SelectedNode = ndeInsertAfter

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub mnuInsertBefore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertBefore.Click
        'Insert a new node before the current one
        Try
            If _ndeSelectedNode Is Nothing Then
                gchlHandler.MLMsg_Handler("frmFunction_1", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim iIndex As Integer
            Dim parentNode As TreeNode = _ndeSelectedNode
            Dim ndeInsert As TreeNode = GetNewNode()

            If ndeInsert Is Nothing OrElse ndeInsert.Tag Is Nothing Then Exit Sub
            Dim typInsert As cls_Function = CType(_lstFunctions(ndeInsert.Tag), cls_Function)

            iIndex = parentNode.Index

            'If at first level then add at the parent level
            If parentNode.Parent Is Nothing Then
                ' Inserting at the selected node's own index pushes that node down one place.
                trvFunctions.Nodes.Insert(iIndex, ndeInsert)
                typInsert.ParentID = 0

            Else
                Dim typWithin As cls_Function = CType(_lstFunctions(parentNode.Parent.Tag), cls_Function)

                typInsert.ParentID = typWithin.ID
                parentNode.Parent.Nodes.Insert(iIndex, ndeInsert)
            End If

            trvFunctions.SelectedNode = ndeInsert

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Function GetNewNode() As TreeNode
        'Creates a new function and add it to the functions list - GetNewNode
        Dim ndeNew As New TreeNode
        Try
            'New functions class - to add to list
            Dim typFunc As New cls_Function

            Dim frmFunc As Object = New frmFunctionItem

            frmFunc.Mode = enumFormOpeningMode.NewRecord
            frmFunc.FunctionClass = typFunc
            frmFunc.WebMode = _bWebMode
            gchlHandler.MultiLingualObject.ChangeLanguage(frmFunc)

            Dim frmResult As DialogResult = frmFunc.ShowDialog()

            If frmResult = DialogResult.OK Then
                ndeNew = New TreeNode(typFunc.Description)

                'Give each node a unique id - which will become it's sorting order to be 
                ' saved into s_Function table
                'Done by adding a long value to the tag
                ndeNew.Tag = Now.Ticks

                ' The tick count serves as the function's ID and its key in _lstFunctions until it
                ' is saved. Children added under this node take the same value as their ParentID.
                typFunc.ID = ndeNew.Tag
                _lstFunctions(ndeNew.Tag) = typFunc
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try

        ' When the dialog is not confirmed, this is the empty node created at the top, with no Tag
        ' and no entry in _lstFunctions. The result is never Nothing.
        Return ndeNew
    End Function


    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        'Delete the current node
        Try
            If _ndeSelectedNode Is Nothing Then
                gchlHandler.MLMsg_Handler("frmFunction_1", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Confirmation is asked only when children would be removed with the node. A leaf is
            ' removed without a prompt.
            If _ndeSelectedNode.Nodes.Count > 0 Then
                Dim iResult As MsgBoxResult = gchlHandler.MLMsg_Handler("frmFunction_2", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                If iResult <> MsgBoxResult.Yes Then Exit Sub
            End If

            'Remove children as well.
            DeleteChildren(_ndeSelectedNode)
            _ndeSelectedNode = Nothing

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub DeleteChildren(ByVal ndeNode As TreeNode)
        ' Delete the descendent Nodes from the TreeView.
        ' Do this recursively so theraversal works properly

        Try
            Dim iNdx As Integer
            ' Each recursive call removes ndeNode.Nodes(0), so the next child moves up to index 0.
            ' The upper bound is fixed when the loop starts, so the loop runs once per original
            ' child.
            For iNdx = 0 To ndeNode.Nodes.Count - 1
                DeleteChildren(ndeNode.Nodes(0))
            Next iNdx

            Dim typFunc As cls_Function = CType(_lstFunctions(ndeNode.Tag), cls_Function)
            ' The function stays in _lstFunctions with this flag set, so SaveFunctions still sends
            ' it after it has left the tree. Only a reload from the database drops it.
            typFunc._IsDeleted = True
            ndeNode.Remove()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub mnuView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView.Click
        'Open form with the selected node's details loaded
        Try
            If _ndeSelectedNode Is Nothing Then Exit Sub

            Dim typMain As cls_Function = CType(_lstFunctions(_ndeSelectedNode.Tag), cls_Function)

            Dim frmFunc As frmFunctionItem = New frmFunctionItem
            frmFunc.WebMode = _bWebMode
            frmFunc.Mode = enumFormOpeningMode.View
            frmFunc.FunctionClass = typMain
            frmFunc.ShowDialog()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    Private Sub frmFunction_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load all the functions available
        Try
            Dim strLockedBy As String = ""
            Dim bLockFailed As Boolean = False


            _lLockTypeID = gtypConnection.prmParameters.GetParamID("RECORD_LOCK_TYPE", Search_Media, "231", SearchParam_SortByTypes.FileLoadOrder)

            'Check whether the record is in edit if so set _eMode = View and continue.  
            'Otherwise, lock the record
            If _eMode = enumFormOpeningMode.Edit Then
                ' A False result followed by a successful LockRecord keeps the form in Edit mode.
                ' True and Error results drop it to View.
                Select Case clsRecordLock.CheckLock(_lLockTypeID, 0, False, gtypConnection, strLockedBy, "", 0)
                    Case TrueFalseErrorType.False
                        If Not clsRecordLock.LockRecord(_lLockTypeID, 0, gtypConnection, Me.Text) Then
                            bLockFailed = True
                        End If
                    Case TrueFalseErrorType.True
                        gchlHandler.MLMsg_Handler("stdRecordLocked", MsgBoxStyle.Exclamation, strLockedBy)
                        bLockFailed = True
                    Case TrueFalseErrorType.Error
                        clsRecordLock.LockRecord(_lLockTypeID, 0, gtypConnection, Me.Text)
                        ' View mode never unlocks, so the lock is given back here.
                        clsRecordLock.UnLockRecord(_lLockTypeID, 0, gtypConnection)
                        bLockFailed = True
                    Case Else
                        'Do nothing.
                End Select

                If bLockFailed Then
                    ' Closed unlocks only in Edit mode, so after this switch the form never calls
                    ' UnLockRecord. The switch also comes before LoadFunctions and the menu setup
                    ' below, which read _eMode.
                    _eMode = enumFormOpeningMode.View
                    ChangeReadonly(True)
                End If
            End If

            LoadFunctions()

            If _eMode = enumFormOpeningMode.View Then
                mnuInsertAfter.Visible = False
                mnuInsertBefore.Visible = False
                mnuEdit.Visible = False
                mnuDelete.Visible = False
                mnuAdd.Visible = False
                mnuView.Visible = True
            Else
                mnuView.Visible = False
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub frmFunction_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ' Load and AfterSelect set Visible on these items, so they depend on this menu already
            ' existing. The Nothing test makes it get built only once.
            If trvFunctions.ContextMenu Is Nothing Then

                Dim cm As New ContextMenu

                mnuAdd = New MenuItem("New")
                mnuEdit = New MenuItem("Edit")
                mnuDelete = New MenuItem("Delete")
                mnuInsertBefore = New MenuItem("Insert Before")
                mnuInsertAfter = New MenuItem("Insert After")
                mnuView = New MenuItem("View")

                With cm.MenuItems
                    .Add(mnuAdd)
                    .Add(mnuEdit)
                    .Add(mnuDelete)
                    .Add(mnuInsertBefore)
                    .Add(mnuInsertAfter)
                    .Add(mnuView)
                End With

                trvFunctions.ContextMenu = cm
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub frmFunction_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Try
            If _eMode = enumFormOpeningMode.Edit Then
                clsRecordLock.UnLockRecord(_lLockTypeID, 0, gtypConnection)
            End If
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The base Refresh only repaints. This override reloads from the database instead and does not
    ''' call MyBase.Refresh, so any caller loses unsaved changes.
    ''' </summary>
    Public Overrides Sub Refresh()
        ' Mono's Control.OnEnabledChanged calls Refresh whenever a modal dialog disables and
        ' re-enables the open forms; only a caller's Refresh reloads, or unsaved changes are lost.
        If New StackFrame(1).GetMethod().Name = "OnEnabledChanged" Then Exit Sub
        'Reload all the functions available
        Try
            LoadFunctions()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Reload all the functions available
        Try
            LoadFunctions()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'Save all the functions
        Try
            SaveFunctions()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        'Close the form
        Try
            Me.Close()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        Try
            MoveUp()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        Try
            MoveDown()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnMoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveLeft.Click
        Try
            MoveLeft()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnMoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveRight.Click
        Try
            MoveRight()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub MoveDown()
        Try
            If _ndeSelectedNode Is Nothing Then Exit Sub

            Dim ndeMove As TreeNode = _ndeSelectedNode
            Dim ndeParent As TreeNode
            Dim iIndex As Integer

            ' The node can move only if there is a node below
            ' it with the same parent.
            trvFunctions.BeginUpdate()

            ' See if the node is at the root or not.
            If ndeMove.Parent Is Nothing Then
                ' This node is at the root.
                If trvFunctions.Nodes.Count - 1 = ndeMove.Index Then
                    ' BeginUpdate has already run, so every exit from here on must call EndUpdate
                    ' to let the tree repaint.
                    trvFunctions.EndUpdate()
                    Exit Sub
                End If

                ' The position is read before Remove (Mono's Index of a removed node is 0). In
                ' [A, B, C], moving A leaves [B, C], and inserting at 0 + 1 gives [B, A, C].
                iIndex = ndeMove.Index
                ndeMove.Remove()
                trvFunctions.Nodes.Insert(iIndex + 1, ndeMove)

            Else
                ' This node is a child.
                ndeParent = ndeMove.Parent

                ' Can't move down the last node.
                If ndeParent.Nodes.Count - 1 = ndeMove.Index Then
                    trvFunctions.EndUpdate()
                    Exit Sub
                End If

                ' Move the node over one position.
                iIndex = ndeMove.Index
                ndeMove.Remove()
                ndeParent.Nodes.Insert(iIndex + 1, ndeMove)
            End If

            trvFunctions.SelectedNode = ndeMove
            trvFunctions.EndUpdate()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            trvFunctions.EndUpdate()
        End Try
    End Sub

    Private Sub MoveUp()
        Try
            If _ndeSelectedNode Is Nothing Then Exit Sub
            ' The node can move only if there is a node above it with the same parent.
            If _ndeSelectedNode.Index = 0 Then Exit Sub

            Dim ndeMove As TreeNode = _ndeSelectedNode
            Dim ndeParent As TreeNode
            Dim iIndex As Integer

            trvFunctions.BeginUpdate()

            ' See if the node is at the root or not.
            If ndeMove.Parent Is Nothing Then
                ' This node is at the root. Move it up one position at the root. As in MoveDown,
                ' the position is read before Remove. In [A, B, C], moving B leaves [A, C], and
                ' inserting at 1 - 1 gives [B, A, C].
                iIndex = ndeMove.Index
                ndeMove.Remove()
                trvFunctions.Nodes.Insert(iIndex - 1, ndeMove)

            Else
                ' This node is a child. Move it up one position in its subtree.
                ndeParent = ndeMove.Parent
                iIndex = ndeMove.Index
                ndeMove.Remove()
                ndeParent.Nodes.Insert(iIndex - 1, ndeMove)
            End If

            trvFunctions.SelectedNode = ndeMove
            trvFunctions.EndUpdate()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            trvFunctions.EndUpdate()
        End Try
    End Sub

    Private Sub MoveLeft()
        Try
            If _ndeSelectedNode Is Nothing Then Exit Sub
            ' The node cannot move if it has no parent.
            If _ndeSelectedNode.Parent Is Nothing Then Exit Sub

            Dim ndeMove As TreeNode = _ndeSelectedNode
            Dim ndeParent As TreeNode
            Dim iIndex As Integer

            trvFunctions.BeginUpdate()

            ' Read before the node is detached, since removal clears Parent. The node lands
            ' directly after its former parent: for a child of the second root node, iIndex is 2
            ' and it becomes the third root.
            iIndex = ndeMove.Parent.Index + 1
            Dim typFunc As cls_Function = CType(_lstFunctions(ndeMove.Tag), cls_Function)

            If ndeMove.Parent.Parent Is Nothing Then
                ' The node is becoming a root.
                ndeMove.Parent.Nodes.Remove(ndeMove)
                trvFunctions.Nodes.Insert(iIndex, ndeMove)
                typFunc.ParentID = 0

            Else
                ' Move the node left one level.
                ndeParent = ndeMove.Parent.Parent
                ndeMove.Parent.Nodes.Remove(ndeMove)
                ndeParent.Nodes.Insert(iIndex, ndeMove)

                Dim typWithin As cls_Function = CType(_lstFunctions(ndeParent.Tag), cls_Function)
                typFunc.ParentID = typWithin.ID
            End If

            trvFunctions.SelectedNode = ndeMove
            trvFunctions.EndUpdate()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            trvFunctions.EndUpdate()
        End Try
    End Sub

    Private Sub MoveRight()
        Try
            If _ndeSelectedNode Is Nothing Then Exit Sub

            Dim ndeMove As TreeNode = _ndeSelectedNode
            ' The node cannot move if there is no sibling before it.
            If ndeMove.Index = 0 Then Exit Sub

            Dim ndeSibling As TreeNode
            trvFunctions.BeginUpdate()

            ' See if the node is at the root or not.
            If ndeMove.Parent Is Nothing Then
                ' The node is at the root.
                ndeSibling = trvFunctions.Nodes(ndeMove.Index - 1)
                trvFunctions.Nodes.Remove(ndeMove)

            Else
                ' The node is not at the root.
                ' Find the sibling.
                ndeSibling = ndeMove.Parent.Nodes(ndeMove.Index - 1)
                ndeMove.Parent.Nodes.Remove(ndeMove)
            End If

            ' The node becomes the last child of the sibling that was above it, after any children
            ' that sibling already has.
            Dim typFunc As cls_Function = CType(_lstFunctions(ndeMove.Tag), cls_Function)
            Dim typWithin As cls_Function = CType(_lstFunctions(ndeSibling.Tag), cls_Function)

            typFunc.ParentID = typWithin.ID
            ndeSibling.Nodes.Add(ndeMove)
            trvFunctions.EndUpdate()
            trvFunctions.SelectedNode = ndeMove

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            trvFunctions.EndUpdate()
        End Try
    End Sub

    Private Sub LoadFunctions()
        'Load all the functions available
        Try
            Dim cnt As Long             'loop control
            Dim htblNodes As New Hashtable   'Hashtable for nodes to store ID and node reference. 
            ' Key ID contains parent node to which new node will be added.

            trvFunctions.Nodes.Clear()
            ' Both the tree and _lstFunctions are rebuilt from the database, so Cancel and Refresh
            ' discard the unsaved changes held in them.
            _lstFunctions.Clear()

            'Main variables in load procedure.
            Dim typFunc As cls_Function             'Loop counter - Add into list object
            Dim ndeSub As TreeNode          'Contains the current added node.
            Dim ndeParent As TreeNode       'Contains the parent node

            Dim lstFunctions As SortedList      'Contains the functions - sorted by their
            ' ordering for browsing.

            If _bWebMode Then
                lstFunctions = clsFunction.GetFunctions(enumFunctionType.Web)
            Else
                lstFunctions = clsFunction.GetFunctions(enumFunctionType.Normal)
            End If

            'Contains the function information.
            For cnt = 0 To lstFunctions.Count - 1
                'Add current function to treeview.
                'We move through the loop - if end of a loop found then we return to 
                '  the parent using the parent tree hashtable

                'Add the function information into node.
                typFunc = CType(lstFunctions.GetByIndex(CInt(cnt)), cls_Function)

                'Add node to tree view.
                ndeSub = New TreeNode(typFunc.Description)
                ndeSub.Tag = typFunc.ID

                'Add node to treeview or sublevel node depending upon current level.
                If typFunc.ParentID = 0 Then
                    trvFunctions.Nodes.Add(ndeSub)
                Else
                    'Find the parent node holding current node and add the sublevel node 
                    ' under that node.
                    ndeParent = CType(htblNodes(typFunc.ParentID), TreeNode)
                    If IsNothing(ndeParent) Then
                        MessageBox.Show("Error loading node - " & typFunc.Code & " - " & typFunc.Description & " cannot find parent node. Sorting positions may have become corrupted.")
                        trvFunctions.Nodes.Add(ndeSub)
                    Else
                        ndeParent.Nodes.Add(ndeSub)
                    End If
                End If

                'add node to Hashtable.
                htblNodes(typFunc.ID) = ndeSub


                'Finally add the function information to an array so that it can be accessed later
                _lstFunctions(ndeSub.Tag) = typFunc
            Next

            htblNodes.Clear()

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub SaveFunctions()
        'Save all the function information in the database.
        Try
            Dim cnt As Integer       'Loop counter
            Dim lstFunctions As New SortedList       'List will contains all the informations.
            Dim bResult As Boolean

            If _eMode = enumFormOpeningMode.Edit Then
                ' The save goes ahead only when CheckLock returns True. Any other result,
                ' including Error, stops it.
                If clsRecordLock.CheckLock(_lLockTypeID, 0, True, gtypConnection, "", "", 0) <> TrueFalseErrorType.True Then
                    gchlHandler.MLMsg_Handler("stdNotLockedError", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If

            ' An empty tree stops the save, so a list with every function deleted is never sent.
            If trvFunctions.GetNodeCount(True) = 0 Then
                gchlHandler.MLMsg_Handler("frmFunction_2", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' If we have multiple parents, Then we will loop through each parent and, for eacj parent, 
            ' will sort the node having
            ' that parent. When they are sorted according to position, then after they are sorted and 
            ' assigned a position, then the node's are sent to the database. The database put the nodes
            ' under thier parents.
            _iNodeCounter = 0

            ' Numbering runs depth first, so a parent always gets a lower position than its
            ' children and siblings keep their screen order. For A with children B and C, followed
            ' by D, the positions are A=1, B=2, C=3, D=4. This must finish before the loop below,
            ' which carries on from _iNodeCounter.
            For cnt = 0 To trvFunctions.Nodes.Count - 1
                ' Pass the reference of the node to function which will sort it and all of its children if any.
                bResult = SortNumbers(trvFunctions.Nodes.Item(cnt))

                ' If there is some error in Sorting, then exit.
                If Not bResult Then Exit Sub
            Next

            ' Loop and save all the informations. 
            Dim typFunc As cls_Function
            For cnt = 0 To _lstFunctions.Count - 1
                typFunc = CType(_lstFunctions.GetByIndex(cnt), cls_Function)

                ' SortNumbers never numbered deleted functions because they are no longer in the
                ' tree. They are placed after the last tree position so their keys cannot replace
                ' a live entry. With five nodes in the tree numbered 1 to 5, two deleted functions
                ' get 6 and 7.
                If typFunc._IsDeleted Then
                    _iNodeCounter += 1
                    typFunc.SortingPosition = _iNodeCounter
                End If

                'Add the function information into the sortedlist.
                lstFunctions(typFunc.SortingPosition) = typFunc
            Next

            ' The list passed here is ordered by SortingPosition. On success the tree is rebuilt
            ' from GetFunctions.
            If clsFunction.SaveFunctions(lstFunctions) Then
                gchlHandler.MLMsg_Handler("frmFunction_3", MsgBoxStyle.Information)
                LoadFunctions()
            End If

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Gives ndeNode the next value of _iNodeCounter and then numbers its children in order.
    ''' Returns False once any node fails; the error has already been reported, and SaveFunctions
    ''' then saves nothing.
    ''' </summary>
    Private Function SortNumbers(ByVal ndeNode As TreeNode) As Boolean
        'Sort the functions information passed as parameters.
        Dim bResult As Boolean

        Try
            _iNodeCounter += 1
            ' Get the information of the current node.
            Dim typFunc As cls_Function = CType(_lstFunctions(ndeNode.Tag), cls_Function)

            ' Assign the number to the node.
            typFunc.SortingPosition = _iNodeCounter

            'Loop throught the children and assgin then a number.
            Dim cnt As Integer
            For cnt = 0 To ndeNode.Nodes.Count - 1
                bResult = SortNumbers(ndeNode.Nodes.Item(cnt))

                'If there is a problem in sorting some node stop sorting and exit.
                If Not bResult Then
                    Return False
                End If
            Next

            Return True
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Sub ChangeReadonly(ByVal bMakeReadonly As Boolean)
        'Change all the controls of the form to readonly, used when the form is in view mode.
        Try

            gcmlCommonFunction.ChangeReadonlyForm(Me, bMakeReadonly)


        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

#Region " Tree View Events  "
    Private Sub trvFunctions_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvFunctions.MouseDown
        'Select Node Event.
        Dim ndeSelected As TreeNode

        Try
            ndeSelected = trvFunctions.GetNodeAt(e.X, e.Y)
            ' Selecting on any mouse button makes a right-click pick the node that the context
            ' menu then acts on.
            trvFunctions.SelectedNode = ndeSelected
            ' Clicking empty space clears SelectedNode, so AfterSelect is called directly to keep
            ' _ndeSelectedNode and the menu in step. It does not read its arguments, so Nothing is
            ' passed.
            If ndeSelected Is Nothing Then trvFunctions_AfterSelect(Nothing, Nothing)

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub trvFunctions_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvFunctions.AfterSelect
        'Change the selected and last selected nodes and decide which of the options to show 
        '  from the context menu
        Try

            'Unset the font for the last selected node, and free the font made for it below
            If Not _ndeSelectedNode Is Nothing Then
                Dim fntOld As Font = _ndeSelectedNode.NodeFont
                _ndeSelectedNode.NodeFont = Nothing
                If fntOld IsNot Nothing Then fntOld.Dispose()
            End If

            'Assign to class level variables
            _ndeSelectedNode = trvFunctions.SelectedNode

            'Set bold for the selected node
            Dim bVal As Boolean
            If _ndeSelectedNode Is Nothing Then
                bVal = False
            Else
                bVal = True
                ' The selection is marked with underline. The previous node's font was reset to
                ' Nothing above, so it takes the tree font again.
                _ndeSelectedNode.NodeFont = New Font(trvFunctions.Font, FontStyle.Underline)
            End If

            ' In View mode these stay hidden, as set in Load.
            If _eMode <> enumFormOpeningMode.View Then
                'Has selected node so show disable items depending upon the selected item
                mnuInsertAfter.Visible = bVal
                mnuInsertBefore.Visible = bVal
                mnuEdit.Visible = bVal
                mnuDelete.Visible = bVal
            End If


        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    ' The form's KeyDown (KeyPreview is set in the designer): Mono's TreeView moves the selection on an
    ' arrow key before it raises its own KeyDown, so the form takes the keys first and marks a move handled.
    Private Sub frmFunction_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'KeyDown event so that Nodes can be moved up and down with ctrl + up & down arrow key
        Try
            'Only allow non-browsing keys
            If sender.ModifierKeys <> System.Windows.Forms.Keys.Control OrElse Not trvFunctions.Focused Then Exit Sub

            ' The test above passes only for Ctrl alone; Ctrl with Shift or Alt is ignored.
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Left
                    MoveLeft()

                Case System.Windows.Forms.Keys.Right
                    MoveRight()

                Case System.Windows.Forms.Keys.Up
                    MoveUp()

                Case System.Windows.Forms.Keys.Down
                    MoveDown()

                Case Else
                    Exit Sub
            End Select
            e.Handled = True

        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
End Class
