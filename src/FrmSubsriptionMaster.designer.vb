Partial Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSubsriptionMaster))
        Me.LblEmail = New System.Windows.Forms.Label()
        Me.CboCity = New System.Windows.Forms.ComboBox()
        Me.CboArea = New System.Windows.Forms.ComboBox()
        Me.TxtAddress1 = New System.Windows.Forms.TextBox()
        Me.TxtSo = New System.Windows.Forms.TextBox()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.TxtDoorNo = New System.Windows.Forms.TextBox()
        Me.TxtCo = New System.Windows.Forms.TextBox()
        Me.TxtName = New System.Windows.Forms.TextBox()
        Me.CmdView = New System.Windows.Forms.Button()
        Me.chkBadDebts = New System.Windows.Forms.CheckBox()
        Me.fraCustomer = New System.Windows.Forms.GroupBox()
        Me.CboMemberNo = New System.Windows.Forms.ComboBox()
        Me.ChkTamilPrint = New System.Windows.Forms.CheckBox()
        Me.cusflx = New System.Windows.Forms.ListView()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.TamilPicture = New System.Windows.Forms.PictureBox()
        Me.PhotoPicture1 = New System.Windows.Forms.PictureBox()
        Me.PhotoPicture = New System.Windows.Forms.PictureBox()
        Me.CboCountry = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.CboGender = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtinitialT = New System.Windows.Forms.TextBox()
        Me.TxtNodeNo = New System.Windows.Forms.TextBox()
        Me.FrameTamilUpDate = New System.Windows.Forms.Panel()
        Me.TxtTamil5 = New System.Windows.Forms.TextBox()
        Me.LblTamil3 = New System.Windows.Forms.Label()
        Me.TxtTamil4 = New System.Windows.Forms.TextBox()
        Me.TxtTamil3 = New System.Windows.Forms.TextBox()
        Me.LblTamil2 = New System.Windows.Forms.Label()
        Me.LblTamil1 = New System.Windows.Forms.Label()
        Me.TxtTamil2 = New System.Windows.Forms.TextBox()
        Me.TxtTamil1 = New System.Windows.Forms.TextBox()
        Me.DtpTmpDate = New System.Windows.Forms.DateTimePicker()
        Me.CmdTamil = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdFile = New System.Windows.Forms.Button()
        Me.cmdSnap = New System.Windows.Forms.Button()
        Me.cmdphotoclear = New System.Windows.Forms.Button()
        Me.cmdCamara = New System.Windows.Forms.Button()
        Me.cmdCloseCamara = New System.Windows.Forms.Button()
        Me.CboCountryT = New System.Windows.Forms.ComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.CboStateT = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CboSalutationT = New System.Windows.Forms.ComboBox()
        Me.CboCityT = New System.Windows.Forms.ComboBox()
        Me.CboAreaT = New System.Windows.Forms.ComboBox()
        Me.TxtDoorNoT = New System.Windows.Forms.TextBox()
        Me.TxtNameT = New System.Windows.Forms.TextBox()
        Me.TxtSoT = New System.Windows.Forms.TextBox()
        Me.TxtPincodeT = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CboDistrictT = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.CboTalucaT = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TxtAddress1T = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TxtAddress2T = New System.Windows.Forms.ComboBox()
        Me.TxtAddress3T = New System.Windows.Forms.ComboBox()
        Me.GBPersonal = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboGenderD = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.CboSalutationD = New System.Windows.Forms.ComboBox()
        Me.ChildBirth = New System.Windows.Forms.ListView()
        Me.cbomember = New System.Windows.Forms.ComboBox()
        Me.lblMember = New System.Windows.Forms.Label()
        Me.CboOccupation = New System.Windows.Forms.ComboBox()
        Me.CboBloodGroup = New System.Windows.Forms.ComboBox()
        Me.LblBloodGroup = New System.Windows.Forms.Label()
        Me.LblOccupation = New System.Windows.Forms.Label()
        Me.DtpChildDob = New System.Windows.Forms.MaskedTextBox()
        Me.DtpWeddingDate = New System.Windows.Forms.MaskedTextBox()
        Me.TxtChildName = New System.Windows.Forms.TextBox()
        Me.LblChildName = New System.Windows.Forms.Label()
        Me.LblChildBirthDate = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.CboSofD = New System.Windows.Forms.ComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TxtinitialD = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TxtHeight = New System.Windows.Forms.TextBox()
        Me.TxtWidth = New System.Windows.Forms.TextBox()
        Me.TxtLeft = New System.Windows.Forms.TextBox()
        Me.TxtTop = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me._c1BarCode = New C1.Win.C1BarCode.C1BarCode()
        Me.DtpTranDate = New System.Windows.Forms.DateTimePicker()
        Me.TxtCustID = New System.Windows.Forms.TextBox()
        Me.FrameMember = New System.Windows.Forms.Panel()
        Me.TxtEmployeeNo = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxtMemberNo = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.CboOrganisation = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.DtpJDate = New System.Windows.Forms.DateTimePicker()
        Me.TxtDepositAmt = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CboClass = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.FrameSavProposed = New System.Windows.Forms.Panel()
        Me.TxtRemarks = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.DtpDueDate = New System.Windows.Forms.DateTimePicker()
        Me.TxtAmount = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CboScheme = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CboState = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.CboAreaMaster = New System.Windows.Forms.ComboBox()
        Me.ChkDelete = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboAgent = New System.Windows.Forms.ComboBox()
        Me.ChkCredit = New System.Windows.Forms.CheckBox()
        Me.cbowholesalerate = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CboSalutation = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CmdAdd = New System.Windows.Forms.Button()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.CmdDelete = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.cmdMain = New System.Windows.Forms.Button()
        Me.CboReligion = New System.Windows.Forms.ComboBox()
        Me.LblReligion = New System.Windows.Forms.Label()
        Me.TxtEmail = New System.Windows.Forms.TextBox()
        Me.TxtPincode = New System.Windows.Forms.TextBox()
        Me.TxtPhone = New System.Windows.Forms.TextBox()
        Me.TxtCellNo = New System.Windows.Forms.TextBox()
        Me.CboCategory = New System.Windows.Forms.ComboBox()
        Me.LblPhone = New System.Windows.Forms.Label()
        Me.LblCellNo = New System.Windows.Forms.Label()
        Me.LblPincode = New System.Windows.Forms.Label()
        Me.LblCity = New System.Windows.Forms.Label()
        Me.LblArea = New System.Windows.Forms.Label()
        Me.LblDoorNo = New System.Windows.Forms.Label()
        Me.LblAddress = New System.Windows.Forms.Label()
        Me.LblSo = New System.Windows.Forms.Label()
        Me.LblName = New System.Windows.Forms.Label()
        Me.LblCategory = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LblCo = New System.Windows.Forms.Label()
        Me.TxtPanNo = New System.Windows.Forms.TextBox()
        Me.chkSms = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CboDistrict = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CboTaluca = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtGSTNo = New System.Windows.Forms.TextBox()
        Me.TxtAdharNo = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.ChkShNameAsc = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TxtAddress2 = New System.Windows.Forms.ComboBox()
        Me.TxtAddress3 = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CboMemberFilter = New System.Windows.Forms.ComboBox()
        Me.TxtPictPath = New System.Windows.Forms.TextBox()
        Me.LblTrans = New System.Windows.Forms.Label()
        Me.DtpBadDebtsDate = New System.Windows.Forms.DateTimePicker()
        Me.TxtBadDebtsRemarks = New System.Windows.Forms.ComboBox()
        Me.TxtFamilyNo = New System.Windows.Forms.TextBox()
        Me.TxtMemNo = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TxtRollNo = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TxtCoverNo = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Txtinitial = New System.Windows.Forms.TextBox()
        Me.SkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SKPrintDialog = New System.Windows.Forms.PrintDialog()
        Me.SKSaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.SKOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SKPrint = New System.Drawing.Printing.PrintDocument()
        Me.fraCustomer.SuspendLayout()
        CType(Me.TamilPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PhotoPicture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PhotoPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.FrameTamilUpDate.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GBPersonal.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.FrameMember.SuspendLayout()
        Me.FrameSavProposed.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblEmail
        '
        Me.LblEmail.AutoSize = True
        Me.LblEmail.BackColor = System.Drawing.Color.Transparent
        Me.LblEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblEmail.ForeColor = System.Drawing.Color.Blue
        Me.LblEmail.Location = New System.Drawing.Point(34, 541)
        Me.LblEmail.Name = "LblEmail"
        Me.LblEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblEmail.Size = New System.Drawing.Size(48, 20)
        Me.LblEmail.TabIndex = 58
        Me.LblEmail.Text = "Email"
        '
        'CboCity
        '
        Me.CboCity.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboCity.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CboCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboCity.Location = New System.Drawing.Point(127, 336)
        Me.CboCity.Name = "CboCity"
        Me.CboCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboCity.Size = New System.Drawing.Size(292, 28)
        Me.CboCity.TabIndex = 15
        '
        'CboArea
        '
        Me.CboArea.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboArea.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CboArea.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboArea.Location = New System.Drawing.Point(127, 302)
        Me.CboArea.Name = "CboArea"
        Me.CboArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboArea.Size = New System.Drawing.Size(463, 28)
        Me.CboArea.TabIndex = 14
        Me.CboArea.Visible = False
        '
        'TxtAddress1
        '
        Me.TxtAddress1.AcceptsReturn = True
        Me.TxtAddress1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAddress1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAddress1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtAddress1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAddress1.Location = New System.Drawing.Point(308, 202)
        Me.TxtAddress1.MaxLength = 0
        Me.TxtAddress1.Name = "TxtAddress1"
        Me.TxtAddress1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAddress1.Size = New System.Drawing.Size(282, 26)
        Me.TxtAddress1.TabIndex = 11
        '
        'TxtSo
        '
        Me.TxtSo.AcceptsReturn = True
        Me.TxtSo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtSo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtSo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtSo.Location = New System.Drawing.Point(127, 170)
        Me.TxtSo.MaxLength = 0
        Me.TxtSo.Name = "TxtSo"
        Me.TxtSo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSo.Size = New System.Drawing.Size(463, 26)
        Me.TxtSo.TabIndex = 7
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.AutoEllipsis = True
        Me.CmdSave.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdSave.BackColor = System.Drawing.Color.Transparent
        Me.CmdSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Enabled = False
        Me.CmdSave.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdSave.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSave.ForeColor = System.Drawing.Color.Blue
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(91, 2)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdSave.Size = New System.Drawing.Size(89, 25)
        Me.CmdSave.TabIndex = 1
        Me.CmdSave.Text = "&Save"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'TxtDoorNo
        '
        Me.TxtDoorNo.AcceptsReturn = True
        Me.TxtDoorNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtDoorNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtDoorNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtDoorNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtDoorNo.Location = New System.Drawing.Point(127, 202)
        Me.TxtDoorNo.MaxLength = 0
        Me.TxtDoorNo.Name = "TxtDoorNo"
        Me.TxtDoorNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtDoorNo.Size = New System.Drawing.Size(113, 26)
        Me.TxtDoorNo.TabIndex = 9
        '
        'TxtCo
        '
        Me.TxtCo.AcceptsReturn = True
        Me.TxtCo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtCo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtCo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtCo.Location = New System.Drawing.Point(127, 170)
        Me.TxtCo.MaxLength = 0
        Me.TxtCo.Name = "TxtCo"
        Me.TxtCo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCo.Size = New System.Drawing.Size(456, 26)
        Me.TxtCo.TabIndex = 8
        Me.TxtCo.Visible = False
        '
        'TxtName
        '
        Me.TxtName.AcceptsReturn = True
        Me.TxtName.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtName.Location = New System.Drawing.Point(267, 138)
        Me.TxtName.MaxLength = 0
        Me.TxtName.Name = "TxtName"
        Me.TxtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtName.Size = New System.Drawing.Size(323, 26)
        Me.TxtName.TabIndex = 6
        '
        'CmdView
        '
        Me.CmdView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdView.AutoEllipsis = True
        Me.CmdView.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdView.BackColor = System.Drawing.Color.Transparent
        Me.CmdView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdView.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdView.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdView.ForeColor = System.Drawing.Color.Blue
        Me.CmdView.Image = CType(resources.GetObject("CmdView.Image"), System.Drawing.Image)
        Me.CmdView.Location = New System.Drawing.Point(364, 2)
        Me.CmdView.Name = "CmdView"
        Me.CmdView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdView.Size = New System.Drawing.Size(89, 25)
        Me.CmdView.TabIndex = 4
        Me.CmdView.Text = "&View"
        Me.CmdView.UseVisualStyleBackColor = False
        '
        'chkBadDebts
        '
        Me.chkBadDebts.BackColor = System.Drawing.Color.Transparent
        Me.chkBadDebts.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBadDebts.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBadDebts.ForeColor = System.Drawing.Color.Blue
        Me.chkBadDebts.Location = New System.Drawing.Point(34, 603)
        Me.chkBadDebts.Name = "chkBadDebts"
        Me.chkBadDebts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBadDebts.Size = New System.Drawing.Size(86, 25)
        Me.chkBadDebts.TabIndex = 10
        Me.chkBadDebts.Text = "Removed"
        Me.chkBadDebts.UseVisualStyleBackColor = False
        Me.chkBadDebts.Visible = False
        '
        'fraCustomer
        '
        Me.fraCustomer.BackColor = System.Drawing.Color.Transparent
        Me.fraCustomer.Controls.Add(Me.CboMemberNo)
        Me.fraCustomer.Controls.Add(Me.ChkTamilPrint)
        Me.fraCustomer.Controls.Add(Me.cusflx)
        Me.fraCustomer.Controls.Add(Me.cmdPrint)
        Me.fraCustomer.Controls.Add(Me.TamilPicture)
        Me.fraCustomer.Controls.Add(Me.PhotoPicture1)
        Me.fraCustomer.Controls.Add(Me.PhotoPicture)
        Me.fraCustomer.Controls.Add(Me.CboCountry)
        Me.fraCustomer.Controls.Add(Me.Label42)
        Me.fraCustomer.Controls.Add(Me.CboGender)
        Me.fraCustomer.Controls.Add(Me.Label33)
        Me.fraCustomer.Controls.Add(Me.Label39)
        Me.fraCustomer.Controls.Add(Me.Panel1)
        Me.fraCustomer.Controls.Add(Me.DtpTranDate)
        Me.fraCustomer.Controls.Add(Me.TxtCustID)
        Me.fraCustomer.Controls.Add(Me.FrameMember)
        Me.fraCustomer.Controls.Add(Me.FrameSavProposed)
        Me.fraCustomer.Controls.Add(Me.CboState)
        Me.fraCustomer.Controls.Add(Me.Label34)
        Me.fraCustomer.Controls.Add(Me.CboAreaMaster)
        Me.fraCustomer.Controls.Add(Me.ChkDelete)
        Me.fraCustomer.Controls.Add(Me.Label7)
        Me.fraCustomer.Controls.Add(Me.cboAgent)
        Me.fraCustomer.Controls.Add(Me.ChkCredit)
        Me.fraCustomer.Controls.Add(Me.cbowholesalerate)
        Me.fraCustomer.Controls.Add(Me.Label4)
        Me.fraCustomer.Controls.Add(Me.CboSalutation)
        Me.fraCustomer.Controls.Add(Me.GroupBox1)
        Me.fraCustomer.Controls.Add(Me.CboReligion)
        Me.fraCustomer.Controls.Add(Me.LblReligion)
        Me.fraCustomer.Controls.Add(Me.TxtEmail)
        Me.fraCustomer.Controls.Add(Me.LblEmail)
        Me.fraCustomer.Controls.Add(Me.CboCity)
        Me.fraCustomer.Controls.Add(Me.CboArea)
        Me.fraCustomer.Controls.Add(Me.TxtDoorNo)
        Me.fraCustomer.Controls.Add(Me.TxtName)
        Me.fraCustomer.Controls.Add(Me.TxtSo)
        Me.fraCustomer.Controls.Add(Me.TxtPincode)
        Me.fraCustomer.Controls.Add(Me.TxtPhone)
        Me.fraCustomer.Controls.Add(Me.TxtCellNo)
        Me.fraCustomer.Controls.Add(Me.CboCategory)
        Me.fraCustomer.Controls.Add(Me.LblPhone)
        Me.fraCustomer.Controls.Add(Me.LblCellNo)
        Me.fraCustomer.Controls.Add(Me.LblPincode)
        Me.fraCustomer.Controls.Add(Me.LblCity)
        Me.fraCustomer.Controls.Add(Me.LblArea)
        Me.fraCustomer.Controls.Add(Me.LblDoorNo)
        Me.fraCustomer.Controls.Add(Me.LblAddress)
        Me.fraCustomer.Controls.Add(Me.LblSo)
        Me.fraCustomer.Controls.Add(Me.LblName)
        Me.fraCustomer.Controls.Add(Me.LblCategory)
        Me.fraCustomer.Controls.Add(Me.Label15)
        Me.fraCustomer.Controls.Add(Me.LblCo)
        Me.fraCustomer.Controls.Add(Me.TxtPanNo)
        Me.fraCustomer.Controls.Add(Me.chkSms)
        Me.fraCustomer.Controls.Add(Me.Label5)
        Me.fraCustomer.Controls.Add(Me.CboDistrict)
        Me.fraCustomer.Controls.Add(Me.Label8)
        Me.fraCustomer.Controls.Add(Me.CboTaluca)
        Me.fraCustomer.Controls.Add(Me.Label9)
        Me.fraCustomer.Controls.Add(Me.TxtGSTNo)
        Me.fraCustomer.Controls.Add(Me.TxtAdharNo)
        Me.fraCustomer.Controls.Add(Me.Label40)
        Me.fraCustomer.Controls.Add(Me.ChkShNameAsc)
        Me.fraCustomer.Controls.Add(Me.TxtAddress1)
        Me.fraCustomer.Controls.Add(Me.Label22)
        Me.fraCustomer.Controls.Add(Me.Label14)
        Me.fraCustomer.Controls.Add(Me.TxtAddress2)
        Me.fraCustomer.Controls.Add(Me.TxtAddress3)
        Me.fraCustomer.Controls.Add(Me.Label41)
        Me.fraCustomer.Controls.Add(Me.TxtCo)
        Me.fraCustomer.Controls.Add(Me.CboMemberFilter)
        Me.fraCustomer.Controls.Add(Me.TxtPictPath)
        Me.fraCustomer.Controls.Add(Me.LblTrans)
        Me.fraCustomer.Controls.Add(Me.DtpBadDebtsDate)
        Me.fraCustomer.Controls.Add(Me.chkBadDebts)
        Me.fraCustomer.Controls.Add(Me.TxtBadDebtsRemarks)
        Me.fraCustomer.Controls.Add(Me.TxtFamilyNo)
        Me.fraCustomer.Controls.Add(Me.TxtMemNo)
        Me.fraCustomer.Controls.Add(Me.Label23)
        Me.fraCustomer.Controls.Add(Me.TxtRollNo)
        Me.fraCustomer.Controls.Add(Me.Label50)
        Me.fraCustomer.Controls.Add(Me.Label24)
        Me.fraCustomer.Controls.Add(Me.TxtCoverNo)
        Me.fraCustomer.Controls.Add(Me.Label51)
        Me.fraCustomer.Controls.Add(Me.Label6)
        Me.fraCustomer.Controls.Add(Me.Txtinitial)
        Me.fraCustomer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCustomer.Location = New System.Drawing.Point(9, -36)
        Me.fraCustomer.Name = "fraCustomer"
        Me.fraCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCustomer.Size = New System.Drawing.Size(1234, 679)
        Me.fraCustomer.TabIndex = 19
        Me.fraCustomer.TabStop = False
        '
        'CboMemberNo
        '
        Me.CboMemberNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboMemberNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboMemberNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CboMemberNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboMemberNo.Location = New System.Drawing.Point(956, 40)
        Me.CboMemberNo.Name = "CboMemberNo"
        Me.CboMemberNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboMemberNo.Size = New System.Drawing.Size(151, 28)
        Me.CboMemberNo.TabIndex = 390
        '
        'ChkTamilPrint
        '
        Me.ChkTamilPrint.AutoSize = True
        Me.ChkTamilPrint.BackColor = System.Drawing.Color.Transparent
        Me.ChkTamilPrint.Checked = True
        Me.ChkTamilPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkTamilPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTamilPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.ChkTamilPrint.ForeColor = System.Drawing.Color.Blue
        Me.ChkTamilPrint.Location = New System.Drawing.Point(1172, 43)
        Me.ChkTamilPrint.Name = "ChkTamilPrint"
        Me.ChkTamilPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTamilPrint.Size = New System.Drawing.Size(101, 24)
        Me.ChkTamilPrint.TabIndex = 387
        Me.ChkTamilPrint.Text = "Tamil Print"
        Me.ChkTamilPrint.UseVisualStyleBackColor = False
        '
        'cusflx
        '
        Me.cusflx.AllowColumnReorder = True
        Me.cusflx.AllowDrop = True
        Me.cusflx.AutoArrange = False
        Me.cusflx.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cusflx.BackgroundImageTiled = True
        Me.cusflx.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cusflx.ForeColor = System.Drawing.Color.Black
        Me.cusflx.FullRowSelect = True
        Me.cusflx.GridLines = True
        Me.cusflx.LabelEdit = True
        Me.cusflx.Location = New System.Drawing.Point(16, 258)
        Me.cusflx.MultiSelect = False
        Me.cusflx.Name = "cusflx"
        Me.cusflx.Size = New System.Drawing.Size(12, 169)
        Me.cusflx.TabIndex = 35
        Me.cusflx.UseCompatibleStateImageBehavior = False
        Me.cusflx.View = System.Windows.Forms.View.Details
        Me.cusflx.Visible = False
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.AutoEllipsis = True
        Me.cmdPrint.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdPrint.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrint.BackgroundImage = CType(resources.GetObject("cmdPrint.BackgroundImage"), System.Drawing.Image)
        Me.cmdPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdPrint.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.cmdPrint.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.Color.Blue
        Me.cmdPrint.Image = CType(resources.GetObject("cmdPrint.Image"), System.Drawing.Image)
        Me.cmdPrint.Location = New System.Drawing.Point(1110, 40)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(59, 28)
        Me.cmdPrint.TabIndex = 384
        Me.cmdPrint.Text = "&PRINT"
        Me.cmdPrint.UseVisualStyleBackColor = False
        '
        'TamilPicture
        '
        Me.TamilPicture.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TamilPicture.Image = CType(resources.GetObject("TamilPicture.Image"), System.Drawing.Image)
        Me.TamilPicture.Location = New System.Drawing.Point(1, 495)
        Me.TamilPicture.Name = "TamilPicture"
        Me.TamilPicture.Size = New System.Drawing.Size(27, 180)
        Me.TamilPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TamilPicture.TabIndex = 383
        Me.TamilPicture.TabStop = False
        Me.TamilPicture.Visible = False
        '
        'PhotoPicture1
        '
        Me.PhotoPicture1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PhotoPicture1.Image = CType(resources.GetObject("PhotoPicture1.Image"), System.Drawing.Image)
        Me.PhotoPicture1.Location = New System.Drawing.Point(1094, 262)
        Me.PhotoPicture1.Name = "PhotoPicture1"
        Me.PhotoPicture1.Size = New System.Drawing.Size(132, 144)
        Me.PhotoPicture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PhotoPicture1.TabIndex = 380
        Me.PhotoPicture1.TabStop = False
        Me.PhotoPicture1.Visible = False
        '
        'PhotoPicture
        '
        Me.PhotoPicture.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PhotoPicture.Image = CType(resources.GetObject("PhotoPicture.Image"), System.Drawing.Image)
        Me.PhotoPicture.Location = New System.Drawing.Point(1094, 262)
        Me.PhotoPicture.Name = "PhotoPicture"
        Me.PhotoPicture.Size = New System.Drawing.Size(132, 144)
        Me.PhotoPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PhotoPicture.TabIndex = 379
        Me.PhotoPicture.TabStop = False
        '
        'CboCountry
        '
        Me.CboCountry.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboCountry.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CboCountry.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboCountry.Location = New System.Drawing.Point(126, 472)
        Me.CboCountry.Name = "CboCountry"
        Me.CboCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboCountry.Size = New System.Drawing.Size(171, 28)
        Me.CboCountry.TabIndex = 372
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label42.ForeColor = System.Drawing.Color.Blue
        Me.Label42.Location = New System.Drawing.Point(33, 476)
        Me.Label42.Name = "Label42"
        Me.Label42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label42.Size = New System.Drawing.Size(64, 20)
        Me.Label42.TabIndex = 373
        Me.Label42.Text = "Country"
        '
        'CboGender
        '
        Me.CboGender.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboGender.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboGender.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboGender.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboGender.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboGender.Location = New System.Drawing.Point(127, 106)
        Me.CboGender.Name = "CboGender"
        Me.CboGender.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboGender.Size = New System.Drawing.Size(87, 26)
        Me.CboGender.TabIndex = 371
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label33.ForeColor = System.Drawing.Color.Blue
        Me.Label33.Location = New System.Drawing.Point(34, 109)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(63, 20)
        Me.Label33.TabIndex = 370
        Me.Label33.Text = "Gender"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label39.ForeColor = System.Drawing.Color.Red
        Me.Label39.Location = New System.Drawing.Point(597, 46)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(125, 20)
        Me.Label39.TabIndex = 367
        Me.Label39.Text = "விலாசம் தமிழில்"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TxtNodeNo)
        Me.Panel1.Controls.Add(Me.FrameTamilUpDate)
        Me.Panel1.Controls.Add(Me.DtpTmpDate)
        Me.Panel1.Controls.Add(Me.CmdTamil)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.CboCountryT)
        Me.Panel1.Controls.Add(Me.Label43)
        Me.Panel1.Controls.Add(Me.CboStateT)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.CboSalutationT)
        Me.Panel1.Controls.Add(Me.CboCityT)
        Me.Panel1.Controls.Add(Me.CboAreaT)
        Me.Panel1.Controls.Add(Me.TxtDoorNoT)
        Me.Panel1.Controls.Add(Me.TxtNameT)
        Me.Panel1.Controls.Add(Me.TxtSoT)
        Me.Panel1.Controls.Add(Me.TxtPincodeT)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.Label30)
        Me.Panel1.Controls.Add(Me.Label31)
        Me.Panel1.Controls.Add(Me.Label32)
        Me.Panel1.Controls.Add(Me.CboDistrictT)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Controls.Add(Me.CboTalucaT)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.TxtAddress1T)
        Me.Panel1.Controls.Add(Me.Label37)
        Me.Panel1.Controls.Add(Me.Label38)
        Me.Panel1.Controls.Add(Me.TxtAddress2T)
        Me.Panel1.Controls.Add(Me.TxtAddress3T)
        Me.Panel1.Controls.Add(Me.GBPersonal)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me._c1BarCode)
        Me.Panel1.Controls.Add(Me.TxtinitialT)
        Me.Panel1.Location = New System.Drawing.Point(597, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(637, 601)
        Me.Panel1.TabIndex = 344
        '
        'TxtinitialT
        '
        Me.TxtinitialT.AcceptsReturn = True
        Me.TxtinitialT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtinitialT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtinitialT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.TxtinitialT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtinitialT.Location = New System.Drawing.Point(250, 3)
        Me.TxtinitialT.MaxLength = 0
        Me.TxtinitialT.Name = "TxtinitialT"
        Me.TxtinitialT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtinitialT.Size = New System.Drawing.Size(68, 29)
        Me.TxtinitialT.TabIndex = 384
        '
        'TxtNodeNo
        '
        Me.TxtNodeNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtNodeNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNodeNo.Location = New System.Drawing.Point(553, 127)
        Me.TxtNodeNo.Name = "TxtNodeNo"
        Me.TxtNodeNo.Size = New System.Drawing.Size(61, 26)
        Me.TxtNodeNo.TabIndex = 382
        Me.TxtNodeNo.Visible = False
        '
        'FrameTamilUpDate
        '
        Me.FrameTamilUpDate.Controls.Add(Me.TxtTamil5)
        Me.FrameTamilUpDate.Controls.Add(Me.LblTamil3)
        Me.FrameTamilUpDate.Controls.Add(Me.TxtTamil4)
        Me.FrameTamilUpDate.Controls.Add(Me.TxtTamil3)
        Me.FrameTamilUpDate.Controls.Add(Me.LblTamil2)
        Me.FrameTamilUpDate.Controls.Add(Me.LblTamil1)
        Me.FrameTamilUpDate.Controls.Add(Me.TxtTamil2)
        Me.FrameTamilUpDate.Controls.Add(Me.TxtTamil1)
        Me.FrameTamilUpDate.Location = New System.Drawing.Point(91, 5)
        Me.FrameTamilUpDate.Name = "FrameTamilUpDate"
        Me.FrameTamilUpDate.Size = New System.Drawing.Size(21, 20)
        Me.FrameTamilUpDate.TabIndex = 379
        Me.FrameTamilUpDate.Visible = False
        '
        'TxtTamil5
        '
        Me.TxtTamil5.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTamil5.Location = New System.Drawing.Point(-452, 88)
        Me.TxtTamil5.Name = "TxtTamil5"
        Me.TxtTamil5.Size = New System.Drawing.Size(1287, 44)
        Me.TxtTamil5.TabIndex = 15
        Me.TxtTamil5.Visible = False
        '
        'LblTamil3
        '
        Me.LblTamil3.AutoSize = True
        Me.LblTamil3.Location = New System.Drawing.Point(-452, 148)
        Me.LblTamil3.Name = "LblTamil3"
        Me.LblTamil3.Size = New System.Drawing.Size(39, 14)
        Me.LblTamil3.TabIndex = 14
        Me.LblTamil3.Text = "Label3"
        Me.LblTamil3.Visible = False
        '
        'TxtTamil4
        '
        Me.TxtTamil4.Location = New System.Drawing.Point(-368, 174)
        Me.TxtTamil4.Name = "TxtTamil4"
        Me.TxtTamil4.Size = New System.Drawing.Size(100, 20)
        Me.TxtTamil4.TabIndex = 13
        Me.TxtTamil4.Visible = False
        '
        'TxtTamil3
        '
        Me.TxtTamil3.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTamil3.Location = New System.Drawing.Point(-452, 37)
        Me.TxtTamil3.Name = "TxtTamil3"
        Me.TxtTamil3.Size = New System.Drawing.Size(1287, 44)
        Me.TxtTamil3.TabIndex = 12
        '
        'LblTamil2
        '
        Me.LblTamil2.AutoSize = True
        Me.LblTamil2.Location = New System.Drawing.Point(-452, 196)
        Me.LblTamil2.Name = "LblTamil2"
        Me.LblTamil2.Size = New System.Drawing.Size(39, 14)
        Me.LblTamil2.TabIndex = 11
        Me.LblTamil2.Text = "Label2"
        Me.LblTamil2.Visible = False
        '
        'LblTamil1
        '
        Me.LblTamil1.AutoSize = True
        Me.LblTamil1.Location = New System.Drawing.Point(-452, 171)
        Me.LblTamil1.Name = "LblTamil1"
        Me.LblTamil1.Size = New System.Drawing.Size(39, 14)
        Me.LblTamil1.TabIndex = 10
        Me.LblTamil1.Text = "Label1"
        Me.LblTamil1.Visible = False
        '
        'TxtTamil2
        '
        Me.TxtTamil2.Location = New System.Drawing.Point(-368, 148)
        Me.TxtTamil2.Name = "TxtTamil2"
        Me.TxtTamil2.Size = New System.Drawing.Size(100, 20)
        Me.TxtTamil2.TabIndex = 9
        Me.TxtTamil2.Visible = False
        '
        'TxtTamil1
        '
        Me.TxtTamil1.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTamil1.Location = New System.Drawing.Point(-452, -53)
        Me.TxtTamil1.Name = "TxtTamil1"
        Me.TxtTamil1.Size = New System.Drawing.Size(1287, 44)
        Me.TxtTamil1.TabIndex = 8
        Me.TxtTamil1.Visible = False
        '
        'DtpTmpDate
        '
        Me.DtpTmpDate.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpTmpDate.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpTmpDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpTmpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.DtpTmpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpTmpDate.Location = New System.Drawing.Point(452, 293)
        Me.DtpTmpDate.Name = "DtpTmpDate"
        Me.DtpTmpDate.Size = New System.Drawing.Size(189, 26)
        Me.DtpTmpDate.TabIndex = 378
        Me.DtpTmpDate.Visible = False
        '
        'CmdTamil
        '
        Me.CmdTamil.AutoEllipsis = True
        Me.CmdTamil.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdTamil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdTamil.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdTamil.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdTamil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdTamil.Font = New System.Drawing.Font("Arial Unicode MS", 10.0!)
        Me.CmdTamil.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdTamil.Image = My.Resources.Resources.GodLostFocusButtonNew
        Me.CmdTamil.Location = New System.Drawing.Point(512, 202)
        Me.CmdTamil.Name = "CmdTamil"
        Me.CmdTamil.Size = New System.Drawing.Size(113, 30)
        Me.CmdTamil.TabIndex = 382
        Me.CmdTamil.Text = "தமிழ் கீபோர்டு"
        Me.CmdTamil.UseVisualStyleBackColor = False
        Me.CmdTamil.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.cmdFile)
        Me.Panel2.Controls.Add(Me.cmdSnap)
        Me.Panel2.Controls.Add(Me.cmdphotoclear)
        Me.Panel2.Controls.Add(Me.cmdCamara)
        Me.Panel2.Controls.Add(Me.cmdCloseCamara)
        Me.Panel2.Location = New System.Drawing.Point(492, 338)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(141, 45)
        Me.Panel2.TabIndex = 377
        '
        'cmdFile
        '
        Me.cmdFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFile.AutoEllipsis = True
        Me.cmdFile.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdFile.BackColor = System.Drawing.Color.LightGray
        Me.cmdFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdFile.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.cmdFile.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFile.ForeColor = System.Drawing.Color.Blue
        Me.cmdFile.Image = CType(resources.GetObject("cmdFile.Image"), System.Drawing.Image)
        Me.cmdFile.Location = New System.Drawing.Point(5, 1)
        Me.cmdFile.Name = "cmdFile"
        Me.cmdFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFile.Size = New System.Drawing.Size(65, 22)
        Me.cmdFile.TabIndex = 250
        Me.cmdFile.Text = "File"
        Me.cmdFile.UseVisualStyleBackColor = False
        '
        'cmdSnap
        '
        Me.cmdSnap.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSnap.AutoEllipsis = True
        Me.cmdSnap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdSnap.BackColor = System.Drawing.Color.LightGray
        Me.cmdSnap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdSnap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSnap.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.cmdSnap.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdSnap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSnap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSnap.ForeColor = System.Drawing.Color.Blue
        Me.cmdSnap.Image = CType(resources.GetObject("cmdSnap.Image"), System.Drawing.Image)
        Me.cmdSnap.Location = New System.Drawing.Point(5, 22)
        Me.cmdSnap.Name = "cmdSnap"
        Me.cmdSnap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSnap.Size = New System.Drawing.Size(65, 22)
        Me.cmdSnap.TabIndex = 241
        Me.cmdSnap.Text = "Snap"
        Me.cmdSnap.UseVisualStyleBackColor = False
        '
        'cmdphotoclear
        '
        Me.cmdphotoclear.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdphotoclear.AutoEllipsis = True
        Me.cmdphotoclear.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdphotoclear.BackColor = System.Drawing.Color.LightGray
        Me.cmdphotoclear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdphotoclear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdphotoclear.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.cmdphotoclear.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdphotoclear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdphotoclear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdphotoclear.ForeColor = System.Drawing.Color.Blue
        Me.cmdphotoclear.Image = CType(resources.GetObject("cmdphotoclear.Image"), System.Drawing.Image)
        Me.cmdphotoclear.Location = New System.Drawing.Point(72, 22)
        Me.cmdphotoclear.Name = "cmdphotoclear"
        Me.cmdphotoclear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdphotoclear.Size = New System.Drawing.Size(65, 22)
        Me.cmdphotoclear.TabIndex = 242
        Me.cmdphotoclear.Text = "Clear"
        Me.cmdphotoclear.UseVisualStyleBackColor = False
        '
        'cmdCamara
        '
        Me.cmdCamara.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCamara.AutoEllipsis = True
        Me.cmdCamara.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdCamara.BackColor = System.Drawing.Color.LightGray
        Me.cmdCamara.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdCamara.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdCamara.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.cmdCamara.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdCamara.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCamara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCamara.ForeColor = System.Drawing.Color.Blue
        Me.cmdCamara.Image = CType(resources.GetObject("cmdCamara.Image"), System.Drawing.Image)
        Me.cmdCamara.Location = New System.Drawing.Point(72, 1)
        Me.cmdCamara.Name = "cmdCamara"
        Me.cmdCamara.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCamara.Size = New System.Drawing.Size(65, 22)
        Me.cmdCamara.TabIndex = 240
        Me.cmdCamara.Text = "Camara"
        Me.cmdCamara.UseVisualStyleBackColor = False
        '
        'cmdCloseCamara
        '
        Me.cmdCloseCamara.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCloseCamara.AutoEllipsis = True
        Me.cmdCloseCamara.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdCloseCamara.BackColor = System.Drawing.Color.LightGray
        Me.cmdCloseCamara.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdCloseCamara.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdCloseCamara.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.cmdCloseCamara.FlatAppearance.BorderSize = 0
        Me.cmdCloseCamara.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdCloseCamara.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseCamara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCloseCamara.Location = New System.Drawing.Point(73, 1)
        Me.cmdCloseCamara.Name = "cmdCloseCamara"
        Me.cmdCloseCamara.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCloseCamara.Size = New System.Drawing.Size(60, 22)
        Me.cmdCloseCamara.TabIndex = 248
        Me.cmdCloseCamara.Text = "Stop"
        Me.cmdCloseCamara.UseVisualStyleBackColor = False
        '
        'CboCountryT
        '
        Me.CboCountryT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboCountryT.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboCountryT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.CboCountryT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboCountryT.Location = New System.Drawing.Point(137, 327)
        Me.CboCountryT.Name = "CboCountryT"
        Me.CboCountryT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboCountryT.Size = New System.Drawing.Size(296, 29)
        Me.CboCountryT.TabIndex = 374
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label43.ForeColor = System.Drawing.Color.Blue
        Me.Label43.Location = New System.Drawing.Point(15, 331)
        Me.Label43.Name = "Label43"
        Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label43.Size = New System.Drawing.Size(40, 20)
        Me.Label43.TabIndex = 375
        Me.Label43.Text = "நாடு"
        '
        'CboStateT
        '
        Me.CboStateT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboStateT.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboStateT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.CboStateT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboStateT.Location = New System.Drawing.Point(137, 294)
        Me.CboStateT.Name = "CboStateT"
        Me.CboStateT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboStateT.Size = New System.Drawing.Size(296, 29)
        Me.CboStateT.TabIndex = 357
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label25.ForeColor = System.Drawing.Color.Blue
        Me.Label25.Location = New System.Drawing.Point(15, 298)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(67, 20)
        Me.Label25.TabIndex = 358
        Me.Label25.Text = "மாநிலம்"
        '
        'CboSalutationT
        '
        Me.CboSalutationT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboSalutationT.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboSalutationT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.CboSalutationT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboSalutationT.Location = New System.Drawing.Point(137, 3)
        Me.CboSalutationT.Name = "CboSalutationT"
        Me.CboSalutationT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboSalutationT.Size = New System.Drawing.Size(113, 29)
        Me.CboSalutationT.TabIndex = 356
        '
        'CboCityT
        '
        Me.CboCityT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboCityT.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboCityT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.CboCityT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboCityT.Location = New System.Drawing.Point(137, 195)
        Me.CboCityT.Name = "CboCityT"
        Me.CboCityT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboCityT.Size = New System.Drawing.Size(296, 29)
        Me.CboCityT.TabIndex = 346
        '
        'CboAreaT
        '
        Me.CboAreaT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboAreaT.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboAreaT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.CboAreaT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboAreaT.Location = New System.Drawing.Point(137, 162)
        Me.CboAreaT.Name = "CboAreaT"
        Me.CboAreaT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboAreaT.Size = New System.Drawing.Size(494, 29)
        Me.CboAreaT.TabIndex = 345
        '
        'TxtDoorNoT
        '
        Me.TxtDoorNoT.AcceptsReturn = True
        Me.TxtDoorNoT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtDoorNoT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtDoorNoT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.TxtDoorNoT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtDoorNoT.Location = New System.Drawing.Point(137, 65)
        Me.TxtDoorNoT.MaxLength = 0
        Me.TxtDoorNoT.Name = "TxtDoorNoT"
        Me.TxtDoorNoT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtDoorNoT.Size = New System.Drawing.Size(113, 29)
        Me.TxtDoorNoT.TabIndex = 343
        '
        'TxtNameT
        '
        Me.TxtNameT.AcceptsReturn = True
        Me.TxtNameT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtNameT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNameT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.TxtNameT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtNameT.Location = New System.Drawing.Point(318, 3)
        Me.TxtNameT.MaxLength = 0
        Me.TxtNameT.Name = "TxtNameT"
        Me.TxtNameT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNameT.Size = New System.Drawing.Size(313, 29)
        Me.TxtNameT.TabIndex = 340
        '
        'TxtSoT
        '
        Me.TxtSoT.AcceptsReturn = True
        Me.TxtSoT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtSoT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSoT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.TxtSoT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtSoT.Location = New System.Drawing.Point(137, 34)
        Me.TxtSoT.MaxLength = 0
        Me.TxtSoT.Name = "TxtSoT"
        Me.TxtSoT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSoT.Size = New System.Drawing.Size(494, 29)
        Me.TxtSoT.TabIndex = 341
        '
        'TxtPincodeT
        '
        Me.TxtPincodeT.AcceptsReturn = True
        Me.TxtPincodeT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtPincodeT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPincodeT.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtPincodeT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPincodeT.Location = New System.Drawing.Point(543, 162)
        Me.TxtPincodeT.MaxLength = 0
        Me.TxtPincodeT.Name = "TxtPincodeT"
        Me.TxtPincodeT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPincodeT.Size = New System.Drawing.Size(88, 29)
        Me.TxtPincodeT.TabIndex = 347
        Me.TxtPincodeT.Visible = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label26.ForeColor = System.Drawing.Color.Blue
        Me.Label26.Location = New System.Drawing.Point(435, 165)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(102, 20)
        Me.Label26.TabIndex = 355
        Me.Label26.Text = "அஞ்சலக எண்"
        Me.Label26.Visible = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label27.ForeColor = System.Drawing.Color.Blue
        Me.Label27.Location = New System.Drawing.Point(15, 199)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(36, 20)
        Me.Label27.TabIndex = 354
        Me.Label27.Text = "ஊர்"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label28.ForeColor = System.Drawing.Color.Blue
        Me.Label28.Location = New System.Drawing.Point(15, 166)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(45, 20)
        Me.Label28.TabIndex = 353
        Me.Label28.Text = "பகுதி"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label29.ForeColor = System.Drawing.Color.Blue
        Me.Label29.Location = New System.Drawing.Point(15, 68)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(74, 20)
        Me.Label29.TabIndex = 352
        Me.Label29.Text = "கதவு எண்"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label30.ForeColor = System.Drawing.Color.Blue
        Me.Label30.Location = New System.Drawing.Point(249, 68)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(66, 20)
        Me.Label30.TabIndex = 351
        Me.Label30.Text = "விலாசம்"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label31.ForeColor = System.Drawing.Color.Blue
        Me.Label31.Location = New System.Drawing.Point(15, 37)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(86, 20)
        Me.Label31.TabIndex = 350
        Me.Label31.Text = "த / க பெயர்"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label32.ForeColor = System.Drawing.Color.Blue
        Me.Label32.Location = New System.Drawing.Point(15, 6)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(51, 20)
        Me.Label32.TabIndex = 349
        Me.Label32.Text = "பெயர்"
        '
        'CboDistrictT
        '
        Me.CboDistrictT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboDistrictT.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboDistrictT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.CboDistrictT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboDistrictT.Location = New System.Drawing.Point(137, 261)
        Me.CboDistrictT.Name = "CboDistrictT"
        Me.CboDistrictT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboDistrictT.Size = New System.Drawing.Size(296, 29)
        Me.CboDistrictT.TabIndex = 359
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label35.ForeColor = System.Drawing.Color.Blue
        Me.Label35.Location = New System.Drawing.Point(15, 265)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(73, 20)
        Me.Label35.TabIndex = 360
        Me.Label35.Text = "மாவட்டம்"
        '
        'CboTalucaT
        '
        Me.CboTalucaT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboTalucaT.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboTalucaT.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.CboTalucaT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboTalucaT.Location = New System.Drawing.Point(137, 228)
        Me.CboTalucaT.Name = "CboTalucaT"
        Me.CboTalucaT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboTalucaT.Size = New System.Drawing.Size(296, 29)
        Me.CboTalucaT.TabIndex = 361
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label36.ForeColor = System.Drawing.Color.Blue
        Me.Label36.Location = New System.Drawing.Point(15, 232)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(53, 20)
        Me.Label36.TabIndex = 362
        Me.Label36.Text = "வட்டம்"
        '
        'TxtAddress1T
        '
        Me.TxtAddress1T.AcceptsReturn = True
        Me.TxtAddress1T.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAddress1T.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAddress1T.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.TxtAddress1T.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAddress1T.Location = New System.Drawing.Point(318, 65)
        Me.TxtAddress1T.MaxLength = 0
        Me.TxtAddress1T.Name = "TxtAddress1T"
        Me.TxtAddress1T.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAddress1T.Size = New System.Drawing.Size(313, 29)
        Me.TxtAddress1T.TabIndex = 344
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label37.ForeColor = System.Drawing.Color.Blue
        Me.Label37.Location = New System.Drawing.Point(15, 133)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(43, 20)
        Me.Label37.TabIndex = 364
        Me.Label37.Text = "தெரு"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label38.ForeColor = System.Drawing.Color.Blue
        Me.Label38.Location = New System.Drawing.Point(15, 100)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(75, 20)
        Me.Label38.TabIndex = 363
        Me.Label38.Text = "விலாசம் 1"
        '
        'TxtAddress2T
        '
        Me.TxtAddress2T.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAddress2T.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtAddress2T.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.TxtAddress2T.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAddress2T.Location = New System.Drawing.Point(137, 96)
        Me.TxtAddress2T.Name = "TxtAddress2T"
        Me.TxtAddress2T.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAddress2T.Size = New System.Drawing.Size(494, 29)
        Me.TxtAddress2T.TabIndex = 365
        '
        'TxtAddress3T
        '
        Me.TxtAddress3T.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAddress3T.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtAddress3T.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!)
        Me.TxtAddress3T.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAddress3T.Location = New System.Drawing.Point(137, 129)
        Me.TxtAddress3T.Name = "TxtAddress3T"
        Me.TxtAddress3T.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAddress3T.Size = New System.Drawing.Size(494, 29)
        Me.TxtAddress3T.TabIndex = 366
        '
        'GBPersonal
        '
        Me.GBPersonal.BackColor = System.Drawing.Color.Transparent
        Me.GBPersonal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GBPersonal.Controls.Add(Me.Label1)
        Me.GBPersonal.Controls.Add(Me.CboGenderD)
        Me.GBPersonal.Controls.Add(Me.Label47)
        Me.GBPersonal.Controls.Add(Me.CboSalutationD)
        Me.GBPersonal.Controls.Add(Me.ChildBirth)
        Me.GBPersonal.Controls.Add(Me.cbomember)
        Me.GBPersonal.Controls.Add(Me.lblMember)
        Me.GBPersonal.Controls.Add(Me.CboOccupation)
        Me.GBPersonal.Controls.Add(Me.CboBloodGroup)
        Me.GBPersonal.Controls.Add(Me.LblBloodGroup)
        Me.GBPersonal.Controls.Add(Me.LblOccupation)
        Me.GBPersonal.Controls.Add(Me.DtpChildDob)
        Me.GBPersonal.Controls.Add(Me.DtpWeddingDate)
        Me.GBPersonal.Controls.Add(Me.TxtChildName)
        Me.GBPersonal.Controls.Add(Me.LblChildName)
        Me.GBPersonal.Controls.Add(Me.LblChildBirthDate)
        Me.GBPersonal.Controls.Add(Me.Label44)
        Me.GBPersonal.Controls.Add(Me.Label45)
        Me.GBPersonal.Controls.Add(Me.Label53)
        Me.GBPersonal.Controls.Add(Me.CboSofD)
        Me.GBPersonal.Controls.Add(Me.Label52)
        Me.GBPersonal.Controls.Add(Me.TxtinitialD)
        Me.GBPersonal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.GBPersonal.ForeColor = System.Drawing.Color.Red
        Me.GBPersonal.Location = New System.Drawing.Point(3, 352)
        Me.GBPersonal.Name = "GBPersonal"
        Me.GBPersonal.Size = New System.Drawing.Size(636, 221)
        Me.GBPersonal.TabIndex = 97
        Me.GBPersonal.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(173, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(66, 16)
        Me.Label1.TabIndex = 380
        Me.Label1.Text = "Salutation"
        '
        'CboGenderD
        '
        Me.CboGenderD.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboGenderD.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboGenderD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboGenderD.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboGenderD.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboGenderD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboGenderD.Location = New System.Drawing.Point(6, 86)
        Me.CboGenderD.Name = "CboGenderD"
        Me.CboGenderD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboGenderD.Size = New System.Drawing.Size(103, 26)
        Me.CboGenderD.TabIndex = 373
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label47.ForeColor = System.Drawing.Color.Blue
        Me.Label47.Location = New System.Drawing.Point(32, 66)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(50, 16)
        Me.Label47.TabIndex = 372
        Me.Label47.Text = "Gender"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CboSalutationD
        '
        Me.CboSalutationD.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboSalutationD.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboSalutationD.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboSalutationD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboSalutationD.Location = New System.Drawing.Point(164, 35)
        Me.CboSalutationD.Name = "CboSalutationD"
        Me.CboSalutationD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboSalutationD.Size = New System.Drawing.Size(87, 26)
        Me.CboSalutationD.TabIndex = 357
        '
        'ChildBirth
        '
        Me.ChildBirth.AllowColumnReorder = True
        Me.ChildBirth.AllowDrop = True
        Me.ChildBirth.AutoArrange = False
        Me.ChildBirth.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ChildBirth.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChildBirth.ForeColor = System.Drawing.Color.Black
        Me.ChildBirth.FullRowSelect = True
        Me.ChildBirth.GridLines = True
        Me.ChildBirth.LabelEdit = True
        Me.ChildBirth.Location = New System.Drawing.Point(6, 118)
        Me.ChildBirth.MultiSelect = False
        Me.ChildBirth.Name = "ChildBirth"
        Me.ChildBirth.Size = New System.Drawing.Size(625, 98)
        Me.ChildBirth.TabIndex = 95
        Me.ChildBirth.UseCompatibleStateImageBehavior = False
        Me.ChildBirth.View = System.Windows.Forms.View.Details
        '
        'cbomember
        '
        Me.cbomember.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cbomember.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbomember.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.cbomember.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbomember.Location = New System.Drawing.Point(6, 35)
        Me.cbomember.Name = "cbomember"
        Me.cbomember.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbomember.Size = New System.Drawing.Size(103, 26)
        Me.cbomember.TabIndex = 96
        '
        'lblMember
        '
        Me.lblMember.AutoSize = True
        Me.lblMember.BackColor = System.Drawing.Color.Transparent
        Me.lblMember.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMember.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMember.ForeColor = System.Drawing.Color.Blue
        Me.lblMember.Location = New System.Drawing.Point(18, 15)
        Me.lblMember.Name = "lblMember"
        Me.lblMember.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMember.Size = New System.Drawing.Size(79, 16)
        Me.lblMember.TabIndex = 97
        Me.lblMember.Text = "Relationship"
        '
        'CboOccupation
        '
        Me.CboOccupation.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboOccupation.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboOccupation.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboOccupation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboOccupation.Location = New System.Drawing.Point(429, 86)
        Me.CboOccupation.Name = "CboOccupation"
        Me.CboOccupation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboOccupation.Size = New System.Drawing.Size(202, 26)
        Me.CboOccupation.TabIndex = 90
        '
        'CboBloodGroup
        '
        Me.CboBloodGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboBloodGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboBloodGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboBloodGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboBloodGroup.Location = New System.Drawing.Point(313, 86)
        Me.CboBloodGroup.Name = "CboBloodGroup"
        Me.CboBloodGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboBloodGroup.Size = New System.Drawing.Size(116, 26)
        Me.CboBloodGroup.TabIndex = 89
        '
        'LblBloodGroup
        '
        Me.LblBloodGroup.AutoSize = True
        Me.LblBloodGroup.BackColor = System.Drawing.Color.Transparent
        Me.LblBloodGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblBloodGroup.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBloodGroup.ForeColor = System.Drawing.Color.Blue
        Me.LblBloodGroup.Location = New System.Drawing.Point(333, 66)
        Me.LblBloodGroup.Name = "LblBloodGroup"
        Me.LblBloodGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblBloodGroup.Size = New System.Drawing.Size(76, 16)
        Me.LblBloodGroup.TabIndex = 94
        Me.LblBloodGroup.Text = "BloodGroup"
        '
        'LblOccupation
        '
        Me.LblOccupation.AutoSize = True
        Me.LblOccupation.BackColor = System.Drawing.Color.Transparent
        Me.LblOccupation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOccupation.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOccupation.ForeColor = System.Drawing.Color.Blue
        Me.LblOccupation.Location = New System.Drawing.Point(493, 66)
        Me.LblOccupation.Name = "LblOccupation"
        Me.LblOccupation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblOccupation.Size = New System.Drawing.Size(74, 16)
        Me.LblOccupation.TabIndex = 91
        Me.LblOccupation.Text = "Occupation"
        '
        'DtpChildDob
        '
        Me.DtpChildDob.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DtpChildDob.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpChildDob.Location = New System.Drawing.Point(109, 86)
        Me.DtpChildDob.Mask = "##-##-####"
        Me.DtpChildDob.Name = "DtpChildDob"
        Me.DtpChildDob.Size = New System.Drawing.Size(102, 26)
        Me.DtpChildDob.TabIndex = 28
        Me.DtpChildDob.ValidatingType = GetType(Date)
        '
        'DtpWeddingDate
        '
        Me.DtpWeddingDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DtpWeddingDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.DtpWeddingDate.Location = New System.Drawing.Point(211, 86)
        Me.DtpWeddingDate.Mask = "##-##-####"
        Me.DtpWeddingDate.Name = "DtpWeddingDate"
        Me.DtpWeddingDate.Size = New System.Drawing.Size(102, 26)
        Me.DtpWeddingDate.TabIndex = 24
        Me.DtpWeddingDate.ValidatingType = GetType(Date)
        '
        'TxtChildName
        '
        Me.TxtChildName.AcceptsReturn = True
        Me.TxtChildName.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtChildName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtChildName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtChildName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtChildName.Location = New System.Drawing.Point(308, 35)
        Me.TxtChildName.MaxLength = 0
        Me.TxtChildName.Name = "TxtChildName"
        Me.TxtChildName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtChildName.Size = New System.Drawing.Size(324, 26)
        Me.TxtChildName.TabIndex = 27
        '
        'LblChildName
        '
        Me.LblChildName.AutoSize = True
        Me.LblChildName.BackColor = System.Drawing.Color.Transparent
        Me.LblChildName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblChildName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChildName.ForeColor = System.Drawing.Color.Blue
        Me.LblChildName.Location = New System.Drawing.Point(310, 15)
        Me.LblChildName.Name = "LblChildName"
        Me.LblChildName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblChildName.Size = New System.Drawing.Size(42, 16)
        Me.LblChildName.TabIndex = 65
        Me.LblChildName.Text = "Name"
        '
        'LblChildBirthDate
        '
        Me.LblChildBirthDate.AutoSize = True
        Me.LblChildBirthDate.BackColor = System.Drawing.Color.Transparent
        Me.LblChildBirthDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblChildBirthDate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChildBirthDate.ForeColor = System.Drawing.Color.Blue
        Me.LblChildBirthDate.Location = New System.Drawing.Point(109, 66)
        Me.LblChildBirthDate.Name = "LblChildBirthDate"
        Me.LblChildBirthDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblChildBirthDate.Size = New System.Drawing.Size(36, 16)
        Me.LblChildBirthDate.TabIndex = 64
        Me.LblChildBirthDate.Text = "DOB"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label44.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label44.ForeColor = System.Drawing.Color.Red
        Me.Label44.Location = New System.Drawing.Point(145, 67)
        Me.Label44.Name = "Label44"
        Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label44.Size = New System.Drawing.Size(77, 14)
        Me.Label44.TabIndex = 377
        Me.Label44.Text = "DD-MM-YYYY"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label45.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.ForeColor = System.Drawing.Color.Blue
        Me.Label45.Location = New System.Drawing.Point(223, 66)
        Me.Label45.Name = "Label45"
        Me.Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label45.Size = New System.Drawing.Size(90, 16)
        Me.Label45.TabIndex = 379
        Me.Label45.Text = "Wedding Date"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label53.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.ForeColor = System.Drawing.Color.Blue
        Me.Label53.Location = New System.Drawing.Point(100, 15)
        Me.Label53.Name = "Label53"
        Me.Label53.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label53.Size = New System.Drawing.Size(71, 16)
        Me.Label53.TabIndex = 401
        Me.Label53.Text = "S/D/H/W/o"
        '
        'CboSofD
        '
        Me.CboSofD.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboSofD.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboSofD.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboSofD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboSofD.Location = New System.Drawing.Point(110, 35)
        Me.CboSofD.Name = "CboSofD"
        Me.CboSofD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboSofD.Size = New System.Drawing.Size(53, 26)
        Me.CboSofD.TabIndex = 400
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label52.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.Color.Blue
        Me.Label52.Location = New System.Drawing.Point(260, 15)
        Me.Label52.Name = "Label52"
        Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label52.Size = New System.Drawing.Size(38, 16)
        Me.Label52.TabIndex = 399
        Me.Label52.Text = "Initial"
        '
        'TxtinitialD
        '
        Me.TxtinitialD.AcceptsReturn = True
        Me.TxtinitialD.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtinitialD.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtinitialD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtinitialD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtinitialD.Location = New System.Drawing.Point(251, 35)
        Me.TxtinitialD.MaxLength = 10
        Me.TxtinitialD.Name = "TxtinitialD"
        Me.TxtinitialD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtinitialD.Size = New System.Drawing.Size(57, 26)
        Me.TxtinitialD.TabIndex = 398
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.TxtHeight)
        Me.Panel3.Controls.Add(Me.TxtWidth)
        Me.Panel3.Controls.Add(Me.TxtLeft)
        Me.Panel3.Controls.Add(Me.TxtTop)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.Label46)
        Me.Panel3.Controls.Add(Me.Label48)
        Me.Panel3.Controls.Add(Me.Label49)
        Me.Panel3.Location = New System.Drawing.Point(435, 190)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(61, 173)
        Me.Panel3.TabIndex = 380
        '
        'TxtHeight
        '
        Me.TxtHeight.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtHeight.Location = New System.Drawing.Point(4, 146)
        Me.TxtHeight.Name = "TxtHeight"
        Me.TxtHeight.Size = New System.Drawing.Size(54, 20)
        Me.TxtHeight.TabIndex = 255
        Me.TxtHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtWidth
        '
        Me.TxtWidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtWidth.Location = New System.Drawing.Point(4, 108)
        Me.TxtWidth.Name = "TxtWidth"
        Me.TxtWidth.Size = New System.Drawing.Size(54, 20)
        Me.TxtWidth.TabIndex = 254
        Me.TxtWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtLeft
        '
        Me.TxtLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLeft.Location = New System.Drawing.Point(4, 70)
        Me.TxtLeft.Name = "TxtLeft"
        Me.TxtLeft.Size = New System.Drawing.Size(54, 20)
        Me.TxtLeft.TabIndex = 253
        Me.TxtLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtTop
        '
        Me.TxtTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTop.Location = New System.Drawing.Point(4, 32)
        Me.TxtTop.Name = "TxtTop"
        Me.TxtTop.Size = New System.Drawing.Size(54, 20)
        Me.TxtTop.TabIndex = 252
        Me.TxtTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(12, 130)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 250
        Me.Label2.Text = "Height"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(14, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 249
        Me.Label3.Text = "Width"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.Blue
        Me.Label46.Location = New System.Drawing.Point(19, 54)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(25, 13)
        Me.Label46.TabIndex = 248
        Me.Label46.Text = "Left"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.ForeColor = System.Drawing.Color.Blue
        Me.Label48.Location = New System.Drawing.Point(18, 18)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(26, 13)
        Me.Label48.TabIndex = 247
        Me.Label48.Text = "Top"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.ForeColor = System.Drawing.Color.Blue
        Me.Label49.Location = New System.Drawing.Point(13, 1)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(37, 13)
        Me.Label49.TabIndex = 246
        Me.Label49.Text = "Printer"
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(530, 67)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(84, 24)
        Me.ComboBox1.TabIndex = 381
        Me.ComboBox1.Visible = False
        '
        '_c1BarCode
        '
        Me._c1BarCode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me._c1BarCode.BarHeight = 30
        Me._c1BarCode.Font = New System.Drawing.Font("Bodoni MT Poster Compressed", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._c1BarCode.Location = New System.Drawing.Point(516, 206)
        Me._c1BarCode.Name = "_c1BarCode"
        Me._c1BarCode.Size = New System.Drawing.Size(106, 31)
        Me._c1BarCode.TabIndex = 383
        Me._c1BarCode.Text = "123456"
        Me._c1BarCode.Visible = False
        '
        'DtpTranDate
        '
        Me.DtpTranDate.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpTranDate.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpTranDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpTranDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.DtpTranDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpTranDate.Location = New System.Drawing.Point(267, 106)
        Me.DtpTranDate.Name = "DtpTranDate"
        Me.DtpTranDate.Size = New System.Drawing.Size(139, 26)
        Me.DtpTranDate.TabIndex = 368
        '
        'TxtCustID
        '
        Me.TxtCustID.AcceptsReturn = True
        Me.TxtCustID.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtCustID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCustID.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtCustID.Location = New System.Drawing.Point(677, 0)
        Me.TxtCustID.MaxLength = 0
        Me.TxtCustID.Name = "TxtCustID"
        Me.TxtCustID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCustID.Size = New System.Drawing.Size(102, 25)
        Me.TxtCustID.TabIndex = 331
        Me.TxtCustID.Visible = False
        '
        'FrameMember
        '
        Me.FrameMember.Controls.Add(Me.TxtEmployeeNo)
        Me.FrameMember.Controls.Add(Me.Label21)
        Me.FrameMember.Controls.Add(Me.TxtMemberNo)
        Me.FrameMember.Controls.Add(Me.Label20)
        Me.FrameMember.Controls.Add(Me.CboOrganisation)
        Me.FrameMember.Controls.Add(Me.Label19)
        Me.FrameMember.Controls.Add(Me.DtpJDate)
        Me.FrameMember.Controls.Add(Me.TxtDepositAmt)
        Me.FrameMember.Controls.Add(Me.Label16)
        Me.FrameMember.Controls.Add(Me.CboClass)
        Me.FrameMember.Controls.Add(Me.Label17)
        Me.FrameMember.Controls.Add(Me.Label18)
        Me.FrameMember.Location = New System.Drawing.Point(934, 354)
        Me.FrameMember.Name = "FrameMember"
        Me.FrameMember.Size = New System.Drawing.Size(332, 168)
        Me.FrameMember.TabIndex = 243
        '
        'TxtEmployeeNo
        '
        Me.TxtEmployeeNo.AcceptsReturn = True
        Me.TxtEmployeeNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtEmployeeNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtEmployeeNo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtEmployeeNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtEmployeeNo.Location = New System.Drawing.Point(68, 104)
        Me.TxtEmployeeNo.MaxLength = 0
        Me.TxtEmployeeNo.Name = "TxtEmployeeNo"
        Me.TxtEmployeeNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtEmployeeNo.Size = New System.Drawing.Size(261, 22)
        Me.TxtEmployeeNo.TabIndex = 250
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Blue
        Me.Label21.Location = New System.Drawing.Point(2, 109)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(70, 13)
        Me.Label21.TabIndex = 251
        Me.Label21.Text = "Employee No"
        '
        'TxtMemberNo
        '
        Me.TxtMemberNo.AcceptsReturn = True
        Me.TxtMemberNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtMemberNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtMemberNo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMemberNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtMemberNo.Location = New System.Drawing.Point(68, 72)
        Me.TxtMemberNo.MaxLength = 0
        Me.TxtMemberNo.Name = "TxtMemberNo"
        Me.TxtMemberNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtMemberNo.Size = New System.Drawing.Size(261, 22)
        Me.TxtMemberNo.TabIndex = 248
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Blue
        Me.Label20.Location = New System.Drawing.Point(2, 77)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(62, 13)
        Me.Label20.TabIndex = 249
        Me.Label20.Text = "Member No"
        '
        'CboOrganisation
        '
        Me.CboOrganisation.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboOrganisation.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboOrganisation.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboOrganisation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboOrganisation.Location = New System.Drawing.Point(68, 40)
        Me.CboOrganisation.Name = "CboOrganisation"
        Me.CboOrganisation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboOrganisation.Size = New System.Drawing.Size(261, 22)
        Me.CboOrganisation.TabIndex = 246
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Blue
        Me.Label19.Location = New System.Drawing.Point(2, 45)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(66, 13)
        Me.Label19.TabIndex = 247
        Me.Label19.Text = "Organisation"
        '
        'DtpJDate
        '
        Me.DtpJDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpJDate.CalendarTitleForeColor = System.Drawing.SystemColors.Window
        Me.DtpJDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpJDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpJDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpJDate.Location = New System.Drawing.Point(207, 135)
        Me.DtpJDate.Name = "DtpJDate"
        Me.DtpJDate.Size = New System.Drawing.Size(122, 24)
        Me.DtpJDate.TabIndex = 243
        '
        'TxtDepositAmt
        '
        Me.TxtDepositAmt.AcceptsReturn = True
        Me.TxtDepositAmt.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtDepositAmt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtDepositAmt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDepositAmt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtDepositAmt.Location = New System.Drawing.Point(68, 136)
        Me.TxtDepositAmt.MaxLength = 0
        Me.TxtDepositAmt.Name = "TxtDepositAmt"
        Me.TxtDepositAmt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtDepositAmt.Size = New System.Drawing.Size(87, 22)
        Me.TxtDepositAmt.TabIndex = 240
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Blue
        Me.Label16.Location = New System.Drawing.Point(2, 141)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(64, 13)
        Me.Label16.TabIndex = 241
        Me.Label16.Text = "Deposit Amt"
        '
        'CboClass
        '
        Me.CboClass.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboClass.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboClass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboClass.Location = New System.Drawing.Point(68, 8)
        Me.CboClass.Name = "CboClass"
        Me.CboClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboClass.Size = New System.Drawing.Size(261, 22)
        Me.CboClass.TabIndex = 238
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Blue
        Me.Label17.Location = New System.Drawing.Point(2, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(32, 13)
        Me.Label17.TabIndex = 239
        Me.Label17.Text = "Class"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Blue
        Me.Label18.Location = New System.Drawing.Point(156, 141)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(52, 13)
        Me.Label18.TabIndex = 242
        Me.Label18.Text = "Join Date"
        '
        'FrameSavProposed
        '
        Me.FrameSavProposed.Controls.Add(Me.TxtRemarks)
        Me.FrameSavProposed.Controls.Add(Me.Label13)
        Me.FrameSavProposed.Controls.Add(Me.DtpDueDate)
        Me.FrameSavProposed.Controls.Add(Me.TxtAmount)
        Me.FrameSavProposed.Controls.Add(Me.Label11)
        Me.FrameSavProposed.Controls.Add(Me.CboScheme)
        Me.FrameSavProposed.Controls.Add(Me.Label10)
        Me.FrameSavProposed.Controls.Add(Me.Label12)
        Me.FrameSavProposed.Location = New System.Drawing.Point(1055, 245)
        Me.FrameSavProposed.Name = "FrameSavProposed"
        Me.FrameSavProposed.Size = New System.Drawing.Size(332, 94)
        Me.FrameSavProposed.TabIndex = 242
        '
        'TxtRemarks
        '
        Me.TxtRemarks.AcceptsReturn = True
        Me.TxtRemarks.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtRemarks.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtRemarks.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRemarks.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtRemarks.Location = New System.Drawing.Point(58, 64)
        Me.TxtRemarks.MaxLength = 0
        Me.TxtRemarks.Name = "TxtRemarks"
        Me.TxtRemarks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtRemarks.Size = New System.Drawing.Size(271, 22)
        Me.TxtRemarks.TabIndex = 245
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Blue
        Me.Label13.Location = New System.Drawing.Point(0, 69)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(60, 13)
        Me.Label13.TabIndex = 244
        Me.Label13.Text = "REMARKS"
        '
        'DtpDueDate
        '
        Me.DtpDueDate.CalendarTitleForeColor = System.Drawing.SystemColors.Window
        Me.DtpDueDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpDueDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpDueDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpDueDate.Location = New System.Drawing.Point(205, 35)
        Me.DtpDueDate.Name = "DtpDueDate"
        Me.DtpDueDate.Size = New System.Drawing.Size(124, 24)
        Me.DtpDueDate.TabIndex = 243
        '
        'TxtAmount
        '
        Me.TxtAmount.AcceptsReturn = True
        Me.TxtAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAmount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAmount.Location = New System.Drawing.Point(58, 36)
        Me.TxtAmount.MaxLength = 0
        Me.TxtAmount.Name = "TxtAmount"
        Me.TxtAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAmount.Size = New System.Drawing.Size(87, 22)
        Me.TxtAmount.TabIndex = 240
        Me.TxtAmount.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Blue
        Me.Label11.Location = New System.Drawing.Point(0, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(54, 13)
        Me.Label11.TabIndex = 241
        Me.Label11.Text = "AMOUNT"
        '
        'CboScheme
        '
        Me.CboScheme.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboScheme.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboScheme.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboScheme.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboScheme.Location = New System.Drawing.Point(58, 8)
        Me.CboScheme.Name = "CboScheme"
        Me.CboScheme.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboScheme.Size = New System.Drawing.Size(271, 22)
        Me.CboScheme.TabIndex = 238
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(0, 13)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(52, 13)
        Me.Label10.TabIndex = 239
        Me.Label10.Text = "SCHEME"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Blue
        Me.Label12.Location = New System.Drawing.Point(145, 41)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(62, 13)
        Me.Label12.TabIndex = 242
        Me.Label12.Text = "DUE DATE"
        '
        'CboState
        '
        Me.CboState.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboState.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboState.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CboState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboState.Location = New System.Drawing.Point(127, 438)
        Me.CboState.Name = "CboState"
        Me.CboState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboState.Size = New System.Drawing.Size(463, 28)
        Me.CboState.TabIndex = 236
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label34.ForeColor = System.Drawing.Color.Blue
        Me.Label34.Location = New System.Drawing.Point(34, 442)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(48, 20)
        Me.Label34.TabIndex = 237
        Me.Label34.Text = "State"
        '
        'CboAreaMaster
        '
        Me.CboAreaMaster.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboAreaMaster.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboAreaMaster.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CboAreaMaster.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboAreaMaster.Location = New System.Drawing.Point(127, 302)
        Me.CboAreaMaster.Name = "CboAreaMaster"
        Me.CboAreaMaster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboAreaMaster.Size = New System.Drawing.Size(463, 28)
        Me.CboAreaMaster.TabIndex = 219
        '
        'ChkDelete
        '
        Me.ChkDelete.AutoSize = True
        Me.ChkDelete.BackColor = System.Drawing.Color.Transparent
        Me.ChkDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDelete.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkDelete.ForeColor = System.Drawing.Color.Blue
        Me.ChkDelete.Location = New System.Drawing.Point(734, 47)
        Me.ChkDelete.Name = "ChkDelete"
        Me.ChkDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDelete.Size = New System.Drawing.Size(86, 18)
        Me.ChkDelete.TabIndex = 218
        Me.ChkDelete.Text = "With Deleted"
        Me.ChkDelete.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(928, 595)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(76, 18)
        Me.Label7.TabIndex = 194
        Me.Label7.Text = "Introducer"
        Me.Label7.Visible = False
        '
        'cboAgent
        '
        Me.cboAgent.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cboAgent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAgent.FormattingEnabled = True
        Me.cboAgent.Location = New System.Drawing.Point(1020, 593)
        Me.cboAgent.Name = "cboAgent"
        Me.cboAgent.Size = New System.Drawing.Size(456, 23)
        Me.cboAgent.TabIndex = 193
        Me.cboAgent.Visible = False
        '
        'ChkCredit
        '
        Me.ChkCredit.AutoSize = True
        Me.ChkCredit.ForeColor = System.Drawing.Color.Blue
        Me.ChkCredit.Location = New System.Drawing.Point(1402, 651)
        Me.ChkCredit.Name = "ChkCredit"
        Me.ChkCredit.Size = New System.Drawing.Size(84, 18)
        Me.ChkCredit.TabIndex = 112
        Me.ChkCredit.Text = "Credit Allow"
        Me.ChkCredit.UseVisualStyleBackColor = True
        Me.ChkCredit.Visible = False
        '
        'cbowholesalerate
        '
        Me.cbowholesalerate.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cbowholesalerate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbowholesalerate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbowholesalerate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbowholesalerate.Location = New System.Drawing.Point(1020, 648)
        Me.cbowholesalerate.Name = "cbowholesalerate"
        Me.cbowholesalerate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbowholesalerate.Size = New System.Drawing.Size(372, 24)
        Me.cbowholesalerate.TabIndex = 110
        Me.cbowholesalerate.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(926, 651)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(54, 18)
        Me.Label4.TabIndex = 111
        Me.Label4.Text = "Others"
        Me.Label4.Visible = False
        '
        'CboSalutation
        '
        Me.CboSalutation.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboSalutation.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboSalutation.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboSalutation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboSalutation.Location = New System.Drawing.Point(127, 138)
        Me.CboSalutation.Name = "CboSalutation"
        Me.CboSalutation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboSalutation.Size = New System.Drawing.Size(87, 26)
        Me.CboSalutation.TabIndex = 98
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox1.Controls.Add(Me.CmdSave)
        Me.GroupBox1.Controls.Add(Me.CmdView)
        Me.GroupBox1.Controls.Add(Me.CmdAdd)
        Me.GroupBox1.Controls.Add(Me.CmdEdit)
        Me.GroupBox1.Controls.Add(Me.CmdDelete)
        Me.GroupBox1.Controls.Add(Me.CmdExit)
        Me.GroupBox1.Controls.Add(Me.cmdMain)
        Me.GroupBox1.Location = New System.Drawing.Point(35, 41)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(550, 28)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'CmdAdd
        '
        Me.CmdAdd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdAdd.AutoEllipsis = True
        Me.CmdAdd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdAdd.BackColor = System.Drawing.Color.Transparent
        Me.CmdAdd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdAdd.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdAdd.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAdd.ForeColor = System.Drawing.Color.Blue
        Me.CmdAdd.Image = CType(resources.GetObject("CmdAdd.Image"), System.Drawing.Image)
        Me.CmdAdd.Location = New System.Drawing.Point(0, 2)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAdd.Size = New System.Drawing.Size(89, 25)
        Me.CmdAdd.TabIndex = 0
        Me.CmdAdd.Text = "&Add"
        Me.CmdAdd.UseVisualStyleBackColor = False
        '
        'CmdEdit
        '
        Me.CmdEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdEdit.AutoEllipsis = True
        Me.CmdEdit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdEdit.BackColor = System.Drawing.Color.Transparent
        Me.CmdEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit.Enabled = False
        Me.CmdEdit.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdEdit.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.ForeColor = System.Drawing.Color.Blue
        Me.CmdEdit.Image = CType(resources.GetObject("CmdEdit.Image"), System.Drawing.Image)
        Me.CmdEdit.Location = New System.Drawing.Point(182, 2)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdEdit.Size = New System.Drawing.Size(89, 25)
        Me.CmdEdit.TabIndex = 2
        Me.CmdEdit.Text = "&Edit"
        Me.CmdEdit.UseVisualStyleBackColor = False
        '
        'CmdDelete
        '
        Me.CmdDelete.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDelete.AutoEllipsis = True
        Me.CmdDelete.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdDelete.BackColor = System.Drawing.Color.Transparent
        Me.CmdDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDelete.Enabled = False
        Me.CmdDelete.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdDelete.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDelete.ForeColor = System.Drawing.Color.Blue
        Me.CmdDelete.Image = CType(resources.GetObject("CmdDelete.Image"), System.Drawing.Image)
        Me.CmdDelete.Location = New System.Drawing.Point(273, 2)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdDelete.Size = New System.Drawing.Size(89, 25)
        Me.CmdDelete.TabIndex = 3
        Me.CmdDelete.Text = "&Delete"
        Me.CmdDelete.UseVisualStyleBackColor = False
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.AutoEllipsis = True
        Me.CmdExit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdExit.BackColor = System.Drawing.Color.Transparent
        Me.CmdExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdExit.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExit.ForeColor = System.Drawing.Color.Blue
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(455, 2)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(93, 25)
        Me.CmdExit.TabIndex = 5
        Me.CmdExit.Text = "E&xit"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'cmdMain
        '
        Me.cmdMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMain.AutoEllipsis = True
        Me.cmdMain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdMain.BackColor = System.Drawing.Color.Transparent
        Me.cmdMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdMain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdMain.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.cmdMain.FlatAppearance.BorderSize = 0
        Me.cmdMain.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World, CType(0, Byte), True)
        Me.cmdMain.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdMain.Location = New System.Drawing.Point(53, 25)
        Me.cmdMain.Name = "cmdMain"
        Me.cmdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMain.Size = New System.Drawing.Size(18, 10)
        Me.cmdMain.TabIndex = 98
        Me.cmdMain.Text = "Main"
        Me.cmdMain.UseVisualStyleBackColor = False
        '
        'CboReligion
        '
        Me.CboReligion.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboReligion.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboReligion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboReligion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboReligion.Location = New System.Drawing.Point(1020, 620)
        Me.CboReligion.Name = "CboReligion"
        Me.CboReligion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboReligion.Size = New System.Drawing.Size(372, 24)
        Me.CboReligion.TabIndex = 22
        Me.CboReligion.Visible = False
        '
        'LblReligion
        '
        Me.LblReligion.AutoSize = True
        Me.LblReligion.BackColor = System.Drawing.Color.Transparent
        Me.LblReligion.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblReligion.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReligion.ForeColor = System.Drawing.Color.Blue
        Me.LblReligion.Location = New System.Drawing.Point(926, 623)
        Me.LblReligion.Name = "LblReligion"
        Me.LblReligion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblReligion.Size = New System.Drawing.Size(65, 18)
        Me.LblReligion.TabIndex = 67
        Me.LblReligion.Text = "Religion"
        Me.LblReligion.Visible = False
        '
        'TxtEmail
        '
        Me.TxtEmail.AcceptsReturn = True
        Me.TxtEmail.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtEmail.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtEmail.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtEmail.Location = New System.Drawing.Point(127, 538)
        Me.TxtEmail.MaxLength = 0
        Me.TxtEmail.Name = "TxtEmail"
        Me.TxtEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtEmail.Size = New System.Drawing.Size(463, 26)
        Me.TxtEmail.TabIndex = 18
        '
        'TxtPincode
        '
        Me.TxtPincode.AcceptsReturn = True
        Me.TxtPincode.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtPincode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPincode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtPincode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPincode.Location = New System.Drawing.Point(495, 337)
        Me.TxtPincode.MaxLength = 0
        Me.TxtPincode.Name = "TxtPincode"
        Me.TxtPincode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPincode.Size = New System.Drawing.Size(95, 26)
        Me.TxtPincode.TabIndex = 16
        '
        'TxtPhone
        '
        Me.TxtPhone.AcceptsReturn = True
        Me.TxtPhone.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtPhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPhone.Location = New System.Drawing.Point(360, 473)
        Me.TxtPhone.MaxLength = 0
        Me.TxtPhone.Name = "TxtPhone"
        Me.TxtPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPhone.Size = New System.Drawing.Size(230, 26)
        Me.TxtPhone.TabIndex = 15
        '
        'TxtCellNo
        '
        Me.TxtCellNo.AcceptsReturn = True
        Me.TxtCellNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtCellNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCellNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtCellNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtCellNo.Location = New System.Drawing.Point(127, 506)
        Me.TxtCellNo.MaxLength = 0
        Me.TxtCellNo.Name = "TxtCellNo"
        Me.TxtCellNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCellNo.Size = New System.Drawing.Size(171, 26)
        Me.TxtCellNo.TabIndex = 14
        '
        'CboCategory
        '
        Me.CboCategory.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboCategory.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCategory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboCategory.Location = New System.Drawing.Point(1020, 565)
        Me.CboCategory.Name = "CboCategory"
        Me.CboCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboCategory.Size = New System.Drawing.Size(456, 24)
        Me.CboCategory.TabIndex = 19
        Me.CboCategory.Visible = False
        '
        'LblPhone
        '
        Me.LblPhone.AutoSize = True
        Me.LblPhone.BackColor = System.Drawing.Color.Transparent
        Me.LblPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblPhone.ForeColor = System.Drawing.Color.Blue
        Me.LblPhone.Location = New System.Drawing.Point(296, 476)
        Me.LblPhone.Name = "LblPhone"
        Me.LblPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblPhone.Size = New System.Drawing.Size(55, 20)
        Me.LblPhone.TabIndex = 30
        Me.LblPhone.Text = "Phone"
        '
        'LblCellNo
        '
        Me.LblCellNo.AutoSize = True
        Me.LblCellNo.BackColor = System.Drawing.Color.Transparent
        Me.LblCellNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCellNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblCellNo.ForeColor = System.Drawing.Color.Blue
        Me.LblCellNo.Location = New System.Drawing.Point(34, 509)
        Me.LblCellNo.Name = "LblCellNo"
        Me.LblCellNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCellNo.Size = New System.Drawing.Size(59, 20)
        Me.LblCellNo.TabIndex = 29
        Me.LblCellNo.Text = "Cell No"
        '
        'LblPincode
        '
        Me.LblPincode.AutoSize = True
        Me.LblPincode.BackColor = System.Drawing.Color.Transparent
        Me.LblPincode.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPincode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblPincode.ForeColor = System.Drawing.Color.Blue
        Me.LblPincode.Location = New System.Drawing.Point(424, 340)
        Me.LblPincode.Name = "LblPincode"
        Me.LblPincode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblPincode.Size = New System.Drawing.Size(66, 20)
        Me.LblPincode.TabIndex = 28
        Me.LblPincode.Text = "Pincode"
        '
        'LblCity
        '
        Me.LblCity.AutoSize = True
        Me.LblCity.BackColor = System.Drawing.Color.Transparent
        Me.LblCity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblCity.ForeColor = System.Drawing.Color.Blue
        Me.LblCity.Location = New System.Drawing.Point(34, 340)
        Me.LblCity.Name = "LblCity"
        Me.LblCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCity.Size = New System.Drawing.Size(35, 20)
        Me.LblCity.TabIndex = 27
        Me.LblCity.Text = "City"
        '
        'LblArea
        '
        Me.LblArea.AutoSize = True
        Me.LblArea.BackColor = System.Drawing.Color.Transparent
        Me.LblArea.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblArea.ForeColor = System.Drawing.Color.Blue
        Me.LblArea.Location = New System.Drawing.Point(34, 306)
        Me.LblArea.Name = "LblArea"
        Me.LblArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblArea.Size = New System.Drawing.Size(43, 20)
        Me.LblArea.TabIndex = 26
        Me.LblArea.Text = "Area"
        '
        'LblDoorNo
        '
        Me.LblDoorNo.AutoSize = True
        Me.LblDoorNo.BackColor = System.Drawing.Color.Transparent
        Me.LblDoorNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDoorNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblDoorNo.ForeColor = System.Drawing.Color.Blue
        Me.LblDoorNo.Location = New System.Drawing.Point(34, 205)
        Me.LblDoorNo.Name = "LblDoorNo"
        Me.LblDoorNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDoorNo.Size = New System.Drawing.Size(68, 20)
        Me.LblDoorNo.TabIndex = 25
        Me.LblDoorNo.Text = "Door No"
        '
        'LblAddress
        '
        Me.LblAddress.AutoSize = True
        Me.LblAddress.BackColor = System.Drawing.Color.Transparent
        Me.LblAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblAddress.ForeColor = System.Drawing.Color.Blue
        Me.LblAddress.Location = New System.Drawing.Point(239, 205)
        Me.LblAddress.Name = "LblAddress"
        Me.LblAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAddress.Size = New System.Drawing.Size(68, 20)
        Me.LblAddress.TabIndex = 24
        Me.LblAddress.Text = "Address"
        '
        'LblSo
        '
        Me.LblSo.AutoSize = True
        Me.LblSo.BackColor = System.Drawing.Color.Transparent
        Me.LblSo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblSo.ForeColor = System.Drawing.Color.Blue
        Me.LblSo.Location = New System.Drawing.Point(34, 173)
        Me.LblSo.Name = "LblSo"
        Me.LblSo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSo.Size = New System.Drawing.Size(84, 20)
        Me.LblSo.TabIndex = 23
        Me.LblSo.Text = "S/D/H/W/o"
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.BackColor = System.Drawing.Color.Transparent
        Me.LblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblName.ForeColor = System.Drawing.Color.Blue
        Me.LblName.Location = New System.Drawing.Point(34, 141)
        Me.LblName.Name = "LblName"
        Me.LblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblName.Size = New System.Drawing.Size(51, 20)
        Me.LblName.TabIndex = 22
        Me.LblName.Text = "Name"
        '
        'LblCategory
        '
        Me.LblCategory.AutoSize = True
        Me.LblCategory.BackColor = System.Drawing.Color.Transparent
        Me.LblCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCategory.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCategory.ForeColor = System.Drawing.Color.Blue
        Me.LblCategory.Location = New System.Drawing.Point(925, 568)
        Me.LblCategory.Name = "LblCategory"
        Me.LblCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCategory.Size = New System.Drawing.Size(72, 18)
        Me.LblCategory.TabIndex = 21
        Me.LblCategory.Text = "Category"
        Me.LblCategory.Visible = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Aquamarine
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Blue
        Me.Label15.Location = New System.Drawing.Point(10, 680)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(762, 29)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Created by Example Software Contact : Cellno 0000000000"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblCo
        '
        Me.LblCo.AutoSize = True
        Me.LblCo.BackColor = System.Drawing.Color.Transparent
        Me.LblCo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblCo.ForeColor = System.Drawing.Color.Blue
        Me.LblCo.Location = New System.Drawing.Point(34, 173)
        Me.LblCo.Name = "LblCo"
        Me.LblCo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCo.Size = New System.Drawing.Size(33, 20)
        Me.LblCo.TabIndex = 19
        Me.LblCo.Text = "C/o"
        Me.LblCo.Visible = False
        '
        'TxtPanNo
        '
        Me.TxtPanNo.AcceptsReturn = True
        Me.TxtPanNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtPanNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPanNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtPanNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPanNo.Location = New System.Drawing.Point(360, 506)
        Me.TxtPanNo.MaxLength = 0
        Me.TxtPanNo.Name = "TxtPanNo"
        Me.TxtPanNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPanNo.Size = New System.Drawing.Size(230, 26)
        Me.TxtPanNo.TabIndex = 107
        '
        'chkSms
        '
        Me.chkSms.AutoSize = True
        Me.chkSms.Checked = True
        Me.chkSms.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSms.ForeColor = System.Drawing.Color.Blue
        Me.chkSms.Location = New System.Drawing.Point(1399, 623)
        Me.chkSms.Name = "chkSms"
        Me.chkSms.Size = New System.Drawing.Size(76, 18)
        Me.chkSms.TabIndex = 109
        Me.chkSms.Text = "Send SMS"
        Me.chkSms.UseVisualStyleBackColor = True
        Me.chkSms.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(926, 540)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(81, 18)
        Me.Label5.TabIndex = 220
        Me.Label5.Text = "AreaCode"
        Me.Label5.Visible = False
        '
        'CboDistrict
        '
        Me.CboDistrict.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboDistrict.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboDistrict.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CboDistrict.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboDistrict.Location = New System.Drawing.Point(127, 404)
        Me.CboDistrict.Name = "CboDistrict"
        Me.CboDistrict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboDistrict.Size = New System.Drawing.Size(463, 28)
        Me.CboDistrict.TabIndex = 238
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(34, 412)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(58, 20)
        Me.Label8.TabIndex = 239
        Me.Label8.Text = "District"
        '
        'CboTaluca
        '
        Me.CboTaluca.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboTaluca.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboTaluca.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CboTaluca.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboTaluca.Location = New System.Drawing.Point(127, 370)
        Me.CboTaluca.Name = "CboTaluca"
        Me.CboTaluca.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboTaluca.Size = New System.Drawing.Size(463, 28)
        Me.CboTaluca.TabIndex = 240
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(34, 374)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(56, 20)
        Me.Label9.TabIndex = 241
        Me.Label9.Text = "Taluca"
        '
        'TxtGSTNo
        '
        Me.TxtGSTNo.AcceptsReturn = True
        Me.TxtGSTNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtGSTNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtGSTNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtGSTNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtGSTNo.Location = New System.Drawing.Point(360, 570)
        Me.TxtGSTNo.MaxLength = 0
        Me.TxtGSTNo.Name = "TxtGSTNo"
        Me.TxtGSTNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtGSTNo.Size = New System.Drawing.Size(230, 26)
        Me.TxtGSTNo.TabIndex = 327
        '
        'TxtAdharNo
        '
        Me.TxtAdharNo.AcceptsReturn = True
        Me.TxtAdharNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAdharNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAdharNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtAdharNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAdharNo.Location = New System.Drawing.Point(127, 570)
        Me.TxtAdharNo.MaxLength = 0
        Me.TxtAdharNo.Name = "TxtAdharNo"
        Me.TxtAdharNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAdharNo.Size = New System.Drawing.Size(171, 26)
        Me.TxtAdharNo.TabIndex = 326
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label40.ForeColor = System.Drawing.Color.Blue
        Me.Label40.Location = New System.Drawing.Point(34, 573)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(85, 20)
        Me.Label40.TabIndex = 328
        Me.Label40.Text = "Aadhar No"
        '
        'ChkShNameAsc
        '
        Me.ChkShNameAsc.BackColor = System.Drawing.Color.Transparent
        Me.ChkShNameAsc.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkShNameAsc.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkShNameAsc.ForeColor = System.Drawing.Color.Blue
        Me.ChkShNameAsc.Location = New System.Drawing.Point(792, 87)
        Me.ChkShNameAsc.Name = "ChkShNameAsc"
        Me.ChkShNameAsc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkShNameAsc.Size = New System.Drawing.Size(119, 33)
        Me.ChkShNameAsc.TabIndex = 330
        Me.ChkShNameAsc.Text = "Short Name Asc"
        Me.ChkShNameAsc.UseVisualStyleBackColor = False
        Me.ChkShNameAsc.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label22.ForeColor = System.Drawing.Color.Blue
        Me.Label22.Location = New System.Drawing.Point(34, 272)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(53, 20)
        Me.Label22.TabIndex = 337
        Me.Label22.Text = "Street"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label14.ForeColor = System.Drawing.Color.Blue
        Me.Label14.Location = New System.Drawing.Point(34, 238)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(84, 20)
        Me.Label14.TabIndex = 336
        Me.Label14.Text = "Land Mark"
        '
        'TxtAddress2
        '
        Me.TxtAddress2.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAddress2.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtAddress2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtAddress2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAddress2.Location = New System.Drawing.Point(127, 234)
        Me.TxtAddress2.Name = "TxtAddress2"
        Me.TxtAddress2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAddress2.Size = New System.Drawing.Size(463, 28)
        Me.TxtAddress2.TabIndex = 338
        '
        'TxtAddress3
        '
        Me.TxtAddress3.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAddress3.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtAddress3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtAddress3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAddress3.Location = New System.Drawing.Point(127, 268)
        Me.TxtAddress3.Name = "TxtAddress3"
        Me.TxtAddress3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAddress3.Size = New System.Drawing.Size(463, 28)
        Me.TxtAddress3.TabIndex = 339
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label41.ForeColor = System.Drawing.Color.Blue
        Me.Label41.Location = New System.Drawing.Point(296, 573)
        Me.Label41.Name = "Label41"
        Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label41.Size = New System.Drawing.Size(66, 20)
        Me.Label41.TabIndex = 329
        Me.Label41.Text = "GST No"
        '
        'CboMemberFilter
        '
        Me.CboMemberFilter.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboMemberFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboMemberFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboMemberFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CboMemberFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboMemberFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboMemberFilter.Location = New System.Drawing.Point(821, 41)
        Me.CboMemberFilter.Name = "CboMemberFilter"
        Me.CboMemberFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboMemberFilter.Size = New System.Drawing.Size(133, 26)
        Me.CboMemberFilter.TabIndex = 391
        '
        'TxtPictPath
        '
        Me.TxtPictPath.Location = New System.Drawing.Point(875, 46)
        Me.TxtPictPath.Name = "TxtPictPath"
        Me.TxtPictPath.Size = New System.Drawing.Size(25, 20)
        Me.TxtPictPath.TabIndex = 381
        '
        'LblTrans
        '
        Me.LblTrans.AutoSize = True
        Me.LblTrans.BackColor = System.Drawing.Color.Transparent
        Me.LblTrans.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblTrans.ForeColor = System.Drawing.Color.Blue
        Me.LblTrans.Location = New System.Drawing.Point(210, 109)
        Me.LblTrans.Name = "LblTrans"
        Me.LblTrans.Size = New System.Drawing.Size(56, 20)
        Me.LblTrans.TabIndex = 369
        Me.LblTrans.Text = "Joined"
        Me.LblTrans.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DtpBadDebtsDate
        '
        Me.DtpBadDebtsDate.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpBadDebtsDate.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpBadDebtsDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpBadDebtsDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.DtpBadDebtsDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpBadDebtsDate.Location = New System.Drawing.Point(127, 602)
        Me.DtpBadDebtsDate.Name = "DtpBadDebtsDate"
        Me.DtpBadDebtsDate.Size = New System.Drawing.Size(113, 26)
        Me.DtpBadDebtsDate.TabIndex = 393
        '
        'TxtBadDebtsRemarks
        '
        Me.TxtBadDebtsRemarks.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TxtBadDebtsRemarks.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TxtBadDebtsRemarks.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtBadDebtsRemarks.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtBadDebtsRemarks.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.TxtBadDebtsRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.TxtBadDebtsRemarks.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtBadDebtsRemarks.Location = New System.Drawing.Point(243, 602)
        Me.TxtBadDebtsRemarks.Name = "TxtBadDebtsRemarks"
        Me.TxtBadDebtsRemarks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBadDebtsRemarks.Size = New System.Drawing.Size(345, 26)
        Me.TxtBadDebtsRemarks.TabIndex = 394
        '
        'TxtFamilyNo
        '
        Me.TxtFamilyNo.AcceptsReturn = True
        Me.TxtFamilyNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtFamilyNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtFamilyNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtFamilyNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtFamilyNo.Location = New System.Drawing.Point(490, 74)
        Me.TxtFamilyNo.MaxLength = 0
        Me.TxtFamilyNo.Name = "TxtFamilyNo"
        Me.TxtFamilyNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtFamilyNo.Size = New System.Drawing.Size(100, 26)
        Me.TxtFamilyNo.TabIndex = 342
        '
        'TxtMemNo
        '
        Me.TxtMemNo.AcceptsReturn = True
        Me.TxtMemNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtMemNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtMemNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtMemNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtMemNo.Location = New System.Drawing.Point(127, 74)
        Me.TxtMemNo.MaxLength = 0
        Me.TxtMemNo.Name = "TxtMemNo"
        Me.TxtMemNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtMemNo.Size = New System.Drawing.Size(87, 26)
        Me.TxtMemNo.TabIndex = 340
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label23.ForeColor = System.Drawing.Color.Blue
        Me.Label23.Location = New System.Drawing.Point(34, 77)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(91, 20)
        Me.Label23.TabIndex = 341
        Me.Label23.Text = "Member No"
        '
        'TxtRollNo
        '
        Me.TxtRollNo.AcceptsReturn = True
        Me.TxtRollNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtRollNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtRollNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtRollNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtRollNo.Location = New System.Drawing.Point(267, 74)
        Me.TxtRollNo.MaxLength = 0
        Me.TxtRollNo.Name = "TxtRollNo"
        Me.TxtRollNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtRollNo.Size = New System.Drawing.Size(139, 26)
        Me.TxtRollNo.TabIndex = 385
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label50.ForeColor = System.Drawing.Color.Blue
        Me.Label50.Location = New System.Drawing.Point(210, 77)
        Me.Label50.Name = "Label50"
        Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label50.Size = New System.Drawing.Size(60, 20)
        Me.Label50.TabIndex = 386
        Me.Label50.Text = "Roll No"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label24.ForeColor = System.Drawing.Color.Blue
        Me.Label24.Location = New System.Drawing.Point(409, 77)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(78, 20)
        Me.Label24.TabIndex = 343
        Me.Label24.Text = "Family No"
        '
        'TxtCoverNo
        '
        Me.TxtCoverNo.AcceptsReturn = True
        Me.TxtCoverNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtCoverNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCoverNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtCoverNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtCoverNo.Location = New System.Drawing.Point(490, 106)
        Me.TxtCoverNo.MaxLength = 0
        Me.TxtCoverNo.Name = "TxtCoverNo"
        Me.TxtCoverNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCoverNo.Size = New System.Drawing.Size(100, 26)
        Me.TxtCoverNo.TabIndex = 395
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label51.ForeColor = System.Drawing.Color.Blue
        Me.Label51.Location = New System.Drawing.Point(409, 109)
        Me.Label51.Name = "Label51"
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label51.Size = New System.Drawing.Size(74, 20)
        Me.Label51.TabIndex = 396
        Me.Label51.Text = "Cover No"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(296, 509)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(57, 20)
        Me.Label6.TabIndex = 108
        Me.Label6.Text = "PanNo"
        '
        'Txtinitial
        '
        Me.Txtinitial.AcceptsReturn = True
        Me.Txtinitial.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Txtinitial.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txtinitial.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Txtinitial.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txtinitial.Location = New System.Drawing.Point(215, 138)
        Me.Txtinitial.MaxLength = 10
        Me.Txtinitial.Name = "Txtinitial"
        Me.Txtinitial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txtinitial.Size = New System.Drawing.Size(51, 26)
        Me.Txtinitial.TabIndex = 397
        '
        'SkTimer
        '
        Me.SkTimer.Interval = 1000
        '
        'SKPrintDialog
        '
        Me.SKPrintDialog.UseEXDialog = True
        '
        'SKOpenFileDialog
        '
        Me.SKOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'FrmSubsriptionMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1244, 647)
        Me.Controls.Add(Me.fraCustomer)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmSubsriptionMaster"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SUBSCRIPTION MASTER"
        Me.fraCustomer.ResumeLayout(False)
        Me.fraCustomer.PerformLayout()
        CType(Me.TamilPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PhotoPicture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PhotoPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.FrameTamilUpDate.ResumeLayout(False)
        Me.FrameTamilUpDate.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.GBPersonal.ResumeLayout(False)
        Me.GBPersonal.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.FrameMember.ResumeLayout(False)
        Me.FrameMember.PerformLayout()
        Me.FrameSavProposed.ResumeLayout(False)
        Me.FrameSavProposed.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
