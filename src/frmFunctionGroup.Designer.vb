<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFunctionGroup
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
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents chkActive As AdvancedTextBox.StdCheckBox
    Friend WithEvents lblUserGroups As System.Windows.Forms.Label
    Friend WithEvents btnRemoveUserGroup As System.Windows.Forms.Button
    Friend WithEvents btnAddUserGroup As System.Windows.Forms.Button
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents tvUserGroups As System.Windows.Forms.TreeView
    Friend WithEvents pnlUserGroupButtons As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents pnlGroup As System.Windows.Forms.Panel
    Friend WithEvents btnBrowseFunctionGroup As System.Windows.Forms.Button
    Friend WithEvents lblGroupCode As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents txtGroupCode As AdvancedTextBox.AdvancedTextBox
    Friend WithEvents txtDescription As AdvancedTextBox.StdTextBox
    Friend WithEvents txtNotes As AdvancedTextBox.StdTextBox
    Friend WithEvents pnlUserGroups As System.Windows.Forms.Panel
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents pnlFunctions As System.Windows.Forms.Panel
    Friend WithEvents tvFunctions As System.Windows.Forms.TreeView
    Friend WithEvents pnlFunctionButtons As System.Windows.Forms.Panel
    Friend WithEvents btnRemoveFunction As System.Windows.Forms.Button
    Friend WithEvents btnAddFunction As System.Windows.Forms.Button
    Friend WithEvents lblFunctions As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tvUserGroups = New System.Windows.Forms.TreeView
        Me.pnlUserGroupButtons = New System.Windows.Forms.Panel
        Me.btnRemoveUserGroup = New System.Windows.Forms.Button
        Me.btnAddUserGroup = New System.Windows.Forms.Button
        Me.lblUserGroups = New System.Windows.Forms.Label
        Me.chkActive = New AdvancedTextBox.StdCheckBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnClear = New System.Windows.Forms.Button
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnlGroup = New System.Windows.Forms.Panel
        Me.btnBrowseFunctionGroup = New System.Windows.Forms.Button
        Me.lblGroupCode = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblNotes = New System.Windows.Forms.Label
        Me.txtGroupCode = New AdvancedTextBox.AdvancedTextBox
        Me.txtDescription = New AdvancedTextBox.StdTextBox
        Me.txtNotes = New AdvancedTextBox.StdTextBox
        Me.pnlUserGroups = New System.Windows.Forms.Panel
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.pnlFunctions = New System.Windows.Forms.Panel
        Me.tvFunctions = New System.Windows.Forms.TreeView
        Me.pnlFunctionButtons = New System.Windows.Forms.Panel
        Me.btnRemoveFunction = New System.Windows.Forms.Button
        Me.btnAddFunction = New System.Windows.Forms.Button
        Me.lblFunctions = New System.Windows.Forms.Label
        Me.pnlUserGroupButtons.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlGroup.SuspendLayout()
        Me.pnlUserGroups.SuspendLayout()
        Me.pnlFunctions.SuspendLayout()
        Me.pnlFunctionButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvUserGroups
        '
        Me.tvUserGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvUserGroups.FullRowSelect = True
        Me.tvUserGroups.Location = New System.Drawing.Point(0, 15)
        Me.tvUserGroups.Name = "tvUserGroups"
        Me.tvUserGroups.ShowLines = False
        Me.tvUserGroups.ShowPlusMinus = False
        Me.tvUserGroups.Size = New System.Drawing.Size(294, 326)
        Me.tvUserGroups.TabIndex = 1
        '
        'pnlUserGroupButtons
        '
        Me.pnlUserGroupButtons.Controls.Add(Me.btnRemoveUserGroup)
        Me.pnlUserGroupButtons.Controls.Add(Me.btnAddUserGroup)
        Me.pnlUserGroupButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlUserGroupButtons.Location = New System.Drawing.Point(0, 341)
        Me.pnlUserGroupButtons.Name = "pnlUserGroupButtons"
        Me.pnlUserGroupButtons.Size = New System.Drawing.Size(294, 32)
        Me.pnlUserGroupButtons.TabIndex = 2
        '
        'btnRemoveUserGroup
        '
        Me.btnRemoveUserGroup.Location = New System.Drawing.Point(85, 4)
        Me.btnRemoveUserGroup.Name = "btnRemoveUserGroup"
        Me.btnRemoveUserGroup.Size = New System.Drawing.Size(72, 24)
        Me.btnRemoveUserGroup.TabIndex = 1
        Me.btnRemoveUserGroup.Text = "&Remove"
        '
        'btnAddUserGroup
        '
        Me.btnAddUserGroup.Location = New System.Drawing.Point(7, 4)
        Me.btnAddUserGroup.Name = "btnAddUserGroup"
        Me.btnAddUserGroup.Size = New System.Drawing.Size(72, 24)
        Me.btnAddUserGroup.TabIndex = 0
        Me.btnAddUserGroup.Text = "&Add..."
        '
        'lblUserGroups
        '
        Me.lblUserGroups.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblUserGroups.Location = New System.Drawing.Point(0, 0)
        Me.lblUserGroups.Name = "lblUserGroups"
        Me.lblUserGroups.Size = New System.Drawing.Size(294, 15)
        Me.lblUserGroups.TabIndex = 0
        Me.lblUserGroups.Text = "User Groups"
        Me.lblUserGroups.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkActive
        '
        Me.chkActive.Checked = True
        Me.chkActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActive.Location = New System.Drawing.Point(20, 12)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(182, 16)
        Me.chkActive.TabIndex = 3
        Me.chkActive.Text = "Active"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(465, 8)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 24)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "&Save"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(621, 8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 24)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "E&xit"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnClear)
        Me.pnlButtons.Controls.Add(Me.btnSave)
        Me.pnlButtons.Controls.Add(Me.btnExit)
        Me.pnlButtons.Controls.Add(Me.chkActive)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 488)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(701, 40)
        Me.pnlButtons.TabIndex = 5
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(543, 8)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(72, 24)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "&Clear"
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Enabled = False
        Me.Splitter2.Location = New System.Drawing.Point(693, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(8, 488)
        Me.Splitter2.TabIndex = 3
        Me.Splitter2.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.Enabled = False
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 488)
        Me.Splitter1.TabIndex = 0
        Me.Splitter1.TabStop = False
        '
        'pnlGroup
        '
        Me.pnlGroup.Controls.Add(Me.txtNotes)
        Me.pnlGroup.Controls.Add(Me.lblNotes)
        Me.pnlGroup.Controls.Add(Me.btnBrowseFunctionGroup)
        Me.pnlGroup.Controls.Add(Me.lblGroupCode)
        Me.pnlGroup.Controls.Add(Me.lblDescription)
        Me.pnlGroup.Controls.Add(Me.txtGroupCode)
        Me.pnlGroup.Controls.Add(Me.txtDescription)
        Me.pnlGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGroup.Location = New System.Drawing.Point(8, 0)
        Me.pnlGroup.Name = "pnlGroup"
        Me.pnlGroup.Size = New System.Drawing.Size(685, 115)
        Me.pnlGroup.TabIndex = 1
        '
        'btnBrowseFunctionGroup
        '
        Me.btnBrowseFunctionGroup.Location = New System.Drawing.Point(321, 9)
        Me.btnBrowseFunctionGroup.Name = "btnBrowseFunctionGroup"
        Me.btnBrowseFunctionGroup.Size = New System.Drawing.Size(23, 19)
        Me.btnBrowseFunctionGroup.TabIndex = 2
        Me.btnBrowseFunctionGroup.Text = "..."
        '
        'lblGroupCode
        '
        Me.lblGroupCode.Location = New System.Drawing.Point(26, 8)
        Me.lblGroupCode.Name = "lblGroupCode"
        Me.lblGroupCode.Size = New System.Drawing.Size(80, 24)
        Me.lblGroupCode.TabIndex = 0
        Me.lblGroupCode.Text = "Code"
        Me.lblGroupCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(24, 32)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(80, 24)
        Me.lblDescription.TabIndex = 3
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNotes
        '
        Me.lblNotes.Location = New System.Drawing.Point(24, 56)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(80, 24)
        Me.lblNotes.TabIndex = 5
        Me.lblNotes.Text = "Notes"
        Me.lblNotes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtGroupCode
        '
        Me.txtGroupCode.AlwaysExactMatch = False
        Me.txtGroupCode.BrowseButton = Nothing
        Me.txtGroupCode.Code = ""
        Me.txtGroupCode.Description = ""
        Me.txtGroupCode.DetailsObject = Nothing
        Me.txtGroupCode.DisableMoveToNextField = False
        Me.txtGroupCode.DoNotBrowseEmpty = False
        Me.txtGroupCode.ID = CType(0, Long)
        Me.txtGroupCode.Location = New System.Drawing.Point(112, 8)
        Me.txtGroupCode.MaxLength = 250
        Me.txtGroupCode.MenuName = "mnuFunctionGroup_Listbox"
        Me.txtGroupCode.Mode = AdvancedTextBox.DisplayMode.CodeAndDescription
        Me.txtGroupCode.Name = "txtGroupCode"
        Me.txtGroupCode.NumericValue = 0
        Me.txtGroupCode.ParamName = ""
        Me.txtGroupCode.SearchField1Value = ""
        Me.txtGroupCode.SearchField2Value = ""
        Me.txtGroupCode.Size = New System.Drawing.Size(200, 20)
        Me.txtGroupCode.SuppressLookup = False
        Me.txtGroupCode.TabIndex = 1
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(112, 32)
        Me.txtDescription.MaxLength = 250
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(232, 20)
        Me.txtDescription.TabIndex = 4
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(112, 56)
        Me.txtNotes.MaxLength = 1000
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(400, 48)
        Me.txtNotes.TabIndex = 6
        '
        'pnlUserGroups
        '
        Me.pnlUserGroups.Controls.Add(Me.tvUserGroups)
        Me.pnlUserGroups.Controls.Add(Me.pnlUserGroupButtons)
        Me.pnlUserGroups.Controls.Add(Me.lblUserGroups)
        Me.pnlUserGroups.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlUserGroups.Location = New System.Drawing.Point(8, 115)
        Me.pnlUserGroups.Name = "pnlUserGroups"
        Me.pnlUserGroups.Size = New System.Drawing.Size(294, 373)
        Me.pnlUserGroups.TabIndex = 3
        '
        'Splitter3
        '
        Me.Splitter3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter3.Location = New System.Drawing.Point(302, 115)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(8, 373)
        Me.Splitter3.TabIndex = 2
        Me.Splitter3.TabStop = False
        '
        'pnlFunctions
        '
        Me.pnlFunctions.Controls.Add(Me.tvFunctions)
        Me.pnlFunctions.Controls.Add(Me.pnlFunctionButtons)
        Me.pnlFunctions.Controls.Add(Me.lblFunctions)
        Me.pnlFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFunctions.Location = New System.Drawing.Point(310, 115)
        Me.pnlFunctions.Name = "pnlFunctions"
        Me.pnlFunctions.Size = New System.Drawing.Size(383, 373)
        Me.pnlFunctions.TabIndex = 4
        '
        'tvFunctions
        '
        Me.tvFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFunctions.FullRowSelect = True
        Me.tvFunctions.Location = New System.Drawing.Point(0, 15)
        Me.tvFunctions.Name = "tvFunctions"
        Me.tvFunctions.ShowLines = False
        Me.tvFunctions.ShowPlusMinus = False
        Me.tvFunctions.Size = New System.Drawing.Size(383, 326)
        Me.tvFunctions.TabIndex = 1
        '
        'pnlFunctionButtons
        '
        Me.pnlFunctionButtons.Controls.Add(Me.btnRemoveFunction)
        Me.pnlFunctionButtons.Controls.Add(Me.btnAddFunction)
        Me.pnlFunctionButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFunctionButtons.Location = New System.Drawing.Point(0, 341)
        Me.pnlFunctionButtons.Name = "pnlFunctionButtons"
        Me.pnlFunctionButtons.Size = New System.Drawing.Size(383, 32)
        Me.pnlFunctionButtons.TabIndex = 2
        '
        'btnRemoveFunction
        '
        Me.btnRemoveFunction.Location = New System.Drawing.Point(85, 4)
        Me.btnRemoveFunction.Name = "btnRemoveFunction"
        Me.btnRemoveFunction.Size = New System.Drawing.Size(72, 24)
        Me.btnRemoveFunction.TabIndex = 1
        Me.btnRemoveFunction.Text = "&Remove"
        '
        'btnAddFunction
        '
        Me.btnAddFunction.Location = New System.Drawing.Point(7, 4)
        Me.btnAddFunction.Name = "btnAddFunction"
        Me.btnAddFunction.Size = New System.Drawing.Size(72, 24)
        Me.btnAddFunction.TabIndex = 0
        Me.btnAddFunction.Text = "&Add..."
        '
        'lblFunctions
        '
        Me.lblFunctions.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFunctions.Location = New System.Drawing.Point(0, 0)
        Me.lblFunctions.Name = "lblFunctions"
        Me.lblFunctions.Size = New System.Drawing.Size(383, 15)
        Me.lblFunctions.TabIndex = 0
        Me.lblFunctions.Text = "Functions"
        Me.lblFunctions.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'frmFunctionGroup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(701, 528)
        Me.Controls.Add(Me.pnlFunctions)
        Me.Controls.Add(Me.Splitter3)
        Me.Controls.Add(Me.pnlUserGroups)
        Me.Controls.Add(Me.pnlGroup)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlButtons)
        Me.Name = "frmFunctionGroup"
        Me.Text = "Function Group"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlUserGroupButtons.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlGroup.ResumeLayout(False)
        Me.pnlGroup.PerformLayout()
        Me.pnlUserGroups.ResumeLayout(False)
        Me.pnlFunctions.ResumeLayout(False)
        Me.pnlFunctionButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
