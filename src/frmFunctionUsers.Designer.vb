<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFunctionUsers
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFunctionUsers))
        Me.lblFunction = New System.Windows.Forms.Label()
        Me.btnBrowseFunction = New System.Windows.Forms.Button()
        Me.txtFunction = New AdvancedTextBox.AdvancedTextBox()
        Me.lblUsers = New System.Windows.Forms.Label()
        Me.pnButtons = New System.Windows.Forms.Panel()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.trvUsers = New System.Windows.Forms.TreeView()
        Me.ImgLstMember = New System.Windows.Forms.ImageList(Me.components)
        Me.trvFunctionGroups = New System.Windows.Forms.TreeView()
        Me.lblFunctionGroups = New System.Windows.Forms.Label()
        Me.lblUserGroups = New System.Windows.Forms.Label()
        Me.trvUserGroups = New System.Windows.Forms.TreeView()
        Me.pnButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFunction
        '
        Me.lblFunction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblFunction.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFunction.Location = New System.Drawing.Point(12, 9)
        Me.lblFunction.Name = "lblFunction"
        Me.lblFunction.Size = New System.Drawing.Size(64, 20)
        Me.lblFunction.TabIndex = 3
        Me.lblFunction.Text = "Function"
        Me.lblFunction.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnBrowseFunction
        '
        Me.btnBrowseFunction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseFunction.Location = New System.Drawing.Point(289, 9)
        Me.btnBrowseFunction.Name = "btnBrowseFunction"
        Me.btnBrowseFunction.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowseFunction.TabIndex = 5
        Me.btnBrowseFunction.Text = "..."
        Me.btnBrowseFunction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFunction
        '
        Me.txtFunction.AlwaysExactMatch = False
        Me.txtFunction.BrowseButton = Me.btnBrowseFunction
        Me.txtFunction.BrowseButtonExist = True
        Me.txtFunction.Code = ""
        Me.txtFunction.Description = ""
        Me.txtFunction.DetailsObject = Nothing
        Me.txtFunction.DisableMoveToNextField = False
        Me.txtFunction.DoNotBrowseEmpty = False
        Me.txtFunction.ID = CType(0, Long)
        Me.txtFunction.Location = New System.Drawing.Point(82, 9)
        Me.txtFunction.MaxLength = 250
        Me.txtFunction.MenuName = "mnuFunction_Listbox"
        Me.txtFunction.Mode = AdvancedTextBox.DisplayMode.Code_Description
        Me.txtFunction.Name = "txtFunction"
        Me.txtFunction.NumericValue = CType(0, Double)
        Me.txtFunction.ParamName = ""
        Me.txtFunction.SearchField1Value = ""
        Me.txtFunction.SearchField2Value = ""
        Me.txtFunction.Size = New System.Drawing.Size(202, 20)
        Me.txtFunction.SuppressLookup = False
        Me.txtFunction.TabIndex = 4
        '
        'lblUsers
        '
        Me.lblUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUsers.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblUsers.Location = New System.Drawing.Point(15, 41)
        Me.lblUsers.Name = "lblUsers"
        Me.lblUsers.Size = New System.Drawing.Size(64, 20)
        Me.lblUsers.TabIndex = 3
        Me.lblUsers.Text = "Users"
        Me.lblUsers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnButtons
        '
        Me.pnButtons.Controls.Add(Me.btnClear)
        Me.pnButtons.Controls.Add(Me.btnExit)
        Me.pnButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnButtons.Location = New System.Drawing.Point(0, 350)
        Me.pnButtons.Name = "pnButtons"
        Me.pnButtons.Size = New System.Drawing.Size(869, 40)
        Me.pnButtons.TabIndex = 6
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(712, 8)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(72, 24)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "&Clear"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnExit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnExit.Location = New System.Drawing.Point(789, 8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 24)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "E&xit"
        '
        'trvUsers
        '
        Me.trvUsers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.trvUsers.FullRowSelect = True
        Me.trvUsers.ImageIndex = 1
        Me.trvUsers.ImageList = Me.ImgLstMember
        Me.trvUsers.Indent = 19
        Me.trvUsers.ItemHeight = 20
        Me.trvUsers.Location = New System.Drawing.Point(15, 64)
        Me.trvUsers.Name = "trvUsers"
        Me.trvUsers.SelectedImageIndex = 0
        Me.trvUsers.ShowLines = False
        Me.trvUsers.ShowPlusMinus = False
        Me.trvUsers.Size = New System.Drawing.Size(269, 263)
        Me.trvUsers.TabIndex = 54
        '
        'ImgLstMember
        '
        Me.ImgLstMember.ImageStream = CType(resources.GetObject("ImgLstMember.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstMember.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstMember.Images.SetKeyName(0, "")
        Me.ImgLstMember.Images.SetKeyName(1, "")
        Me.ImgLstMember.Images.SetKeyName(2, "")
        '
        'trvFunctionGroups
        '
        Me.trvFunctionGroups.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.trvFunctionGroups.FullRowSelect = True
        Me.trvFunctionGroups.Indent = 19
        Me.trvFunctionGroups.ItemHeight = 20
        Me.trvFunctionGroups.Location = New System.Drawing.Point(290, 64)
        Me.trvFunctionGroups.Name = "trvFunctionGroups"
        Me.trvFunctionGroups.ShowLines = False
        Me.trvFunctionGroups.ShowPlusMinus = False
        Me.trvFunctionGroups.Size = New System.Drawing.Size(281, 263)
        Me.trvFunctionGroups.TabIndex = 56
        '
        'lblFunctionGroups
        '
        Me.lblFunctionGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblFunctionGroups.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFunctionGroups.Location = New System.Drawing.Point(290, 41)
        Me.lblFunctionGroups.Name = "lblFunctionGroups"
        Me.lblFunctionGroups.Size = New System.Drawing.Size(123, 20)
        Me.lblFunctionGroups.TabIndex = 55
        Me.lblFunctionGroups.Text = "Function Groups"
        Me.lblFunctionGroups.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUserGroups
        '
        Me.lblUserGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblUserGroups.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblUserGroups.Location = New System.Drawing.Point(577, 41)
        Me.lblUserGroups.Name = "lblUserGroups"
        Me.lblUserGroups.Size = New System.Drawing.Size(123, 20)
        Me.lblUserGroups.TabIndex = 55
        Me.lblUserGroups.Text = "User Groups"
        Me.lblUserGroups.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'trvUserGroups
        '
        Me.trvUserGroups.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.trvUserGroups.FullRowSelect = True
        Me.trvUserGroups.Indent = 19
        Me.trvUserGroups.ItemHeight = 20
        Me.trvUserGroups.Location = New System.Drawing.Point(577, 64)
        Me.trvUserGroups.Name = "trvUserGroups"
        Me.trvUserGroups.ShowLines = False
        Me.trvUserGroups.ShowPlusMinus = False
        Me.trvUserGroups.Size = New System.Drawing.Size(281, 263)
        Me.trvUserGroups.TabIndex = 56
        '
        'frmFunctionUsers
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(869, 390)
        Me.Controls.Add(Me.trvUserGroups)
        Me.Controls.Add(Me.lblUserGroups)
        Me.Controls.Add(Me.trvFunctionGroups)
        Me.Controls.Add(Me.lblFunctionGroups)
        Me.Controls.Add(Me.trvUsers)
        Me.Controls.Add(Me.pnButtons)
        Me.Controls.Add(Me.lblUsers)
        Me.Controls.Add(Me.lblFunction)
        Me.Controls.Add(Me.btnBrowseFunction)
        Me.Controls.Add(Me.txtFunction)
        Me.Name = "frmFunctionUsers"
        Me.Text = "Function Users"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFunction As System.Windows.Forms.Label
    Friend WithEvents btnBrowseFunction As System.Windows.Forms.Button
    Friend WithEvents txtFunction As AdvancedTextBox.AdvancedTextBox
    Friend WithEvents lblUsers As System.Windows.Forms.Label
    Friend WithEvents pnButtons As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents trvUsers As System.Windows.Forms.TreeView
    Friend WithEvents trvFunctionGroups As System.Windows.Forms.TreeView
    Friend WithEvents lblFunctionGroups As System.Windows.Forms.Label
    Friend WithEvents ImgLstMember As System.Windows.Forms.ImageList
    Friend WithEvents lblUserGroups As System.Windows.Forms.Label
    Friend WithEvents trvUserGroups As System.Windows.Forms.TreeView
End Class
