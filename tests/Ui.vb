''' <summary>Drives the real forms under Xvfb: shows them, finds their controls by name, answers their dialogs.</summary>
Public Module Ui

    Public Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    Public Function Shown(Of T As Form)(ByVal frmForm As Form) As T
        frmForm.Show()
        Pump()
        Return CType(frmForm, T)
    End Function

    Public Function Find(Of T As Control)(ByVal ctlParent As Control, ByVal sName As String) As T
        Dim actFound As Control() = ctlParent.Controls.Find(sName, True)
        Assert.True(actFound.Length > 0, sName & " not found on " & ctlParent.Name)
        Return CType(actFound(0), T)
    End Function

    Public Sub Click(ByVal ctlParent As Control, ByVal sButton As String)
        Find(Of Button)(ctlParent, sButton).PerformClick()
        Pump()
    End Sub

    ''' <summary>Types into a box and leaves it, as a user does.</summary>
    Public Sub Type(ByVal ctlParent As Control, ByVal sBox As String, ByVal sText As String)
        Dim txtBox As TextBox = Find(Of TextBox)(ctlParent, sBox)
        txtBox.Focus()
        Pump()
        txtBox.Text = sText
        txtBox.FindForm().SelectNextControl(txtBox, True, True, True, True)
        Pump()
    End Sub

    ''' <summary>Presses the mouse on a grid row's header, as a user chooses a row.</summary>
    Public Sub ClickRowHeader(ByVal grdList As DataGrid, ByVal iRow As Integer)
        Dim rctCell As Rectangle = grdList.GetCellBounds(iRow, 0)
        Dim mevClick As New MouseEventArgs(MouseButtons.Left, 1, rctCell.X - grdList.RowHeaderWidth \ 2, rctCell.Y + rctCell.Height \ 2, 0)
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grdList, {mevClick})
        Pump()
    End Sub

    ''' <summary>The rows a listing's grid shows.</summary>
    Public Function Rows(ByVal frmList As Form) As DataTable
        Return CType(Find(Of DataGrid)(frmList, "dgListing").DataSource, DataTable)
    End Function

    ''' <summary>When a modal form of type T opens, picks its row whose column 1 is sCode and presses Select (or Exit when sCode is Nothing).</summary>
    Public Sub PickWhenShown(Of T As Form)(ByVal sCode As String)
        WhenShown(Of T)(Sub(frmList)
                            If sCode Is Nothing Then
                                Click(frmList, "btnExit")
                                Return
                            End If
                            Dim grdList As DataGrid = Find(Of DataGrid)(frmList, "dgListing")
                            Dim dtbRows As DataTable = CType(grdList.DataSource, DataTable)
                            grdList.CurrentRowIndex = dtbRows.Rows.IndexOf(dtbRows.Select("Convert(" & dtbRows.Columns(1).ColumnName & ", 'System.String') = '" & sCode & "'")(0))
                            Click(frmList, "btnSelect")
                        End Sub)
    End Sub

    ''' <summary>Runs the action on the next form of type T that is shown (from a timer, as a modal dialog blocks the test).</summary>
    Public Sub WhenShown(Of T As Form)(ByVal actAnswer As Action(Of T))
        Dim tmrWait As New Timer With {.Interval = 50}
        AddHandler tmrWait.Tick, Sub()
                                     Dim frmFound As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                                     If frmFound Is Nothing Then Return
                                     tmrWait.Stop()
                                     tmrWait.Dispose()
                                     actAnswer(frmFound)
                                 End Sub
        tmrWait.Start()
    End Sub

    ''' <summary>Collects what the module writes to standard error (its messages, when the host is not interactive).</summary>
    Public Function CaptureMessages() As IO.StringWriter
        Dim swrMessages As New IO.StringWriter
        Console.SetError(swrMessages)
        Return swrMessages
    End Function

    Public Sub CloseAll()
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToList
            frmOpen.Close()
        Next
        Pump()
    End Sub
End Module
