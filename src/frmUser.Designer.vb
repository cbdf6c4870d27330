Imports AdvancedTextBox

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUser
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUser))
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtNotes = New AdvancedTextBox.StdTextBox()
        Me.txtWebsite = New AdvancedTextBox.StdTextBox()
        Me.txtEmail = New AdvancedTextBox.StdTextBox()
        Me.txtFax = New AdvancedTextBox.StdTextBox()
        Me.txtMobilePhone = New AdvancedTextBox.StdTextBox()
        Me.txtCountry = New AdvancedTextBox.AdvancedTextBox()
        Me.btnBrowseCountry = New System.Windows.Forms.Button()
        Me.txtTelephone2 = New AdvancedTextBox.StdTextBox()
        Me.txtTelephone1 = New AdvancedTextBox.StdTextBox()
        Me.txtPostCode = New AdvancedTextBox.StdTextBox()
        Me.txtState = New AdvancedTextBox.StdTextBox()
        Me.txtCity = New AdvancedTextBox.StdTextBox()
        Me.txtAddress = New AdvancedTextBox.StdTextBox()
        Me.txtConfPassword = New AdvancedTextBox.StdTextBox()
        Me.txtPassword = New AdvancedTextBox.StdTextBox()
        Me.txtUsername = New AdvancedTextBox.AdvancedTextBox()
        Me.btnBrowseCode = New System.Windows.Forms.Button()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.lblWebsite = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.lblMobilePhone = New System.Windows.Forms.Label()
        Me.lblTelephone2 = New System.Windows.Forms.Label()
        Me.lblTelephone1 = New System.Windows.Forms.Label()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.lblPostcode = New System.Windows.Forms.Label()
        Me.lblState = New System.Windows.Forms.Label()
        Me.lblCity = New System.Windows.Forms.Label()
        Me.lblConfirmPassword = New System.Windows.Forms.Label()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.chkActive = New AdvancedTextBox.StdCheckBox()
        Me.txtName = New AdvancedTextBox.StdTextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblLastUpdatedDate = New System.Windows.Forms.Label()
        Me.lblLastUpdated = New System.Windows.Forms.Label()
        Me.ImgLstMember = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.tvMemberOf = New System.Windows.Forms.TreeView()
        Me.lblMemberOf = New System.Windows.Forms.Label()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lblDefaultBranch = New System.Windows.Forms.Label()
        Me.btnBrowseDefaultBranch = New System.Windows.Forms.Button()
        Me.txtDefaultBranch = New AdvancedTextBox.AdvancedTextBox()
        Me.lblDefaultWarehouse = New System.Windows.Forms.Label()
        Me.btnBrowseDefaultWarehouse = New System.Windows.Forms.Button()
        Me.txtDefaultWarehouse = New AdvancedTextBox.AdvancedTextBox()
        Me.lblDefaultDepot = New System.Windows.Forms.Label()
        Me.btnBrowseDefaultDepot = New System.Windows.Forms.Button()
        Me.txtDefaultDepot = New AdvancedTextBox.AdvancedTextBox()
        Me.txtAuthorisationLevel = New AdvancedTextBox.AdvancedTextBox()
        Me.btnBrowseAuthorisationLevel = New System.Windows.Forms.Button()
        Me.lblAuthorisationLevel = New System.Windows.Forms.Label()
        Me.chkPDAUser = New AdvancedTextBox.StdCheckBox()
        Me.lblDefaultLanguage = New System.Windows.Forms.Label()
        Me.cmbLanguage = New System.Windows.Forms.ComboBox()
        Me.txtSecurityLevel = New AdvancedTextBox.AdvancedTextBox()
        Me.btnBrowseSecurityLevel = New System.Windows.Forms.Button()
        Me.lblSecurityLevel = New System.Windows.Forms.Label()
        Me.lblDefaultWorkCentre = New System.Windows.Forms.Label()
        Me.btnBrowseDefaultWorkCentre = New System.Windows.Forms.Button()
        Me.txtDefaultWorkCentre = New AdvancedTextBox.AdvancedTextBox()
        Me.btnBrowseDriver = New System.Windows.Forms.Button()
        Me.txtDriver = New AdvancedTextBox.AdvancedTextBox()
        Me.chkDriver = New System.Windows.Forms.CheckBox()
        Me.chkSuperUser = New AdvancedTextBox.StdCheckBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(671, 8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 24)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "E&xit"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(510, 8)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 24)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "&Save"
        '
        'txtNotes
        '
        Me.txtNotes.AcceptsReturn = True
        Me.txtNotes.Location = New System.Drawing.Point(448, 160)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(200, 116)
        Me.txtNotes.TabIndex = 51
        '
        'txtWebsite
        '
        Me.txtWebsite.Location = New System.Drawing.Point(448, 136)
        Me.txtWebsite.MaxLength = 250
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(200, 20)
        Me.txtWebsite.TabIndex = 49
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(448, 112)
        Me.txtEmail.MaxLength = 250
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(200, 20)
        Me.txtEmail.TabIndex = 47
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(448, 88)
        Me.txtFax.MaxLength = 250
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(200, 20)
        Me.txtFax.TabIndex = 45
        '
        'txtMobilePhone
        '
        Me.txtMobilePhone.Location = New System.Drawing.Point(448, 64)
        Me.txtMobilePhone.MaxLength = 250
        Me.txtMobilePhone.Name = "txtMobilePhone"
        Me.txtMobilePhone.Size = New System.Drawing.Size(200, 20)
        Me.txtMobilePhone.TabIndex = 43
        '
        'txtCountry
        '
        Me.txtCountry.AlwaysExactMatch = False
        Me.txtCountry.BrowseButton = Me.btnBrowseCountry
        Me.txtCountry.BrowseButtonExist = True
        Me.txtCountry.Code = ""
        Me.txtCountry.Description = ""
        Me.txtCountry.DetailsObject = Nothing
        Me.txtCountry.DisableMoveToNextField = False
        Me.txtCountry.DoNotBrowseEmpty = False
        Me.txtCountry.ID = CType(0, Long)
        Me.txtCountry.Location = New System.Drawing.Point(136, 274)
        Me.txtCountry.MenuName = ""
        Me.txtCountry.Mode = AdvancedTextBox.DisplayMode.DescriptionOnly
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.NumericValue = 0R
        Me.txtCountry.ParamName = "COUNTRY"
        Me.txtCountry.SearchField1Value = ""
        Me.txtCountry.SearchField2Value = ""
        Me.txtCountry.Size = New System.Drawing.Size(183, 20)
        Me.txtCountry.SuppressLookup = False
        Me.txtCountry.TabIndex = 18
        '
        'btnBrowseCountry
        '
        Me.btnBrowseCountry.Location = New System.Drawing.Point(323, 274)
        Me.btnBrowseCountry.Name = "btnBrowseCountry"
        Me.btnBrowseCountry.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowseCountry.TabIndex = 19
        Me.btnBrowseCountry.Text = "..."
        '
        'txtTelephone2
        '
        Me.txtTelephone2.Location = New System.Drawing.Point(448, 40)
        Me.txtTelephone2.MaxLength = 250
        Me.txtTelephone2.Name = "txtTelephone2"
        Me.txtTelephone2.Size = New System.Drawing.Size(200, 20)
        Me.txtTelephone2.TabIndex = 41
        '
        'txtTelephone1
        '
        Me.txtTelephone1.Location = New System.Drawing.Point(448, 16)
        Me.txtTelephone1.MaxLength = 250
        Me.txtTelephone1.Name = "txtTelephone1"
        Me.txtTelephone1.Size = New System.Drawing.Size(200, 20)
        Me.txtTelephone1.TabIndex = 39
        '
        'txtPostCode
        '
        Me.txtPostCode.Location = New System.Drawing.Point(136, 251)
        Me.txtPostCode.MaxLength = 15
        Me.txtPostCode.Name = "txtPostCode"
        Me.txtPostCode.Size = New System.Drawing.Size(183, 20)
        Me.txtPostCode.TabIndex = 16
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(136, 228)
        Me.txtState.MaxLength = 250
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(183, 20)
        Me.txtState.TabIndex = 14
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(136, 205)
        Me.txtCity.MaxLength = 250
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(183, 20)
        Me.txtCity.TabIndex = 12
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(136, 112)
        Me.txtAddress.Multiline = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(183, 88)
        Me.txtAddress.TabIndex = 10
        '
        'txtConfPassword
        '
        Me.txtConfPassword.Location = New System.Drawing.Point(136, 64)
        Me.txtConfPassword.MaxLength = 20
        Me.txtConfPassword.Name = "txtConfPassword"
        Me.txtConfPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfPassword.Size = New System.Drawing.Size(183, 20)
        Me.txtConfPassword.TabIndex = 6
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(136, 40)
        Me.txtPassword.MaxLength = 20
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(183, 20)
        Me.txtPassword.TabIndex = 4
        '
        'txtUsername
        '
        Me.txtUsername.AlwaysExactMatch = False
        Me.txtUsername.BrowseButton = Me.btnBrowseCode
        Me.txtUsername.BrowseButtonExist = True
        Me.txtUsername.Code = ""
        Me.txtUsername.Description = ""
        Me.txtUsername.DetailsObject = Nothing
        Me.txtUsername.DisableMoveToNextField = False
        Me.txtUsername.DoNotBrowseEmpty = False
        Me.txtUsername.ID = CType(0, Long)
        Me.txtUsername.Location = New System.Drawing.Point(136, 16)
        Me.txtUsername.MaxLength = 20
        Me.txtUsername.MenuName = "mnuUserListbox"
        Me.txtUsername.Mode = AdvancedTextBox.DisplayMode.CodeOnly
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.NumericValue = 0R
        Me.txtUsername.ParamName = ""
        Me.txtUsername.SearchField1Value = ""
        Me.txtUsername.SearchField2Value = ""
        Me.txtUsername.Size = New System.Drawing.Size(183, 20)
        Me.txtUsername.SuppressLookup = False
        Me.txtUsername.TabIndex = 1
        '
        'btnBrowseCode
        '
        Me.btnBrowseCode.Location = New System.Drawing.Point(323, 16)
        Me.btnBrowseCode.Name = "btnBrowseCode"
        Me.btnBrowseCode.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowseCode.TabIndex = 2
        Me.btnBrowseCode.Text = "..."
        '
        'lblNotes
        '
        Me.lblNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotes.Location = New System.Drawing.Point(360, 160)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(80, 24)
        Me.lblNotes.TabIndex = 50
        Me.lblNotes.Text = "Notes"
        Me.lblNotes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblWebsite
        '
        Me.lblWebsite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebsite.Location = New System.Drawing.Point(360, 136)
        Me.lblWebsite.Name = "lblWebsite"
        Me.lblWebsite.Size = New System.Drawing.Size(80, 20)
        Me.lblWebsite.TabIndex = 48
        Me.lblWebsite.Text = "Website"
        Me.lblWebsite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEmail
        '
        Me.lblEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.Location = New System.Drawing.Point(360, 112)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(80, 20)
        Me.lblEmail.TabIndex = 46
        Me.lblEmail.Text = "Email"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFax
        '
        Me.lblFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFax.Location = New System.Drawing.Point(360, 88)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(80, 20)
        Me.lblFax.TabIndex = 44
        Me.lblFax.Text = "Fax"
        Me.lblFax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMobilePhone
        '
        Me.lblMobilePhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMobilePhone.Location = New System.Drawing.Point(360, 64)
        Me.lblMobilePhone.Name = "lblMobilePhone"
        Me.lblMobilePhone.Size = New System.Drawing.Size(80, 20)
        Me.lblMobilePhone.TabIndex = 42
        Me.lblMobilePhone.Text = "Mobile Phone"
        Me.lblMobilePhone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTelephone2
        '
        Me.lblTelephone2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelephone2.Location = New System.Drawing.Point(360, 40)
        Me.lblTelephone2.Name = "lblTelephone2"
        Me.lblTelephone2.Size = New System.Drawing.Size(80, 20)
        Me.lblTelephone2.TabIndex = 40
        Me.lblTelephone2.Text = "Telephone 2"
        Me.lblTelephone2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTelephone1
        '
        Me.lblTelephone1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelephone1.Location = New System.Drawing.Point(360, 16)
        Me.lblTelephone1.Name = "lblTelephone1"
        Me.lblTelephone1.Size = New System.Drawing.Size(80, 20)
        Me.lblTelephone1.TabIndex = 38
        Me.lblTelephone1.Text = "Telephone 1"
        Me.lblTelephone1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCountry
        '
        Me.lblCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountry.Location = New System.Drawing.Point(16, 274)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(112, 20)
        Me.lblCountry.TabIndex = 17
        Me.lblCountry.Text = "Country"
        Me.lblCountry.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPostcode
        '
        Me.lblPostcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPostcode.Location = New System.Drawing.Point(16, 251)
        Me.lblPostcode.Name = "lblPostcode"
        Me.lblPostcode.Size = New System.Drawing.Size(112, 20)
        Me.lblPostcode.TabIndex = 15
        Me.lblPostcode.Text = "Postcode"
        Me.lblPostcode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblState
        '
        Me.lblState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblState.Location = New System.Drawing.Point(16, 228)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(112, 20)
        Me.lblState.TabIndex = 13
        Me.lblState.Text = "State"
        Me.lblState.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCity
        '
        Me.lblCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCity.Location = New System.Drawing.Point(16, 205)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(112, 20)
        Me.lblCity.TabIndex = 11
        Me.lblCity.Text = "City"
        Me.lblCity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblConfirmPassword
        '
        Me.lblConfirmPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfirmPassword.Location = New System.Drawing.Point(16, 64)
        Me.lblConfirmPassword.Name = "lblConfirmPassword"
        Me.lblConfirmPassword.Size = New System.Drawing.Size(112, 20)
        Me.lblConfirmPassword.TabIndex = 5
        Me.lblConfirmPassword.Text = "Confirm Password"
        Me.lblConfirmPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAddress
        '
        Me.lblAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddress.Location = New System.Drawing.Point(16, 112)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(112, 24)
        Me.lblAddress.TabIndex = 9
        Me.lblAddress.Text = "Address"
        Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPassword
        '
        Me.lblPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(16, 40)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(112, 20)
        Me.lblPassword.TabIndex = 3
        Me.lblPassword.Text = "Password"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUsername
        '
        Me.lblUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsername.Location = New System.Drawing.Point(16, 16)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(112, 20)
        Me.lblUsername.TabIndex = 0
        Me.lblUsername.Text = "Username"
        Me.lblUsername.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkActive
        '
        Me.chkActive.Checked = True
        Me.chkActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActive.Location = New System.Drawing.Point(16, 12)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(88, 16)
        Me.chkActive.TabIndex = 3
        Me.chkActive.Text = "Active"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(136, 89)
        Me.txtName.MaxLength = 150
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(183, 20)
        Me.txtName.TabIndex = 8
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(16, 89)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(112, 20)
        Me.lblName.TabIndex = 7
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLastUpdatedDate
        '
        Me.lblLastUpdatedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblLastUpdatedDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblLastUpdatedDate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLastUpdatedDate.Location = New System.Drawing.Point(232, 8)
        Me.lblLastUpdatedDate.Name = "lblLastUpdatedDate"
        Me.lblLastUpdatedDate.Size = New System.Drawing.Size(184, 24)
        Me.lblLastUpdatedDate.TabIndex = 5
        Me.lblLastUpdatedDate.Tag = "DATE_AndTime"
        Me.lblLastUpdatedDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLastUpdatedDate.Visible = False
        '
        'lblLastUpdated
        '
        Me.lblLastUpdated.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblLastUpdated.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLastUpdated.Location = New System.Drawing.Point(112, 8)
        Me.lblLastUpdated.Name = "lblLastUpdated"
        Me.lblLastUpdated.Size = New System.Drawing.Size(112, 24)
        Me.lblLastUpdated.TabIndex = 4
        Me.lblLastUpdated.Text = "Last Updated"
        Me.lblLastUpdated.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblLastUpdated.Visible = False
        '
        'ImgLstMember
        '
        Me.ImgLstMember.ImageStream = CType(resources.GetObject("ImgLstMember.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstMember.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstMember.Images.SetKeyName(0, "")
        Me.ImgLstMember.Images.SetKeyName(1, "")
        Me.ImgLstMember.Images.SetKeyName(2, "")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnClear)
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.lblLastUpdated)
        Me.Panel1.Controls.Add(Me.lblLastUpdatedDate)
        Me.Panel1.Controls.Add(Me.chkActive)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 508)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(751, 40)
        Me.Panel1.TabIndex = 47
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(590, 8)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(72, 24)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "&Clear"
        '
        'tvMemberOf
        '
        Me.tvMemberOf.FullRowSelect = True
        Me.tvMemberOf.ImageIndex = 1
        Me.tvMemberOf.ImageList = Me.ImgLstMember
        Me.tvMemberOf.Indent = 19
        Me.tvMemberOf.ItemHeight = 20
        Me.tvMemberOf.Location = New System.Drawing.Point(448, 280)
        Me.tvMemberOf.Name = "tvMemberOf"
        Me.tvMemberOf.SelectedImageIndex = 1
        Me.tvMemberOf.ShowLines = False
        Me.tvMemberOf.ShowPlusMinus = False
        Me.tvMemberOf.Size = New System.Drawing.Size(200, 76)
        Me.tvMemberOf.TabIndex = 53
        '
        'lblMemberOf
        '
        Me.lblMemberOf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMemberOf.Location = New System.Drawing.Point(360, 277)
        Me.lblMemberOf.Name = "lblMemberOf"
        Me.lblMemberOf.Size = New System.Drawing.Size(80, 24)
        Me.lblMemberOf.TabIndex = 52
        Me.lblMemberOf.Text = "Member Of"
        Me.lblMemberOf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnRemove
        '
        Me.btnRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.Location = New System.Drawing.Point(528, 358)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(72, 24)
        Me.btnRemove.TabIndex = 55
        Me.btnRemove.Text = "&Remove"
        '
        'btnAdd
        '
        Me.btnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(448, 358)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(72, 24)
        Me.btnAdd.TabIndex = 54
        Me.btnAdd.Text = "&Add..."
        '
        'lblDefaultBranch
        '
        Me.lblDefaultBranch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultBranch.Location = New System.Drawing.Point(16, 300)
        Me.lblDefaultBranch.Name = "lblDefaultBranch"
        Me.lblDefaultBranch.Size = New System.Drawing.Size(112, 20)
        Me.lblDefaultBranch.TabIndex = 20
        Me.lblDefaultBranch.Text = "Default Branch"
        Me.lblDefaultBranch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnBrowseDefaultBranch
        '
        Me.btnBrowseDefaultBranch.Location = New System.Drawing.Point(323, 300)
        Me.btnBrowseDefaultBranch.Name = "btnBrowseDefaultBranch"
        Me.btnBrowseDefaultBranch.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowseDefaultBranch.TabIndex = 22
        Me.btnBrowseDefaultBranch.Text = "..."
        '
        'txtDefaultBranch
        '
        Me.txtDefaultBranch.AlwaysExactMatch = False
        Me.txtDefaultBranch.BrowseButton = Me.btnBrowseDefaultBranch
        Me.txtDefaultBranch.BrowseButtonExist = True
        Me.txtDefaultBranch.Code = ""
        Me.txtDefaultBranch.Description = ""
        Me.txtDefaultBranch.DetailsObject = Nothing
        Me.txtDefaultBranch.DisableMoveToNextField = False
        Me.txtDefaultBranch.DoNotBrowseEmpty = False
        Me.txtDefaultBranch.ID = CType(0, Long)
        Me.txtDefaultBranch.Location = New System.Drawing.Point(136, 300)
        Me.txtDefaultBranch.MenuName = "mnubranch_listbox"
        Me.txtDefaultBranch.Mode = AdvancedTextBox.DisplayMode.CodeAndDescription
        Me.txtDefaultBranch.Name = "txtDefaultBranch"
        Me.txtDefaultBranch.NumericValue = 0R
        Me.txtDefaultBranch.ParamName = ""
        Me.txtDefaultBranch.SearchField1Value = ""
        Me.txtDefaultBranch.SearchField2Value = ""
        Me.txtDefaultBranch.Size = New System.Drawing.Size(183, 20)
        Me.txtDefaultBranch.SuppressLookup = False
        Me.txtDefaultBranch.TabIndex = 21
        '
        'lblDefaultWarehouse
        '
        Me.lblDefaultWarehouse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultWarehouse.Location = New System.Drawing.Point(16, 323)
        Me.lblDefaultWarehouse.Name = "lblDefaultWarehouse"
        Me.lblDefaultWarehouse.Size = New System.Drawing.Size(112, 20)
        Me.lblDefaultWarehouse.TabIndex = 23
        Me.lblDefaultWarehouse.Text = "Default Warehouse"
        Me.lblDefaultWarehouse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnBrowseDefaultWarehouse
        '
        Me.btnBrowseDefaultWarehouse.Location = New System.Drawing.Point(323, 323)
        Me.btnBrowseDefaultWarehouse.Name = "btnBrowseDefaultWarehouse"
        Me.btnBrowseDefaultWarehouse.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowseDefaultWarehouse.TabIndex = 25
        Me.btnBrowseDefaultWarehouse.Text = "..."
        '
        'txtDefaultWarehouse
        '
        Me.txtDefaultWarehouse.AlwaysExactMatch = False
        Me.txtDefaultWarehouse.BrowseButton = Me.btnBrowseDefaultWarehouse
        Me.txtDefaultWarehouse.BrowseButtonExist = True
        Me.txtDefaultWarehouse.Code = ""
        Me.txtDefaultWarehouse.Description = ""
        Me.txtDefaultWarehouse.DetailsObject = Nothing
        Me.txtDefaultWarehouse.DisableMoveToNextField = False
        Me.txtDefaultWarehouse.DoNotBrowseEmpty = False
        Me.txtDefaultWarehouse.ID = CType(0, Long)
        Me.txtDefaultWarehouse.Location = New System.Drawing.Point(136, 323)
        Me.txtDefaultWarehouse.MenuName = "mnuwarehouse_listbox"
        Me.txtDefaultWarehouse.Mode = AdvancedTextBox.DisplayMode.CodeAndDescription
        Me.txtDefaultWarehouse.Name = "txtDefaultWarehouse"
        Me.txtDefaultWarehouse.NumericValue = 0R
        Me.txtDefaultWarehouse.ParamName = ""
        Me.txtDefaultWarehouse.SearchField1Value = ""
        Me.txtDefaultWarehouse.SearchField2Value = ""
        Me.txtDefaultWarehouse.Size = New System.Drawing.Size(183, 20)
        Me.txtDefaultWarehouse.SuppressLookup = False
        Me.txtDefaultWarehouse.TabIndex = 24
        '
        'lblDefaultDepot
        '
        Me.lblDefaultDepot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultDepot.Location = New System.Drawing.Point(16, 370)
        Me.lblDefaultDepot.Name = "lblDefaultDepot"
        Me.lblDefaultDepot.Size = New System.Drawing.Size(112, 20)
        Me.lblDefaultDepot.TabIndex = 26
        Me.lblDefaultDepot.Text = "Default Depot"
        Me.lblDefaultDepot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnBrowseDefaultDepot
        '
        Me.btnBrowseDefaultDepot.Location = New System.Drawing.Point(323, 370)
        Me.btnBrowseDefaultDepot.Name = "btnBrowseDefaultDepot"
        Me.btnBrowseDefaultDepot.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowseDefaultDepot.TabIndex = 28
        Me.btnBrowseDefaultDepot.Text = "..."
        '
        'txtDefaultDepot
        '
        Me.txtDefaultDepot.AlwaysExactMatch = False
        Me.txtDefaultDepot.BrowseButton = Me.btnBrowseDefaultDepot
        Me.txtDefaultDepot.BrowseButtonExist = True
        Me.txtDefaultDepot.Code = ""
        Me.txtDefaultDepot.Description = ""
        Me.txtDefaultDepot.DetailsObject = Nothing
        Me.txtDefaultDepot.DisableMoveToNextField = False
        Me.txtDefaultDepot.DoNotBrowseEmpty = False
        Me.txtDefaultDepot.ID = CType(0, Long)
        Me.txtDefaultDepot.Location = New System.Drawing.Point(136, 370)
        Me.txtDefaultDepot.MenuName = "mnudepot_listbox"
        Me.txtDefaultDepot.Mode = AdvancedTextBox.DisplayMode.CodeAndDescription
        Me.txtDefaultDepot.Name = "txtDefaultDepot"
        Me.txtDefaultDepot.NumericValue = 0R
        Me.txtDefaultDepot.ParamName = ""
        Me.txtDefaultDepot.SearchField1Value = ""
        Me.txtDefaultDepot.SearchField2Value = ""
        Me.txtDefaultDepot.Size = New System.Drawing.Size(183, 20)
        Me.txtDefaultDepot.SuppressLookup = False
        Me.txtDefaultDepot.TabIndex = 27
        '
        'txtAuthorisationLevel
        '
        Me.txtAuthorisationLevel.AlwaysExactMatch = False
        Me.txtAuthorisationLevel.BrowseButton = Me.btnBrowseAuthorisationLevel
        Me.txtAuthorisationLevel.BrowseButtonExist = True
        Me.txtAuthorisationLevel.Code = ""
        Me.txtAuthorisationLevel.Description = ""
        Me.txtAuthorisationLevel.DetailsObject = Nothing
        Me.txtAuthorisationLevel.DisableMoveToNextField = False
        Me.txtAuthorisationLevel.DoNotBrowseEmpty = False
        Me.txtAuthorisationLevel.ID = CType(0, Long)
        Me.txtAuthorisationLevel.Location = New System.Drawing.Point(136, 395)
        Me.txtAuthorisationLevel.MenuName = ""
        Me.txtAuthorisationLevel.Mode = AdvancedTextBox.DisplayMode.CodeAndDescription
        Me.txtAuthorisationLevel.Name = "txtAuthorisationLevel"
        Me.txtAuthorisationLevel.NumericValue = 0R
        Me.txtAuthorisationLevel.ParamName = "PURCHASE_ORDER_AUTH_LEVEL"
        Me.txtAuthorisationLevel.SearchField1Value = ""
        Me.txtAuthorisationLevel.SearchField2Value = ""
        Me.txtAuthorisationLevel.Size = New System.Drawing.Size(183, 20)
        Me.txtAuthorisationLevel.SuppressLookup = False
        Me.txtAuthorisationLevel.TabIndex = 30
        Me.txtAuthorisationLevel.Visible = False
        '
        'btnBrowseAuthorisationLevel
        '
        Me.btnBrowseAuthorisationLevel.Location = New System.Drawing.Point(323, 395)
        Me.btnBrowseAuthorisationLevel.Name = "btnBrowseAuthorisationLevel"
        Me.btnBrowseAuthorisationLevel.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowseAuthorisationLevel.TabIndex = 31
        Me.btnBrowseAuthorisationLevel.Text = "..."
        Me.btnBrowseAuthorisationLevel.Visible = False
        '
        'lblAuthorisationLevel
        '
        Me.lblAuthorisationLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthorisationLevel.Location = New System.Drawing.Point(16, 395)
        Me.lblAuthorisationLevel.Name = "lblAuthorisationLevel"
        Me.lblAuthorisationLevel.Size = New System.Drawing.Size(112, 20)
        Me.lblAuthorisationLevel.TabIndex = 29
        Me.lblAuthorisationLevel.Text = "Authorisation Level"
        Me.lblAuthorisationLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblAuthorisationLevel.Visible = False
        '
        'chkPDAUser
        '
        Me.chkPDAUser.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPDAUser.Location = New System.Drawing.Point(31, 419)
        Me.chkPDAUser.Name = "chkPDAUser"
        Me.chkPDAUser.Size = New System.Drawing.Size(119, 24)
        Me.chkPDAUser.TabIndex = 32
        Me.chkPDAUser.Text = "icsMobile User"
        Me.chkPDAUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPDAUser.UseVisualStyleBackColor = True
        Me.chkPDAUser.Visible = False
        '
        'lblDefaultLanguage
        '
        Me.lblDefaultLanguage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultLanguage.Location = New System.Drawing.Point(16, 467)
        Me.lblDefaultLanguage.Name = "lblDefaultLanguage"
        Me.lblDefaultLanguage.Size = New System.Drawing.Size(112, 20)
        Me.lblDefaultLanguage.TabIndex = 36
        Me.lblDefaultLanguage.Text = "Default Language"
        Me.lblDefaultLanguage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDefaultLanguage.Visible = False
        '
        'cmbLanguage
        '
        Me.cmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguage.ItemHeight = 13
        Me.cmbLanguage.Location = New System.Drawing.Point(136, 467)
        Me.cmbLanguage.Name = "cmbLanguage"
        Me.cmbLanguage.Size = New System.Drawing.Size(211, 21)
        Me.cmbLanguage.TabIndex = 37
        Me.cmbLanguage.TabStop = False
        Me.cmbLanguage.Visible = False
        '
        'txtSecurityLevel
        '
        Me.txtSecurityLevel.AlwaysExactMatch = False
        Me.txtSecurityLevel.BrowseButton = Me.btnBrowseSecurityLevel
        Me.txtSecurityLevel.BrowseButtonExist = True
        Me.txtSecurityLevel.Code = ""
        Me.txtSecurityLevel.Description = ""
        Me.txtSecurityLevel.DetailsObject = Nothing
        Me.txtSecurityLevel.DisableMoveToNextField = False
        Me.txtSecurityLevel.DoNotBrowseEmpty = False
        Me.txtSecurityLevel.ID = CType(0, Long)
        Me.txtSecurityLevel.Location = New System.Drawing.Point(136, 443)
        Me.txtSecurityLevel.MenuName = ""
        Me.txtSecurityLevel.Mode = AdvancedTextBox.DisplayMode.CodeAndDescription
        Me.txtSecurityLevel.Name = "txtSecurityLevel"
        Me.txtSecurityLevel.NumericValue = 0R
        Me.txtSecurityLevel.ParamName = "SECURITY_LEVEL"
        Me.txtSecurityLevel.SearchField1Value = ""
        Me.txtSecurityLevel.SearchField2Value = ""
        Me.txtSecurityLevel.Size = New System.Drawing.Size(183, 20)
        Me.txtSecurityLevel.SuppressLookup = False
        Me.txtSecurityLevel.TabIndex = 34
        Me.txtSecurityLevel.Visible = False
        '
        'btnBrowseSecurityLevel
        '
        Me.btnBrowseSecurityLevel.Location = New System.Drawing.Point(323, 443)
        Me.btnBrowseSecurityLevel.Name = "btnBrowseSecurityLevel"
        Me.btnBrowseSecurityLevel.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowseSecurityLevel.TabIndex = 35
        Me.btnBrowseSecurityLevel.Text = "..."
        Me.btnBrowseSecurityLevel.Visible = False
        '
        'lblSecurityLevel
        '
        Me.lblSecurityLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecurityLevel.Location = New System.Drawing.Point(16, 443)
        Me.lblSecurityLevel.Name = "lblSecurityLevel"
        Me.lblSecurityLevel.Size = New System.Drawing.Size(112, 20)
        Me.lblSecurityLevel.TabIndex = 33
        Me.lblSecurityLevel.Text = "Security Level"
        Me.lblSecurityLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSecurityLevel.Visible = False
        '
        'lblDefaultWorkCentre
        '
        Me.lblDefaultWorkCentre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultWorkCentre.Location = New System.Drawing.Point(16, 346)
        Me.lblDefaultWorkCentre.Name = "lblDefaultWorkCentre"
        Me.lblDefaultWorkCentre.Size = New System.Drawing.Size(112, 20)
        Me.lblDefaultWorkCentre.TabIndex = 56
        Me.lblDefaultWorkCentre.Text = "Default Work Centre"
        Me.lblDefaultWorkCentre.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnBrowseDefaultWorkCentre
        '
        Me.btnBrowseDefaultWorkCentre.Location = New System.Drawing.Point(323, 346)
        Me.btnBrowseDefaultWorkCentre.Name = "btnBrowseDefaultWorkCentre"
        Me.btnBrowseDefaultWorkCentre.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowseDefaultWorkCentre.TabIndex = 27
        Me.btnBrowseDefaultWorkCentre.Text = "..."
        '
        'txtDefaultWorkCentre
        '
        Me.txtDefaultWorkCentre.AlwaysExactMatch = False
        Me.txtDefaultWorkCentre.BrowseButton = Me.btnBrowseDefaultWorkCentre
        Me.txtDefaultWorkCentre.BrowseButtonExist = True
        Me.txtDefaultWorkCentre.Code = ""
        Me.txtDefaultWorkCentre.Description = ""
        Me.txtDefaultWorkCentre.DetailsObject = Nothing
        Me.txtDefaultWorkCentre.DisableMoveToNextField = False
        Me.txtDefaultWorkCentre.DoNotBrowseEmpty = False
        Me.txtDefaultWorkCentre.ID = CType(0, Long)
        Me.txtDefaultWorkCentre.Location = New System.Drawing.Point(136, 346)
        Me.txtDefaultWorkCentre.MenuName = "mnuworkcentre_listbox"
        Me.txtDefaultWorkCentre.Mode = AdvancedTextBox.DisplayMode.CodeAndDescription
        Me.txtDefaultWorkCentre.Name = "txtDefaultWorkCentre"
        Me.txtDefaultWorkCentre.NumericValue = 0R
        Me.txtDefaultWorkCentre.ParamName = ""
        Me.txtDefaultWorkCentre.SearchField1Value = ""
        Me.txtDefaultWorkCentre.SearchField2Value = ""
        Me.txtDefaultWorkCentre.Size = New System.Drawing.Size(183, 20)
        Me.txtDefaultWorkCentre.SuppressLookup = False
        Me.txtDefaultWorkCentre.TabIndex = 26
        '
        'btnBrowseDriver
        '
        Me.btnBrowseDriver.Location = New System.Drawing.Point(635, 413)
        Me.btnBrowseDriver.Name = "btnBrowseDriver"
        Me.btnBrowseDriver.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowseDriver.TabIndex = 59
        Me.btnBrowseDriver.Text = "..."
        '
        'txtDriver
        '
        Me.txtDriver.AlwaysExactMatch = False
        Me.txtDriver.BrowseButton = Me.btnBrowseDriver
        Me.txtDriver.BrowseButtonExist = True
        Me.txtDriver.Code = ""
        Me.txtDriver.Description = ""
        Me.txtDriver.DetailsObject = Nothing
        Me.txtDriver.DisableMoveToNextField = False
        Me.txtDriver.DoNotBrowseEmpty = False
        Me.txtDriver.ID = CType(0, Long)
        Me.txtDriver.Location = New System.Drawing.Point(448, 413)
        Me.txtDriver.MenuName = "mnudriver_listbox"
        Me.txtDriver.Mode = AdvancedTextBox.DisplayMode.CodeAndDescriptionReadOnly
        Me.txtDriver.Name = "txtDriver"
        Me.txtDriver.NumericValue = 0R
        Me.txtDriver.ParamName = ""
        Me.txtDriver.SearchField1Value = ""
        Me.txtDriver.SearchField2Value = ""
        Me.txtDriver.Size = New System.Drawing.Size(183, 20)
        Me.txtDriver.SuppressLookup = False
        Me.txtDriver.TabIndex = 58
        '
        'chkDriver
        '
        Me.chkDriver.AutoSize = True
        Me.chkDriver.Location = New System.Drawing.Point(448, 395)
        Me.chkDriver.Name = "chkDriver"
        Me.chkDriver.Size = New System.Drawing.Size(105, 17)
        Me.chkDriver.TabIndex = 60
        Me.chkDriver.Text = "Linked To Driver"
        Me.chkDriver.UseVisualStyleBackColor = True
        '
        'chkSuperUser
        '
        Me.chkSuperUser.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSuperUser.Location = New System.Drawing.Point(200, 419)
        Me.chkSuperUser.Name = "chkSuperUser"
        Me.chkSuperUser.Size = New System.Drawing.Size(119, 24)
        Me.chkSuperUser.TabIndex = 61
        Me.chkSuperUser.Text = "Super User"
        Me.chkSuperUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSuperUser.UseVisualStyleBackColor = True
        Me.chkSuperUser.Visible = False
        '
        'frmUser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(751, 548)
        Me.Controls.Add(Me.chkSuperUser)
        Me.Controls.Add(Me.chkDriver)
        Me.Controls.Add(Me.btnBrowseDriver)
        Me.Controls.Add(Me.txtDriver)
        Me.Controls.Add(Me.lblDefaultWorkCentre)
        Me.Controls.Add(Me.btnBrowseDefaultWorkCentre)
        Me.Controls.Add(Me.txtDefaultWorkCentre)
        Me.Controls.Add(Me.chkPDAUser)
        Me.Controls.Add(Me.cmbLanguage)
        Me.Controls.Add(Me.lblDefaultDepot)
        Me.Controls.Add(Me.btnBrowseDefaultDepot)
        Me.Controls.Add(Me.txtDefaultDepot)
        Me.Controls.Add(Me.lblDefaultWarehouse)
        Me.Controls.Add(Me.btnBrowseDefaultWarehouse)
        Me.Controls.Add(Me.txtDefaultWarehouse)
        Me.Controls.Add(Me.lblDefaultBranch)
        Me.Controls.Add(Me.btnBrowseDefaultBranch)
        Me.Controls.Add(Me.txtDefaultBranch)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.lblWebsite)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.lblMobilePhone)
        Me.Controls.Add(Me.lblTelephone2)
        Me.Controls.Add(Me.lblTelephone1)
        Me.Controls.Add(Me.lblDefaultLanguage)
        Me.Controls.Add(Me.lblSecurityLevel)
        Me.Controls.Add(Me.lblAuthorisationLevel)
        Me.Controls.Add(Me.lblCountry)
        Me.Controls.Add(Me.lblPostcode)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.lblCity)
        Me.Controls.Add(Me.lblConfirmPassword)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lblUsername)
        Me.Controls.Add(Me.btnBrowseSecurityLevel)
        Me.Controls.Add(Me.btnBrowseAuthorisationLevel)
        Me.Controls.Add(Me.btnBrowseCountry)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblMemberOf)
        Me.Controls.Add(Me.tvMemberOf)
        Me.Controls.Add(Me.btnBrowseCode)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtWebsite)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtFax)
        Me.Controls.Add(Me.txtMobilePhone)
        Me.Controls.Add(Me.txtSecurityLevel)
        Me.Controls.Add(Me.txtAuthorisationLevel)
        Me.Controls.Add(Me.txtCountry)
        Me.Controls.Add(Me.txtTelephone2)
        Me.Controls.Add(Me.txtTelephone1)
        Me.Controls.Add(Me.txtPostCode)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.txtConfPassword)
        Me.Name = "frmUser"
        Me.Text = "User - Entry"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtNotes As AdvancedTextBox.StdTextBox
    Friend WithEvents txtWebsite As AdvancedTextBox.StdTextBox
    Friend WithEvents txtEmail As AdvancedTextBox.StdTextBox
    Friend WithEvents txtFax As AdvancedTextBox.StdTextBox
    Friend WithEvents txtMobilePhone As AdvancedTextBox.StdTextBox
    Friend WithEvents txtCountry As AdvancedTextBox.AdvancedTextBox
    Friend WithEvents txtTelephone2 As AdvancedTextBox.StdTextBox
    Friend WithEvents txtTelephone1 As AdvancedTextBox.StdTextBox
    Friend WithEvents txtPostCode As AdvancedTextBox.StdTextBox
    Friend WithEvents txtState As AdvancedTextBox.StdTextBox
    Friend WithEvents txtCity As AdvancedTextBox.StdTextBox
    Friend WithEvents txtAddress As AdvancedTextBox.StdTextBox
    Friend WithEvents txtConfPassword As AdvancedTextBox.StdTextBox
    Friend WithEvents txtPassword As AdvancedTextBox.StdTextBox
    Friend WithEvents txtUsername As AdvancedTextBox.AdvancedTextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As AdvancedTextBox.StdTextBox
    Friend WithEvents btnBrowseCountry As System.Windows.Forms.Button
    Friend WithEvents chkActive As AdvancedTextBox.StdCheckBox
    Friend WithEvents lblLastUpdatedDate As System.Windows.Forms.Label
    Friend WithEvents lblLastUpdated As System.Windows.Forms.Label
    Friend WithEvents btnBrowseCode As System.Windows.Forms.Button
    Friend WithEvents ImgLstMember As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents lblWebsite As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents lblMobilePhone As System.Windows.Forms.Label
    Friend WithEvents lblTelephone2 As System.Windows.Forms.Label
    Friend WithEvents lblTelephone1 As System.Windows.Forms.Label
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents lblPostcode As System.Windows.Forms.Label
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents lblConfirmPassword As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents tvMemberOf As System.Windows.Forms.TreeView
    Friend WithEvents lblMemberOf As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lblDefaultBranch As System.Windows.Forms.Label
    Friend WithEvents lblDefaultWarehouse As System.Windows.Forms.Label
    Friend WithEvents lblDefaultDepot As System.Windows.Forms.Label
    Friend WithEvents btnBrowseDefaultBranch As System.Windows.Forms.Button
    Friend WithEvents txtDefaultBranch As AdvancedTextBox.AdvancedTextBox
    Friend WithEvents btnBrowseDefaultWarehouse As System.Windows.Forms.Button
    Friend WithEvents txtDefaultWarehouse As AdvancedTextBox.AdvancedTextBox
    Friend WithEvents btnBrowseDefaultDepot As System.Windows.Forms.Button
    Friend WithEvents txtAuthorisationLevel As AdvancedTextBox.AdvancedTextBox
    Friend WithEvents btnBrowseAuthorisationLevel As System.Windows.Forms.Button
    Friend WithEvents lblAuthorisationLevel As System.Windows.Forms.Label
    Friend WithEvents chkPDAUser As AdvancedTextBox.StdCheckBox
    Friend WithEvents lblDefaultLanguage As System.Windows.Forms.Label
    Friend WithEvents cmbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents txtSecurityLevel As AdvancedTextBox.AdvancedTextBox
    Friend WithEvents btnBrowseSecurityLevel As System.Windows.Forms.Button
    Friend WithEvents lblSecurityLevel As System.Windows.Forms.Label
    Friend WithEvents lblDefaultWorkCentre As System.Windows.Forms.Label
    Friend WithEvents btnBrowseDefaultWorkCentre As System.Windows.Forms.Button
    Friend WithEvents txtDefaultWorkCentre As AdvancedTextBox.AdvancedTextBox
    Friend WithEvents btnBrowseDriver As System.Windows.Forms.Button
    Friend WithEvents txtDriver As AdvancedTextBox.AdvancedTextBox
    Friend WithEvents chkDriver As System.Windows.Forms.CheckBox
    Friend WithEvents chkSuperUser As AdvancedTextBox.StdCheckBox
    Friend WithEvents txtDefaultDepot As AdvancedTextBox.AdvancedTextBox
End Class
