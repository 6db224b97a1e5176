Partial Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBurialEntry))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.CmdAdd = New System.Windows.Forms.Button
        Me.CmdSave = New System.Windows.Forms.Button
        Me.CmdView = New System.Windows.Forms.Button
        Me.CmdExit = New System.Windows.Forms.Button
        Me.DtpTranDate = New System.Windows.Forms.DateTimePicker
        Me.LblTrans = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.CboCemetery = New System.Windows.Forms.ComboBox
        Me.TxtSno = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtTombNo = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.DtpDied = New System.Windows.Forms.DateTimePicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.CboDeath = New System.Windows.Forms.ComboBox
        Me.TxtSurName = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.DtpDOB = New System.Windows.Forms.DateTimePicker
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxtAge = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.DtpBuried = New System.Windows.Forms.DateTimePicker
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.CboBuriedBy = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TxtCellNo = New System.Windows.Forms.TextBox
        Me.TxtSubNo = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.TxtSearch = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LstName = New System.Windows.Forms.ListView
        Me.LblAcName = New System.Windows.Forms.Label
        Me.LstDetails = New System.Windows.Forms.ListView
        Me.DataBal = New System.Windows.Forms.DataGridView
        Me.DataAll = New System.Windows.Forms.DataGridView
        Me.CboCashCounter = New System.Windows.Forms.ComboBox
        Me.cboProject = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.TxtOthers = New System.Windows.Forms.TextBox
        Me.CboOthers = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.TxtTDS = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TxtDiscount = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.CHKCUSTOMER = New System.Windows.Forms.CheckBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.CboBranch = New System.Windows.Forms.ComboBox
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.PhotoPicture = New System.Windows.Forms.PictureBox
        Me.PhotoPicture1 = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmdFile = New System.Windows.Forms.Button
        Me.cmdSnap = New System.Windows.Forms.Button
        Me.cmdphotoclear = New System.Windows.Forms.Button
        Me.cmdCamara = New System.Windows.Forms.Button
        Me.cmdCloseCamara = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.FrameView = New System.Windows.Forms.Panel
        Me.CboDeathV = New System.Windows.Forms.ComboBox
        Me.MsfView = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.MsfSpecial = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TxtFilter = New System.Windows.Forms.TextBox
        Me.CboFilter = New System.Windows.Forms.ComboBox
        Me.CmbParty1 = New System.Windows.Forms.ComboBox
        Me.TxtSearchBillNoTo = New System.Windows.Forms.TextBox
        Me.DtpViewTo = New System.Windows.Forms.DateTimePicker
        Me.TxtTombNoV = New System.Windows.Forms.TextBox
        Me.TxtSearchBillNo = New System.Windows.Forms.TextBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.CboBuriedByV = New System.Windows.Forms.ComboBox
        Me.CboNode = New System.Windows.Forms.ComboBox
        Me.Label63 = New System.Windows.Forms.Label
        Me.DtpView = New System.Windows.Forms.DateTimePicker
        Me.Label59 = New System.Windows.Forms.Label
        Me.ChkRecdBy = New System.Windows.Forms.CheckBox
        Me.CboCemeteryV = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.SkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CmbParty = New System.Windows.Forms.ComboBox
        Me.TxtRemarks = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.DataSearch = New System.Windows.Forms.DataGridView
        Me.TxtReceiptNo = New System.Windows.Forms.TextBox
        Me.SKSaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.SKOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.TxtFamilyName = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SKPrint1 = New System.Drawing.Printing.PrintDocument
        Me.SKPrintDialog = New System.Windows.Forms.PrintDialog
        Me.SKPrint = New System.Drawing.Printing.PrintDocument
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TxtPictPath = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.CboVettiyan = New System.Windows.Forms.ComboBox
        Me.TxtCertificateNo = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.DtpRecDate = New System.Windows.Forms.DateTimePicker
        Me.Label29 = New System.Windows.Forms.Label
        Me.TxtRecNo = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.TxtRecAmount = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.TxtConAmount = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.TxtConNo = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.DtpConDate = New System.Windows.Forms.DateTimePicker
        Me.Label34 = New System.Windows.Forms.Label
        Me.TxtVettiyanLicenseNo = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataBal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PhotoPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PhotoPicture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.FrameView.SuspendLayout()
        CType(Me.MsfView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MsfSpecial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdAdd
        '
        Me.CmdAdd.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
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
        Me.CmdAdd.Location = New System.Drawing.Point(6, 3)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAdd.Size = New System.Drawing.Size(82, 30)
        Me.CmdAdd.TabIndex = 7
        Me.CmdAdd.Text = "&ADD"
        Me.CmdAdd.UseVisualStyleBackColor = False
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.AutoEllipsis = True
        Me.CmdSave.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdSave.BackColor = System.Drawing.Color.Transparent
        Me.CmdSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdSave.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSave.ForeColor = System.Drawing.Color.Blue
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(90, 3)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdSave.Size = New System.Drawing.Size(82, 30)
        Me.CmdSave.TabIndex = 8
        Me.CmdSave.Text = "&SAVE"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmdView
        '
        Me.CmdView.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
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
        Me.CmdView.Location = New System.Drawing.Point(174, 3)
        Me.CmdView.Name = "CmdView"
        Me.CmdView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdView.Size = New System.Drawing.Size(82, 30)
        Me.CmdView.TabIndex = 9
        Me.CmdView.Text = "&VIEW"
        Me.CmdView.UseVisualStyleBackColor = False
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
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
        Me.CmdExit.Location = New System.Drawing.Point(258, 3)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(82, 30)
        Me.CmdExit.TabIndex = 10
        Me.CmdExit.Text = "E&XIT"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'DtpTranDate
        '
        Me.DtpTranDate.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpTranDate.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpTranDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpTranDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpTranDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpTranDate.Location = New System.Drawing.Point(96, 45)
        Me.DtpTranDate.Name = "DtpTranDate"
        Me.DtpTranDate.Size = New System.Drawing.Size(155, 27)
        Me.DtpTranDate.TabIndex = 0
        '
        'LblTrans
        '
        Me.LblTrans.AutoSize = True
        Me.LblTrans.BackColor = System.Drawing.Color.Transparent
        Me.LblTrans.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LblTrans.ForeColor = System.Drawing.Color.Blue
        Me.LblTrans.Location = New System.Drawing.Point(6, 52)
        Me.LblTrans.Name = "LblTrans"
        Me.LblTrans.Size = New System.Drawing.Size(36, 13)
        Me.LblTrans.TabIndex = 282
        Me.LblTrans.Text = "DATE"
        Me.LblTrans.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Blue
        Me.Label19.Location = New System.Drawing.Point(255, 52)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(66, 13)
        Me.Label19.TabIndex = 285
        Me.Label19.Text = "CEMETERY"
        '
        'CboCemetery
        '
        Me.CboCemetery.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CboCemetery.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboCemetery.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboCemetery.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboCemetery.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboCemetery.FormattingEnabled = True
        Me.CboCemetery.Location = New System.Drawing.Point(355, 45)
        Me.CboCemetery.Name = "CboCemetery"
        Me.CboCemetery.Size = New System.Drawing.Size(333, 26)
        Me.CboCemetery.TabIndex = 1
        '
        'TxtSno
        '
        Me.TxtSno.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtSno.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtSno.Location = New System.Drawing.Point(97, 158)
        Me.TxtSno.Name = "TxtSno"
        Me.TxtSno.Size = New System.Drawing.Size(154, 29)
        Me.TxtSno.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(6, 166)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 287
        Me.Label2.Text = "S.NO"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtTombNo
        '
        Me.TxtTombNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTombNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtTombNo.Location = New System.Drawing.Point(355, 158)
        Me.TxtTombNo.Name = "TxtTombNo"
        Me.TxtTombNo.Size = New System.Drawing.Size(333, 29)
        Me.TxtTombNo.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(255, 166)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 289
        Me.Label3.Text = "TOMB.NO"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DtpDied
        '
        Me.DtpDied.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpDied.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpDied.CustomFormat = "dd/MMM/yyyy"
        Me.DtpDied.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.DtpDied.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpDied.Location = New System.Drawing.Point(96, 197)
        Me.DtpDied.Name = "DtpDied"
        Me.DtpDied.Size = New System.Drawing.Size(155, 27)
        Me.DtpDied.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(6, 204)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 291
        Me.Label4.Text = "DIED ON"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(255, 204)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 293
        Me.Label5.Text = "CAUSE OF DEATH"
        '
        'CboDeath
        '
        Me.CboDeath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CboDeath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboDeath.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboDeath.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboDeath.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboDeath.FormattingEnabled = True
        Me.CboDeath.Location = New System.Drawing.Point(355, 197)
        Me.CboDeath.Name = "CboDeath"
        Me.CboDeath.Size = New System.Drawing.Size(333, 26)
        Me.CboDeath.TabIndex = 9
        '
        'TxtSurName
        '
        Me.TxtSurName.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtSurName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtSurName.Location = New System.Drawing.Point(355, 119)
        Me.TxtSurName.Name = "TxtSurName"
        Me.TxtSurName.Size = New System.Drawing.Size(333, 29)
        Me.TxtSurName.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(6, 127)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 297
        Me.Label7.Text = "CELL NO"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DtpDOB
        '
        Me.DtpDOB.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpDOB.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpDOB.CustomFormat = "dd/MMM/yyyy"
        Me.DtpDOB.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.DtpDOB.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpDOB.Location = New System.Drawing.Point(96, 234)
        Me.DtpDOB.Name = "DtpDOB"
        Me.DtpDOB.Size = New System.Drawing.Size(155, 27)
        Me.DtpDOB.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(6, 241)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 13)
        Me.Label8.TabIndex = 299
        Me.Label8.Text = "DATE OF BIRTH"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtAge
        '
        Me.TxtAge.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAge.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtAge.Location = New System.Drawing.Point(355, 233)
        Me.TxtAge.Name = "TxtAge"
        Me.TxtAge.Size = New System.Drawing.Size(333, 29)
        Me.TxtAge.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(255, 241)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 13)
        Me.Label9.TabIndex = 301
        Me.Label9.Text = "AGE"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DtpBuried
        '
        Me.DtpBuried.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpBuried.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpBuried.CustomFormat = "dd/MMM/yyyy"
        Me.DtpBuried.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.DtpBuried.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpBuried.Location = New System.Drawing.Point(96, 272)
        Me.DtpBuried.Name = "DtpBuried"
        Me.DtpBuried.Size = New System.Drawing.Size(155, 27)
        Me.DtpBuried.TabIndex = 12
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(6, 279)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 13)
        Me.Label10.TabIndex = 303
        Me.Label10.Text = "BURIED ON"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label11.ForeColor = System.Drawing.Color.Blue
        Me.Label11.Location = New System.Drawing.Point(255, 279)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 13)
        Me.Label11.TabIndex = 305
        Me.Label11.Text = "BURIED BY"
        '
        'CboBuriedBy
        '
        Me.CboBuriedBy.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CboBuriedBy.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboBuriedBy.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboBuriedBy.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboBuriedBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboBuriedBy.FormattingEnabled = True
        Me.CboBuriedBy.Location = New System.Drawing.Point(355, 272)
        Me.CboBuriedBy.Name = "CboBuriedBy"
        Me.CboBuriedBy.Size = New System.Drawing.Size(333, 26)
        Me.CboBuriedBy.TabIndex = 13
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label27.ForeColor = System.Drawing.Color.Blue
        Me.Label27.Location = New System.Drawing.Point(255, 127)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(67, 13)
        Me.Label27.TabIndex = 313
        Me.Label27.Text = "S/D/H/W/o"
        '
        'TxtCellNo
        '
        Me.TxtCellNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtCellNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtCellNo.Location = New System.Drawing.Point(96, 119)
        Me.TxtCellNo.Name = "TxtCellNo"
        Me.TxtCellNo.Size = New System.Drawing.Size(155, 29)
        Me.TxtCellNo.TabIndex = 5
        '
        'TxtSubNo
        '
        Me.TxtSubNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtSubNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtSubNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtSubNo.Location = New System.Drawing.Point(96, 81)
        Me.TxtSubNo.Name = "TxtSubNo"
        Me.TxtSubNo.Size = New System.Drawing.Size(155, 29)
        Me.TxtSubNo.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label23.ForeColor = System.Drawing.Color.Blue
        Me.Label23.Location = New System.Drawing.Point(6, 89)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(48, 13)
        Me.Label23.TabIndex = 311
        Me.Label23.Text = "SUB.NO"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label13.ForeColor = System.Drawing.Color.Blue
        Me.Label13.Location = New System.Drawing.Point(255, 89)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 13)
        Me.Label13.TabIndex = 308
        Me.Label13.Text = "NAME"
        '
        'TxtSearch
        '
        Me.TxtSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.TxtSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtSearch.FormattingEnabled = True
        Me.TxtSearch.Location = New System.Drawing.Point(355, 81)
        Me.TxtSearch.Name = "TxtSearch"
        Me.TxtSearch.Size = New System.Drawing.Size(333, 28)
        Me.TxtSearch.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.LstName)
        Me.GroupBox1.Controls.Add(Me.LblAcName)
        Me.GroupBox1.Controls.Add(Me.LstDetails)
        Me.GroupBox1.Controls.Add(Me.DataBal)
        Me.GroupBox1.Controls.Add(Me.DataAll)
        Me.GroupBox1.Controls.Add(Me.CboCashCounter)
        Me.GroupBox1.Controls.Add(Me.cboProject)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.TxtOthers)
        Me.GroupBox1.Controls.Add(Me.CboOthers)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.TxtTDS)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.TxtDiscount)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.CHKCUSTOMER)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.CboBranch)
        Me.GroupBox1.Controls.Add(Me.ComboBox5)
        Me.GroupBox1.Controls.Add(Me.ComboBox6)
        Me.GroupBox1.Controls.Add(Me.ComboBox7)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(8, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(875, 45)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(347, 255)
        Me.GroupBox1.TabIndex = 314
        Me.GroupBox1.TabStop = False
        '
        'LstName
        '
        Me.LstName.AllowColumnReorder = True
        Me.LstName.AllowDrop = True
        Me.LstName.AutoArrange = False
        Me.LstName.BackColor = System.Drawing.Color.White
        Me.LstName.BackgroundImageTiled = True
        Me.LstName.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstName.ForeColor = System.Drawing.Color.Black
        Me.LstName.FullRowSelect = True
        Me.LstName.GridLines = True
        Me.LstName.LabelEdit = True
        Me.LstName.Location = New System.Drawing.Point(6, 1)
        Me.LstName.MultiSelect = False
        Me.LstName.Name = "LstName"
        Me.LstName.Size = New System.Drawing.Size(341, 254)
        Me.LstName.TabIndex = 139
        Me.LstName.UseCompatibleStateImageBehavior = False
        Me.LstName.View = System.Windows.Forms.View.Details
        '
        'LblAcName
        '
        Me.LblAcName.BackColor = System.Drawing.Color.Transparent
        Me.LblAcName.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAcName.ForeColor = System.Drawing.Color.Blue
        Me.LblAcName.Location = New System.Drawing.Point(5, 335)
        Me.LblAcName.Name = "LblAcName"
        Me.LblAcName.Size = New System.Drawing.Size(410, 25)
        Me.LblAcName.TabIndex = 172
        Me.LblAcName.Text = "Festival Receipts"
        Me.LblAcName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LstDetails
        '
        Me.LstDetails.AllowColumnReorder = True
        Me.LstDetails.AllowDrop = True
        Me.LstDetails.AutoArrange = False
        Me.LstDetails.BackColor = System.Drawing.Color.White
        Me.LstDetails.BackgroundImageTiled = True
        Me.LstDetails.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstDetails.ForeColor = System.Drawing.Color.Black
        Me.LstDetails.FullRowSelect = True
        Me.LstDetails.GridLines = True
        Me.LstDetails.LabelEdit = True
        Me.LstDetails.Location = New System.Drawing.Point(8, 240)
        Me.LstDetails.MultiSelect = False
        Me.LstDetails.Name = "LstDetails"
        Me.LstDetails.Size = New System.Drawing.Size(413, 152)
        Me.LstDetails.TabIndex = 170
        Me.LstDetails.UseCompatibleStateImageBehavior = False
        Me.LstDetails.View = System.Windows.Forms.View.Details
        Me.LstDetails.Visible = False
        '
        'DataBal
        '
        Me.DataBal.AllowUserToDeleteRows = False
        Me.DataBal.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DataBal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataBal.Location = New System.Drawing.Point(794, 16)
        Me.DataBal.Name = "DataBal"
        Me.DataBal.ReadOnly = True
        Me.DataBal.RowHeadersVisible = False
        Me.DataBal.Size = New System.Drawing.Size(193, 281)
        Me.DataBal.TabIndex = 168
        Me.DataBal.Visible = False
        '
        'DataAll
        '
        Me.DataAll.AllowUserToDeleteRows = False
        Me.DataAll.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DataAll.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataAll.Location = New System.Drawing.Point(794, 16)
        Me.DataAll.Name = "DataAll"
        Me.DataAll.ReadOnly = True
        Me.DataAll.RowHeadersVisible = False
        Me.DataAll.Size = New System.Drawing.Size(193, 281)
        Me.DataAll.TabIndex = 162
        Me.DataAll.Visible = False
        '
        'CboCashCounter
        '
        Me.CboCashCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboCashCounter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCashCounter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboCashCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCashCounter.FormattingEnabled = True
        Me.CboCashCounter.Location = New System.Drawing.Point(121, 73)
        Me.CboCashCounter.Name = "CboCashCounter"
        Me.CboCashCounter.Size = New System.Drawing.Size(247, 21)
        Me.CboCashCounter.TabIndex = 47
        Me.CboCashCounter.Visible = False
        '
        'cboProject
        '
        Me.cboProject.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cboProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProject.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cboProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProject.FormattingEnabled = True
        Me.cboProject.Location = New System.Drawing.Point(121, 105)
        Me.cboProject.Name = "cboProject"
        Me.cboProject.Size = New System.Drawing.Size(247, 23)
        Me.cboProject.TabIndex = 44
        Me.cboProject.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Blue
        Me.Label14.Location = New System.Drawing.Point(63, 110)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 13)
        Me.Label14.TabIndex = 45
        Me.Label14.Text = "Project"
        Me.Label14.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Blue
        Me.Label15.Location = New System.Drawing.Point(63, 77)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(31, 13)
        Me.Label15.TabIndex = 48
        Me.Label15.Text = "Cash"
        Me.Label15.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Blue
        Me.Label18.Location = New System.Drawing.Point(13, 84)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(38, 13)
        Me.Label18.TabIndex = 192
        Me.Label18.Text = "Others"
        Me.Label18.Visible = False
        '
        'TxtOthers
        '
        Me.TxtOthers.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtOthers.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtOthers.Location = New System.Drawing.Point(66, 77)
        Me.TxtOthers.Name = "TxtOthers"
        Me.TxtOthers.Size = New System.Drawing.Size(125, 26)
        Me.TxtOthers.TabIndex = 191
        Me.TxtOthers.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtOthers.Visible = False
        '
        'CboOthers
        '
        Me.CboOthers.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CboOthers.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboOthers.FormattingEnabled = True
        Me.CboOthers.Location = New System.Drawing.Point(261, 78)
        Me.CboOthers.MaxDropDownItems = 14
        Me.CboOthers.Name = "CboOthers"
        Me.CboOthers.Size = New System.Drawing.Size(314, 24)
        Me.CboOthers.TabIndex = 189
        Me.CboOthers.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Blue
        Me.Label17.Location = New System.Drawing.Point(197, 84)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 13)
        Me.Label17.TabIndex = 190
        Me.Label17.Text = "Others A/C"
        Me.Label17.Visible = False
        '
        'TxtTDS
        '
        Me.TxtTDS.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTDS.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTDS.Location = New System.Drawing.Point(66, 109)
        Me.TxtTDS.Name = "TxtTDS"
        Me.TxtTDS.Size = New System.Drawing.Size(125, 26)
        Me.TxtTDS.TabIndex = 187
        Me.TxtTDS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtTDS.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Blue
        Me.Label16.Location = New System.Drawing.Point(11, 116)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 13)
        Me.Label16.TabIndex = 188
        Me.Label16.Text = "TDS"
        Me.Label16.Visible = False
        '
        'TxtDiscount
        '
        Me.TxtDiscount.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtDiscount.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDiscount.Location = New System.Drawing.Point(257, 109)
        Me.TxtDiscount.Name = "TxtDiscount"
        Me.TxtDiscount.Size = New System.Drawing.Size(125, 26)
        Me.TxtDiscount.TabIndex = 176
        Me.TxtDiscount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDiscount.Visible = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Blue
        Me.Label20.Location = New System.Drawing.Point(197, 116)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(49, 13)
        Me.Label20.TabIndex = 177
        Me.Label20.Text = "Discount"
        Me.Label20.Visible = False
        '
        'CHKCUSTOMER
        '
        Me.CHKCUSTOMER.AutoSize = True
        Me.CHKCUSTOMER.Checked = True
        Me.CHKCUSTOMER.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKCUSTOMER.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHKCUSTOMER.ForeColor = System.Drawing.Color.Blue
        Me.CHKCUSTOMER.Location = New System.Drawing.Point(85, 83)
        Me.CHKCUSTOMER.Name = "CHKCUSTOMER"
        Me.CHKCUSTOMER.Size = New System.Drawing.Size(104, 20)
        Me.CHKCUSTOMER.TabIndex = 178
        Me.CHKCUSTOMER.Text = "CUSTOMER"
        Me.CHKCUSTOMER.UseVisualStyleBackColor = True
        Me.CHKCUSTOMER.Visible = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Blue
        Me.Label26.Location = New System.Drawing.Point(184, 129)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(52, 13)
        Me.Label26.TabIndex = 42
        Me.Label26.Text = "BRANCH"
        Me.Label26.Visible = False
        '
        'CboBranch
        '
        Me.CboBranch.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboBranch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBranch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboBranch.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CboBranch.FormattingEnabled = True
        Me.CboBranch.Location = New System.Drawing.Point(239, 121)
        Me.CboBranch.Name = "CboBranch"
        Me.CboBranch.Size = New System.Drawing.Size(315, 28)
        Me.CboBranch.TabIndex = 11
        Me.CboBranch.Visible = False
        '
        'ComboBox5
        '
        Me.ComboBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(57, 86)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(247, 21)
        Me.ComboBox5.TabIndex = 386
        Me.ComboBox5.Visible = False
        '
        'ComboBox6
        '
        Me.ComboBox6.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Location = New System.Drawing.Point(16, 113)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(315, 28)
        Me.ComboBox6.TabIndex = 387
        Me.ComboBox6.Visible = False
        '
        'ComboBox7
        '
        Me.ComboBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Location = New System.Drawing.Point(37, 128)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(247, 23)
        Me.ComboBox7.TabIndex = 389
        Me.ComboBox7.Visible = False
        '
        'PhotoPicture
        '
        Me.PhotoPicture.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PhotoPicture.Image = CType(resources.GetObject("PhotoPicture.Image"), System.Drawing.Image)
        Me.PhotoPicture.Location = New System.Drawing.Point(694, 46)
        Me.PhotoPicture.Name = "PhotoPicture"
        Me.PhotoPicture.Size = New System.Drawing.Size(185, 183)
        Me.PhotoPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PhotoPicture.TabIndex = 381
        Me.PhotoPicture.TabStop = False
        '
        'PhotoPicture1
        '
        Me.PhotoPicture1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PhotoPicture1.Image = CType(resources.GetObject("PhotoPicture1.Image"), System.Drawing.Image)
        Me.PhotoPicture1.Location = New System.Drawing.Point(694, 46)
        Me.PhotoPicture1.Name = "PhotoPicture1"
        Me.PhotoPicture1.Size = New System.Drawing.Size(185, 183)
        Me.PhotoPicture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PhotoPicture1.TabIndex = 382
        Me.PhotoPicture1.TabStop = False
        Me.PhotoPicture1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.cmdFile)
        Me.Panel2.Controls.Add(Me.cmdSnap)
        Me.Panel2.Controls.Add(Me.cmdphotoclear)
        Me.Panel2.Controls.Add(Me.cmdCamara)
        Me.Panel2.Controls.Add(Me.cmdCloseCamara)
        Me.Panel2.Location = New System.Drawing.Point(694, 232)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(185, 69)
        Me.Panel2.TabIndex = 383
        '
        'cmdFile
        '
        Me.cmdFile.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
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
        Me.cmdFile.Location = New System.Drawing.Point(2, 1)
        Me.cmdFile.Name = "cmdFile"
        Me.cmdFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFile.Size = New System.Drawing.Size(90, 32)
        Me.cmdFile.TabIndex = 250
        Me.cmdFile.Text = "File"
        Me.cmdFile.UseVisualStyleBackColor = False
        '
        'cmdSnap
        '
        Me.cmdSnap.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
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
        Me.cmdSnap.Location = New System.Drawing.Point(2, 35)
        Me.cmdSnap.Name = "cmdSnap"
        Me.cmdSnap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSnap.Size = New System.Drawing.Size(90, 32)
        Me.cmdSnap.TabIndex = 241
        Me.cmdSnap.Text = "Snap"
        Me.cmdSnap.UseVisualStyleBackColor = False
        '
        'cmdphotoclear
        '
        Me.cmdphotoclear.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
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
        Me.cmdphotoclear.Location = New System.Drawing.Point(94, 35)
        Me.cmdphotoclear.Name = "cmdphotoclear"
        Me.cmdphotoclear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdphotoclear.Size = New System.Drawing.Size(90, 32)
        Me.cmdphotoclear.TabIndex = 242
        Me.cmdphotoclear.Text = "Clear"
        Me.cmdphotoclear.UseVisualStyleBackColor = False
        '
        'cmdCamara
        '
        Me.cmdCamara.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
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
        Me.cmdCamara.Location = New System.Drawing.Point(94, 1)
        Me.cmdCamara.Name = "cmdCamara"
        Me.cmdCamara.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCamara.Size = New System.Drawing.Size(90, 32)
        Me.cmdCamara.TabIndex = 240
        Me.cmdCamara.Text = "Camara"
        Me.cmdCamara.UseVisualStyleBackColor = False
        '
        'cmdCloseCamara
        '
        Me.cmdCloseCamara.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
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
        Me.cmdCloseCamara.Location = New System.Drawing.Point(103, 11)
        Me.cmdCloseCamara.Name = "cmdCloseCamara"
        Me.cmdCloseCamara.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCloseCamara.Size = New System.Drawing.Size(53, 14)
        Me.cmdCloseCamara.TabIndex = 248
        Me.cmdCloseCamara.Text = "Stop"
        Me.cmdCloseCamara.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Navy
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(694, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(527, 28)
        Me.Label1.TabIndex = 384
        Me.Label1.Text = "GRACE PARISH BURIAL ENTRY"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrameView
        '
        Me.FrameView.BackColor = System.Drawing.Color.Transparent
        Me.FrameView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FrameView.Controls.Add(Me.CboDeathV)
        Me.FrameView.Controls.Add(Me.MsfView)
        Me.FrameView.Controls.Add(Me.MsfSpecial)
        Me.FrameView.Controls.Add(Me.TxtFilter)
        Me.FrameView.Controls.Add(Me.CboFilter)
        Me.FrameView.Controls.Add(Me.CmbParty1)
        Me.FrameView.Controls.Add(Me.TxtSearchBillNoTo)
        Me.FrameView.Controls.Add(Me.DtpViewTo)
        Me.FrameView.Controls.Add(Me.TxtTombNoV)
        Me.FrameView.Controls.Add(Me.TxtSearchBillNo)
        Me.FrameView.Controls.Add(Me.Label58)
        Me.FrameView.Controls.Add(Me.C1FlexGrid1)
        Me.FrameView.Controls.Add(Me.Label57)
        Me.FrameView.Controls.Add(Me.Label61)
        Me.FrameView.Controls.Add(Me.CboBuriedByV)
        Me.FrameView.Controls.Add(Me.CboNode)
        Me.FrameView.Controls.Add(Me.Label63)
        Me.FrameView.Controls.Add(Me.DtpView)
        Me.FrameView.Controls.Add(Me.Label59)
        Me.FrameView.Controls.Add(Me.ChkRecdBy)
        Me.FrameView.Controls.Add(Me.CboCemeteryV)
        Me.FrameView.Controls.Add(Me.Label21)
        Me.FrameView.Controls.Add(Me.Label60)
        Me.FrameView.Controls.Add(Me.Label64)
        Me.FrameView.Controls.Add(Me.Label22)
        Me.FrameView.Controls.Add(Me.Label62)
        Me.FrameView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameView.Location = New System.Drawing.Point(6, 411)
        Me.FrameView.Name = "FrameView"
        Me.FrameView.Size = New System.Drawing.Size(1215, 188)
        Me.FrameView.TabIndex = 385
        '
        'CboDeathV
        '
        Me.CboDeathV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboDeathV.FormattingEnabled = True
        Me.CboDeathV.Location = New System.Drawing.Point(1057, 45)
        Me.CboDeathV.Name = "CboDeathV"
        Me.CboDeathV.Size = New System.Drawing.Size(158, 24)
        Me.CboDeathV.TabIndex = 217
        '
        'MsfView
        '
        Me.MsfView.AllowEditing = False
        Me.MsfView.BackColor = System.Drawing.Color.PowderBlue
        Me.MsfView.ColumnInfo = "7,1,0,0,0,115,Columns:"
        Me.MsfView.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.MsfView.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsfView.Location = New System.Drawing.Point(3, 75)
        Me.MsfView.Name = "MsfView"
        Me.MsfView.Rows.DefaultSize = 23
        Me.MsfView.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.MsfView.Size = New System.Drawing.Size(1212, 219)
        Me.MsfView.StyleInfo = resources.GetString("MsfView.StyleInfo")
        Me.MsfView.TabIndex = 213
        '
        'MsfSpecial
        '
        Me.MsfSpecial.BackColor = System.Drawing.Color.PowderBlue
        Me.MsfSpecial.ColumnInfo = "7,1,0,0,0,115,Columns:"
        Me.MsfSpecial.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.MsfSpecial.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsfSpecial.Location = New System.Drawing.Point(3, 90)
        Me.MsfSpecial.Name = "MsfSpecial"
        Me.MsfSpecial.Rows.DefaultSize = 23
        Me.MsfSpecial.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.MsfSpecial.Size = New System.Drawing.Size(1207, 288)
        Me.MsfSpecial.StyleInfo = resources.GetString("MsfSpecial.StyleInfo")
        Me.MsfSpecial.TabIndex = 211
        Me.MsfSpecial.Visible = False
        '
        'TxtFilter
        '
        Me.TxtFilter.Location = New System.Drawing.Point(850, 89)
        Me.TxtFilter.Name = "TxtFilter"
        Me.TxtFilter.Size = New System.Drawing.Size(98, 22)
        Me.TxtFilter.TabIndex = 210
        Me.TxtFilter.Visible = False
        '
        'CboFilter
        '
        Me.CboFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboFilter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboFilter.FormattingEnabled = True
        Me.CboFilter.Location = New System.Drawing.Point(562, 9)
        Me.CboFilter.Name = "CboFilter"
        Me.CboFilter.Size = New System.Drawing.Size(126, 24)
        Me.CboFilter.TabIndex = 209
        '
        'CmbParty1
        '
        Me.CmbParty1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbParty1.FormattingEnabled = True
        Me.CmbParty1.Location = New System.Drawing.Point(88, 9)
        Me.CmbParty1.Name = "CmbParty1"
        Me.CmbParty1.Size = New System.Drawing.Size(417, 24)
        Me.CmbParty1.TabIndex = 208
        '
        'TxtSearchBillNoTo
        '
        Me.TxtSearchBillNoTo.Location = New System.Drawing.Point(850, 45)
        Me.TxtSearchBillNoTo.Name = "TxtSearchBillNoTo"
        Me.TxtSearchBillNoTo.Size = New System.Drawing.Size(126, 22)
        Me.TxtSearchBillNoTo.TabIndex = 205
        '
        'DtpViewTo
        '
        Me.DtpViewTo.CustomFormat = "dd/MMM/yyyy"
        Me.DtpViewTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpViewTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpViewTo.Location = New System.Drawing.Point(850, 9)
        Me.DtpViewTo.Name = "DtpViewTo"
        Me.DtpViewTo.Size = New System.Drawing.Size(126, 24)
        Me.DtpViewTo.TabIndex = 204
        '
        'TxtTombNoV
        '
        Me.TxtTombNoV.Location = New System.Drawing.Point(562, 45)
        Me.TxtTombNoV.Name = "TxtTombNoV"
        Me.TxtTombNoV.Size = New System.Drawing.Size(126, 22)
        Me.TxtTombNoV.TabIndex = 202
        '
        'TxtSearchBillNo
        '
        Me.TxtSearchBillNo.Location = New System.Drawing.Point(723, 45)
        Me.TxtSearchBillNo.Name = "TxtSearchBillNo"
        Me.TxtSearchBillNo.Size = New System.Drawing.Size(126, 22)
        Me.TxtSearchBillNo.TabIndex = 201
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.ForeColor = System.Drawing.Color.Blue
        Me.Label58.Location = New System.Drawing.Point(0, 13)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(45, 16)
        Me.Label58.TabIndex = 199
        Me.Label58.Text = "Name"
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.AllowEditing = False
        Me.C1FlexGrid1.ColumnInfo = "10,1,0,0,0,115,Columns:"
        Me.C1FlexGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1FlexGrid1.Location = New System.Drawing.Point(467, 90)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Rows.DefaultSize = 23
        Me.C1FlexGrid1.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1FlexGrid1.Size = New System.Drawing.Size(501, 520)
        Me.C1FlexGrid1.StyleInfo = resources.GetString("C1FlexGrid1.StyleInfo")
        Me.C1FlexGrid1.TabIndex = 195
        Me.C1FlexGrid1.Visible = False
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.ForeColor = System.Drawing.Color.Blue
        Me.Label57.Location = New System.Drawing.Point(807, 91)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(37, 16)
        Me.Label57.TabIndex = 98
        Me.Label57.Text = "Filter"
        Me.Label57.Visible = False
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.ForeColor = System.Drawing.Color.Blue
        Me.Label61.Location = New System.Drawing.Point(689, 48)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(38, 16)
        Me.Label61.TabIndex = 94
        Me.Label61.Text = "S.No"
        '
        'CboBuriedByV
        '
        Me.CboBuriedByV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboBuriedByV.FormattingEnabled = True
        Me.CboBuriedByV.Location = New System.Drawing.Point(1057, 9)
        Me.CboBuriedByV.Name = "CboBuriedByV"
        Me.CboBuriedByV.Size = New System.Drawing.Size(158, 24)
        Me.CboBuriedByV.TabIndex = 91
        '
        'CboNode
        '
        Me.CboNode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboNode.FormattingEnabled = True
        Me.CboNode.Location = New System.Drawing.Point(851, -39)
        Me.CboNode.Name = "CboNode"
        Me.CboNode.Size = New System.Drawing.Size(97, 24)
        Me.CboNode.TabIndex = 89
        Me.CboNode.Visible = False
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.ForeColor = System.Drawing.Color.Blue
        Me.Label63.Location = New System.Drawing.Point(805, -36)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(42, 16)
        Me.Label63.TabIndex = 88
        Me.Label63.Text = "Node"
        Me.Label63.Visible = False
        '
        'DtpView
        '
        Me.DtpView.CustomFormat = "dd/MMM/yyyy"
        Me.DtpView.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpView.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpView.Location = New System.Drawing.Point(723, 9)
        Me.DtpView.Name = "DtpView"
        Me.DtpView.Size = New System.Drawing.Size(126, 24)
        Me.DtpView.TabIndex = 87
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.ForeColor = System.Drawing.Color.Blue
        Me.Label59.Location = New System.Drawing.Point(689, 13)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(37, 16)
        Me.Label59.TabIndex = 206
        Me.Label59.Text = "Date"
        '
        'ChkRecdBy
        '
        Me.ChkRecdBy.AutoSize = True
        Me.ChkRecdBy.ForeColor = System.Drawing.Color.Blue
        Me.ChkRecdBy.Location = New System.Drawing.Point(89, 73)
        Me.ChkRecdBy.Name = "ChkRecdBy"
        Me.ChkRecdBy.Size = New System.Drawing.Size(176, 20)
        Me.ChkRecdBy.TabIndex = 212
        Me.ChkRecdBy.Text = "Order by Received Type"
        Me.ChkRecdBy.UseVisualStyleBackColor = True
        Me.ChkRecdBy.Visible = False
        '
        'CboCemeteryV
        '
        Me.CboCemeteryV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCemeteryV.FormattingEnabled = True
        Me.CboCemeteryV.Location = New System.Drawing.Point(89, 44)
        Me.CboCemeteryV.Name = "CboCemeteryV"
        Me.CboCemeteryV.Size = New System.Drawing.Size(416, 24)
        Me.CboCemeteryV.TabIndex = 215
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Blue
        Me.Label21.Location = New System.Drawing.Point(0, 48)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(66, 16)
        Me.Label21.TabIndex = 214
        Me.Label21.Text = "Cemetery"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.ForeColor = System.Drawing.Color.Blue
        Me.Label60.Location = New System.Drawing.Point(502, 48)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(65, 16)
        Me.Label60.TabIndex = 96
        Me.Label60.Text = "Tomb.No"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.ForeColor = System.Drawing.Color.Blue
        Me.Label64.Location = New System.Drawing.Point(502, 13)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(40, 16)
        Me.Label64.TabIndex = 92
        Me.Label64.Text = "Type"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Blue
        Me.Label22.Location = New System.Drawing.Point(974, 48)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(86, 16)
        Me.Label22.TabIndex = 216
        Me.Label22.Text = "Cause.Death"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.ForeColor = System.Drawing.Color.Blue
        Me.Label62.Location = New System.Drawing.Point(974, 13)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(66, 16)
        Me.Label62.TabIndex = 90
        Me.Label62.Text = "Buried By"
        '
        'SkTimer
        '
        Me.SkTimer.Interval = 1000
        '
        'CmbParty
        '
        Me.CmbParty.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmbParty.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CmbParty.FormattingEnabled = True
        Me.CmbParty.Location = New System.Drawing.Point(355, 81)
        Me.CmbParty.Name = "CmbParty"
        Me.CmbParty.Size = New System.Drawing.Size(333, 28)
        Me.CmbParty.Sorted = True
        Me.CmbParty.TabIndex = 386
        '
        'TxtRemarks
        '
        Me.TxtRemarks.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtRemarks.Location = New System.Drawing.Point(785, 382)
        Me.TxtRemarks.Name = "TxtRemarks"
        Me.TxtRemarks.Size = New System.Drawing.Size(436, 26)
        Me.TxtRemarks.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(700, 389)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 388
        Me.Label6.Text = "REMARKS"
        '
        'DataSearch
        '
        Me.DataSearch.AllowUserToDeleteRows = False
        Me.DataSearch.AllowUserToResizeColumns = False
        Me.DataSearch.AllowUserToResizeRows = False
        Me.DataSearch.BackgroundColor = System.Drawing.Color.LightSteelBlue
        Me.DataSearch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataSearch.ColumnHeadersVisible = False
        Me.DataSearch.Location = New System.Drawing.Point(612, 280)
        Me.DataSearch.MultiSelect = False
        Me.DataSearch.Name = "DataSearch"
        Me.DataSearch.ReadOnly = True
        Me.DataSearch.RowHeadersVisible = False
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataSearch.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataSearch.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataSearch.Size = New System.Drawing.Size(10, 37)
        Me.DataSearch.TabIndex = 389
        Me.DataSearch.Visible = False
        '
        'TxtReceiptNo
        '
        Me.TxtReceiptNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtReceiptNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtReceiptNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtReceiptNo.Location = New System.Drawing.Point(355, 5)
        Me.TxtReceiptNo.Name = "TxtReceiptNo"
        Me.TxtReceiptNo.Size = New System.Drawing.Size(158, 26)
        Me.TxtReceiptNo.TabIndex = 390
        Me.TxtReceiptNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SKOpenFileDialog
        '
        Me.SKOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'TxtFamilyName
        '
        Me.TxtFamilyName.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtFamilyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtFamilyName.Location = New System.Drawing.Point(785, 308)
        Me.TxtFamilyName.Name = "TxtFamilyName"
        Me.TxtFamilyName.Size = New System.Drawing.Size(436, 26)
        Me.TxtFamilyName.TabIndex = 391
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label12.ForeColor = System.Drawing.Color.Blue
        Me.Label12.Location = New System.Drawing.Point(700, 315)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(79, 13)
        Me.Label12.TabIndex = 392
        Me.Label12.Text = "FAMILY NAME"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SKPrintDialog
        '
        Me.SKPrintDialog.UseEXDialog = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TxtPictPath
        '
        Me.TxtPictPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtPictPath.Location = New System.Drawing.Point(519, 5)
        Me.TxtPictPath.Name = "TxtPictPath"
        Me.TxtPictPath.Size = New System.Drawing.Size(170, 26)
        Me.TxtPictPath.TabIndex = 393
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label24.ForeColor = System.Drawing.Color.Blue
        Me.Label24.Location = New System.Drawing.Point(255, 351)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(94, 13)
        Me.Label24.TabIndex = 395
        Me.Label24.Text = "VETTIYAN NAME"
        '
        'CboVettiyan
        '
        Me.CboVettiyan.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CboVettiyan.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboVettiyan.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboVettiyan.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboVettiyan.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.CboVettiyan.FormattingEnabled = True
        Me.CboVettiyan.Location = New System.Drawing.Point(355, 344)
        Me.CboVettiyan.Name = "CboVettiyan"
        Me.CboVettiyan.Size = New System.Drawing.Size(333, 26)
        Me.CboVettiyan.TabIndex = 394
        '
        'TxtCertificateNo
        '
        Me.TxtCertificateNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtCertificateNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtCertificateNo.Location = New System.Drawing.Point(96, 344)
        Me.TxtCertificateNo.Name = "TxtCertificateNo"
        Me.TxtCertificateNo.Size = New System.Drawing.Size(155, 26)
        Me.TxtCertificateNo.TabIndex = 396
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label25.ForeColor = System.Drawing.Color.Blue
        Me.Label25.Location = New System.Drawing.Point(4, 351)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(95, 13)
        Me.Label25.TabIndex = 397
        Me.Label25.Text = "CERTIFICATE NO"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label28.ForeColor = System.Drawing.Color.Blue
        Me.Label28.Location = New System.Drawing.Point(700, 351)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(71, 13)
        Me.Label28.TabIndex = 399
        Me.Label28.Text = "LICENSE NO"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DtpRecDate
        '
        Me.DtpRecDate.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpRecDate.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpRecDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpRecDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.DtpRecDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpRecDate.Location = New System.Drawing.Point(96, 308)
        Me.DtpRecDate.Name = "DtpRecDate"
        Me.DtpRecDate.Size = New System.Drawing.Size(155, 27)
        Me.DtpRecDate.TabIndex = 400
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label29.ForeColor = System.Drawing.Color.Blue
        Me.Label29.Location = New System.Drawing.Point(4, 315)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(85, 13)
        Me.Label29.TabIndex = 401
        Me.Label29.Text = "RECEIPT.DATE"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtRecNo
        '
        Me.TxtRecNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtRecNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtRecNo.Location = New System.Drawing.Point(355, 308)
        Me.TxtRecNo.Name = "TxtRecNo"
        Me.TxtRecNo.Size = New System.Drawing.Size(155, 26)
        Me.TxtRecNo.TabIndex = 402
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label30.ForeColor = System.Drawing.Color.Blue
        Me.Label30.Location = New System.Drawing.Point(255, 315)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 13)
        Me.Label30.TabIndex = 403
        Me.Label30.Text = "RECEIPT.NO"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtRecAmount
        '
        Me.TxtRecAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtRecAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtRecAmount.Location = New System.Drawing.Point(572, 308)
        Me.TxtRecAmount.Name = "TxtRecAmount"
        Me.TxtRecAmount.Size = New System.Drawing.Size(116, 26)
        Me.TxtRecAmount.TabIndex = 404
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label31.ForeColor = System.Drawing.Color.Blue
        Me.Label31.Location = New System.Drawing.Point(515, 315)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(54, 13)
        Me.Label31.TabIndex = 405
        Me.Label31.Text = "AMOUNT"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtConAmount
        '
        Me.TxtConAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtConAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtConAmount.Location = New System.Drawing.Point(572, 382)
        Me.TxtConAmount.Name = "TxtConAmount"
        Me.TxtConAmount.Size = New System.Drawing.Size(116, 26)
        Me.TxtConAmount.TabIndex = 410
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label32.ForeColor = System.Drawing.Color.Blue
        Me.Label32.Location = New System.Drawing.Point(515, 389)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(54, 13)
        Me.Label32.TabIndex = 411
        Me.Label32.Text = "AMOUNT"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtConNo
        '
        Me.TxtConNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtConNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtConNo.Location = New System.Drawing.Point(355, 382)
        Me.TxtConNo.Name = "TxtConNo"
        Me.TxtConNo.Size = New System.Drawing.Size(155, 26)
        Me.TxtConNo.TabIndex = 408
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label33.ForeColor = System.Drawing.Color.Blue
        Me.Label33.Location = New System.Drawing.Point(255, 389)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(81, 13)
        Me.Label33.TabIndex = 409
        Me.Label33.Text = "CONS.REC.NO"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DtpConDate
        '
        Me.DtpConDate.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpConDate.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpConDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpConDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.DtpConDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpConDate.Location = New System.Drawing.Point(96, 382)
        Me.DtpConDate.Name = "DtpConDate"
        Me.DtpConDate.Size = New System.Drawing.Size(155, 27)
        Me.DtpConDate.TabIndex = 406
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label34.ForeColor = System.Drawing.Color.Blue
        Me.Label34.Location = New System.Drawing.Point(4, 389)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(94, 13)
        Me.Label34.TabIndex = 407
        Me.Label34.Text = "CONS.REC.DATE"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtVettiyanLicenseNo
        '
        Me.TxtVettiyanLicenseNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TxtVettiyanLicenseNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TxtVettiyanLicenseNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtVettiyanLicenseNo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.TxtVettiyanLicenseNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.TxtVettiyanLicenseNo.FormattingEnabled = True
        Me.TxtVettiyanLicenseNo.Location = New System.Drawing.Point(785, 344)
        Me.TxtVettiyanLicenseNo.Name = "TxtVettiyanLicenseNo"
        Me.TxtVettiyanLicenseNo.Size = New System.Drawing.Size(436, 26)
        Me.TxtVettiyanLicenseNo.TabIndex = 412
        '
        'FrmBurialEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1234, 611)
        Me.Controls.Add(Me.TxtVettiyanLicenseNo)
        Me.Controls.Add(Me.DataSearch)
        Me.Controls.Add(Me.TxtPictPath)
        Me.Controls.Add(Me.PhotoPicture1)
        Me.Controls.Add(Me.TxtReceiptNo)
        Me.Controls.Add(Me.FrameView)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PhotoPicture)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.TxtCellNo)
        Me.Controls.Add(Me.TxtSubNo)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TxtSearch)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CboBuriedBy)
        Me.Controls.Add(Me.DtpBuried)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TxtAge)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.DtpDOB)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TxtSurName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CboDeath)
        Me.Controls.Add(Me.DtpDied)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TxtTombNo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtSno)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.CboCemetery)
        Me.Controls.Add(Me.DtpTranDate)
        Me.Controls.Add(Me.LblTrans)
        Me.Controls.Add(Me.CmdAdd)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdView)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmbParty)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtConAmount)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.TxtConNo)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.DtpConDate)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.TxtRecAmount)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.TxtRecNo)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.DtpRecDate)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.TxtCertificateNo)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.TxtFamilyName)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TxtRemarks)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.CboVettiyan)
        Me.Controls.Add(Me.Label28)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmBurialEntry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BURIAL ENTRY"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataBal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataAll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PhotoPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PhotoPicture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.FrameView.ResumeLayout(False)
        Me.FrameView.PerformLayout()
        CType(Me.MsfView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MsfSpecial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
