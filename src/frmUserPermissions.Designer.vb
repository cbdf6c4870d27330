<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserPermissions
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents tvrLANTAVIAFunctions As System.Windows.Forms.TreeView
	Friend WithEvents lblFunctions As System.Windows.Forms.Label
	Friend WithEvents lblUserName As System.Windows.Forms.Label
	Friend WithEvents btnBrowseUserName As System.Windows.Forms.Button
	Friend WithEvents txtUserName As AdvancedTextBox.AdvancedTextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserPermissions))
		Me.tvrLANTAVIAFunctions = New System.Windows.Forms.TreeView
		Me.ImgTickUntick = New System.Windows.Forms.ImageList(Me.components)
		Me.lblFunctions = New System.Windows.Forms.Label
		Me.lblUserName = New System.Windows.Forms.Label
		Me.btnBrowseUserName = New System.Windows.Forms.Button
		Me.txtUserName = New AdvancedTextBox.AdvancedTextBox
		Me.pnButtons = New System.Windows.Forms.Panel
		Me.btnClear = New System.Windows.Forms.Button
		Me.btnExit = New System.Windows.Forms.Button
		Me.lblNodeInformation = New System.Windows.Forms.Label
		Me.ImgLstMember = New System.Windows.Forms.ImageList(Me.components)
		Me.pnButtons.SuspendLayout()
		Me.SuspendLayout()
		'
		'tvrLANTAVIAFunctions
		'
		Me.tvrLANTAVIAFunctions.AllowDrop = True
		Me.tvrLANTAVIAFunctions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tvrLANTAVIAFunctions.ImageIndex = 0
		Me.tvrLANTAVIAFunctions.ImageList = Me.ImgTickUntick
		Me.tvrLANTAVIAFunctions.Indent = 19
		Me.tvrLANTAVIAFunctions.ItemHeight = 20
		Me.tvrLANTAVIAFunctions.Location = New System.Drawing.Point(12, 73)
		Me.tvrLANTAVIAFunctions.Name = "tvrLANTAVIAFunctions"
		Me.tvrLANTAVIAFunctions.SelectedImageIndex = 0
		Me.tvrLANTAVIAFunctions.Size = New System.Drawing.Size(641, 393)
		Me.tvrLANTAVIAFunctions.TabIndex = 4
		'
		'ImgTickUntick
		'
		Me.ImgTickUntick.ImageStream = CType(resources.GetObject("ImgTickUntick.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImgTickUntick.TransparentColor = System.Drawing.Color.Transparent
		Me.ImgTickUntick.Images.SetKeyName(0, "")
		Me.ImgTickUntick.Images.SetKeyName(1, "")
		Me.ImgTickUntick.Images.SetKeyName(2, "")
		'
		'lblFunctions
		'
		Me.lblFunctions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblFunctions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.lblFunctions.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.lblFunctions.Location = New System.Drawing.Point(12, 48)
		Me.lblFunctions.Name = "lblFunctions"
		Me.lblFunctions.Size = New System.Drawing.Size(109, 20)
		Me.lblFunctions.TabIndex = 3
		Me.lblFunctions.Text = "LANTAVIA Functions"
		Me.lblFunctions.TextAlign = System.Drawing.ContentAlignment.BottomLeft
		'
		'lblUserName
		'
		Me.lblUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.lblUserName.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.lblUserName.Location = New System.Drawing.Point(14, 12)
		Me.lblUserName.Name = "lblUserName"
		Me.lblUserName.Size = New System.Drawing.Size(64, 20)
		Me.lblUserName.TabIndex = 0
		Me.lblUserName.Text = "User"
		Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnBrowseUserName
		'
		Me.btnBrowseUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnBrowseUserName.Location = New System.Drawing.Point(291, 12)
		Me.btnBrowseUserName.Name = "btnBrowseUserName"
		Me.btnBrowseUserName.Size = New System.Drawing.Size(24, 20)
		Me.btnBrowseUserName.TabIndex = 2
		Me.btnBrowseUserName.Text = "..."
		Me.btnBrowseUserName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtUserName
		'
		Me.txtUserName.AlwaysExactMatch = False
		Me.txtUserName.BrowseButton = Me.btnBrowseUserName
		Me.txtUserName.BrowseButtonExist = True
		Me.txtUserName.Code = ""
		Me.txtUserName.Description = ""
		Me.txtUserName.DetailsObject = Nothing
		Me.txtUserName.DisableMoveToNextField = False
		Me.txtUserName.DoNotBrowseEmpty = False
		Me.txtUserName.ID = CType(0, Long)
		Me.txtUserName.Location = New System.Drawing.Point(84, 12)
		Me.txtUserName.MaxLength = 250
		Me.txtUserName.MenuName = "mnuuserlistbox"
		Me.txtUserName.Mode = AdvancedTextBox.DisplayMode.CodeAndDescription
		Me.txtUserName.Name = "txtUserName"
		Me.txtUserName.NumericValue = 0
		Me.txtUserName.ParamName = ""
		Me.txtUserName.SearchField1Value = ""
		Me.txtUserName.SearchField2Value = ""
		Me.txtUserName.Size = New System.Drawing.Size(202, 20)
		Me.txtUserName.SuppressLookup = False
		Me.txtUserName.TabIndex = 1
		'
		'pnButtons
		'
		Me.pnButtons.Controls.Add(Me.btnClear)
		Me.pnButtons.Controls.Add(Me.btnExit)
		Me.pnButtons.Controls.Add(Me.lblNodeInformation)
		Me.pnButtons.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnButtons.Location = New System.Drawing.Point(0, 472)
		Me.pnButtons.Name = "pnButtons"
		Me.pnButtons.Size = New System.Drawing.Size(665, 40)
		Me.pnButtons.TabIndex = 5
		'
		'btnClear
		'
		Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnClear.Location = New System.Drawing.Point(508, 8)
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
		Me.btnExit.Location = New System.Drawing.Point(585, 8)
		Me.btnExit.Name = "btnExit"
		Me.btnExit.Size = New System.Drawing.Size(72, 24)
		Me.btnExit.TabIndex = 2
		Me.btnExit.Text = "E&xit"
		'
		'lblNodeInformation
		'
		Me.lblNodeInformation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblNodeInformation.ForeColor = System.Drawing.Color.Red
		Me.lblNodeInformation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.lblNodeInformation.Location = New System.Drawing.Point(228, 15)
		Me.lblNodeInformation.Name = "lblNodeInformation"
		Me.lblNodeInformation.Size = New System.Drawing.Size(195, 18)
		Me.lblNodeInformation.TabIndex = 0
		Me.lblNodeInformation.Text = "Node information"
		'
		'ImgLstMember
		'
		Me.ImgLstMember.ImageStream = CType(resources.GetObject("ImgLstMember.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImgLstMember.TransparentColor = System.Drawing.Color.Transparent
		Me.ImgLstMember.Images.SetKeyName(0, "")
		Me.ImgLstMember.Images.SetKeyName(1, "")
		Me.ImgLstMember.Images.SetKeyName(2, "")
		'
		'frmUserPermissions
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.ClientSize = New System.Drawing.Size(665, 512)
		Me.Controls.Add(Me.pnButtons)
		Me.Controls.Add(Me.lblUserName)
		Me.Controls.Add(Me.btnBrowseUserName)
		Me.Controls.Add(Me.txtUserName)
		Me.Controls.Add(Me.lblFunctions)
		Me.Controls.Add(Me.tvrLANTAVIAFunctions)
		Me.Name = "frmUserPermissions"
		Me.Text = "User Permissions"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me.pnButtons.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents pnButtons As System.Windows.Forms.Panel
	Friend WithEvents btnClear As System.Windows.Forms.Button
	Friend WithEvents btnExit As System.Windows.Forms.Button
	Friend WithEvents lblNodeInformation As System.Windows.Forms.Label
	Friend WithEvents ImgTickUntick As System.Windows.Forms.ImageList
	Friend WithEvents ImgLstMember As System.Windows.Forms.ImageList
#End Region
End Class
