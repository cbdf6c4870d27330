<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFunction
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents pnlMoveButtons As System.Windows.Forms.Panel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnMoveLeft As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnMoveRight As System.Windows.Forms.Button
    Friend WithEvents lblMovement As System.Windows.Forms.Label
    Friend WithEvents trvFunctions As System.Windows.Forms.TreeView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFunction))
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlMoveButtons = New System.Windows.Forms.Panel
        Me.lblMovement = New System.Windows.Forms.Label
        Me.btnMoveLeft = New System.Windows.Forms.Button
        Me.btnMoveUp = New System.Windows.Forms.Button
        Me.btnMoveDown = New System.Windows.Forms.Button
        Me.btnMoveRight = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.trvFunctions = New System.Windows.Forms.TreeView
        Me.pnlButtons.SuspendLayout()
        Me.pnlMoveButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnSave)
        Me.pnlButtons.Controls.Add(Me.btnExit)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 279)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(472, 35)
        Me.pnlButtons.TabIndex = 4
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(259, 6)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(66, 23)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "&Save"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(399, 6)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(66, 23)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "E&xit"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(329, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(66, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        '
        'pnlMoveButtons
        '
        Me.pnlMoveButtons.Controls.Add(Me.lblMovement)
        Me.pnlMoveButtons.Controls.Add(Me.btnMoveLeft)
        Me.pnlMoveButtons.Controls.Add(Me.btnMoveUp)
        Me.pnlMoveButtons.Controls.Add(Me.btnMoveDown)
        Me.pnlMoveButtons.Controls.Add(Me.btnMoveRight)
        Me.pnlMoveButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlMoveButtons.Location = New System.Drawing.Point(378, 0)
        Me.pnlMoveButtons.Name = "pnlMoveButtons"
        Me.pnlMoveButtons.Size = New System.Drawing.Size(94, 279)
        Me.pnlMoveButtons.TabIndex = 3
        '
        'lblMovement
        '
        Me.lblMovement.Location = New System.Drawing.Point(6, 5)
        Me.lblMovement.Name = "lblMovement"
        Me.lblMovement.Size = New System.Drawing.Size(83, 21)
        Me.lblMovement.TabIndex = 23
        Me.lblMovement.Text = "Move Elements"
        Me.lblMovement.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnMoveLeft
        '
        Me.btnMoveLeft.Image = CType(resources.GetObject("btnMoveLeft.Image"), System.Drawing.Image)
        Me.btnMoveLeft.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMoveLeft.Location = New System.Drawing.Point(2, 45)
        Me.btnMoveLeft.Name = "btnMoveLeft"
        Me.btnMoveLeft.Size = New System.Drawing.Size(30, 25)
        Me.btnMoveLeft.TabIndex = 21
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Image = CType(resources.GetObject("btnMoveUp.Image"), System.Drawing.Image)
        Me.btnMoveUp.Location = New System.Drawing.Point(32, 32)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(30, 25)
        Me.btnMoveUp.TabIndex = 22
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Image = CType(resources.GetObject("btnMoveDown.Image"), System.Drawing.Image)
        Me.btnMoveDown.Location = New System.Drawing.Point(32, 58)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(30, 25)
        Me.btnMoveDown.TabIndex = 19
        '
        'btnMoveRight
        '
        Me.btnMoveRight.Image = CType(resources.GetObject("btnMoveRight.Image"), System.Drawing.Image)
        Me.btnMoveRight.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMoveRight.Location = New System.Drawing.Point(62, 45)
        Me.btnMoveRight.Name = "btnMoveRight"
        Me.btnMoveRight.Size = New System.Drawing.Size(30, 25)
        Me.btnMoveRight.TabIndex = 20
        '
        'Splitter1
        '
        Me.Splitter1.Enabled = False
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 279)
        Me.Splitter1.TabIndex = 0
        Me.Splitter1.TabStop = False
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Enabled = False
        Me.Splitter2.Location = New System.Drawing.Point(370, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(8, 279)
        Me.Splitter2.TabIndex = 2
        Me.Splitter2.TabStop = False
        '
        'trvFunctions
        '
        Me.trvFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvFunctions.ImageIndex = -1
        Me.trvFunctions.Location = New System.Drawing.Point(8, 0)
        Me.trvFunctions.Name = "trvFunctions"
        Me.trvFunctions.SelectedImageIndex = -1
        Me.trvFunctions.Size = New System.Drawing.Size(362, 279)
        Me.trvFunctions.TabIndex = 1
        '
        'frmFunction
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(472, 314)
        Me.Controls.Add(Me.trvFunctions)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlMoveButtons)
        Me.Controls.Add(Me.pnlButtons)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(480, 347)
        Me.Name = "frmFunction"
        Me.Text = "Function"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlMoveButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
