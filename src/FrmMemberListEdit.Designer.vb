<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMemberListEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMemberListEdit))
        Me.TxtAmount = New System.Windows.Forms.TextBox()
        Me.RadioFamily = New System.Windows.Forms.RadioButton()
        Me.RadioMember = New System.Windows.Forms.RadioButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RadioCover = New System.Windows.Forms.RadioButton()
        Me.RadioAddress = New System.Windows.Forms.RadioButton()
        Me.ChkCoverPrint = New System.Windows.Forms.CheckBox()
        Me.SKPrint = New System.Drawing.Printing.PrintDocument()
        Me.ChkAddressPrint = New System.Windows.Forms.CheckBox()
        Me.CboBDate = New System.Windows.Forms.ComboBox()
        Me.ChkMemberNoPrint = New System.Windows.Forms.CheckBox()
        Me.SKOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SKSaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.SKPrintDialog = New System.Windows.Forms.PrintDialog()
        Me.LstCity = New System.Windows.Forms.ListView()
        Me.LstArea = New System.Windows.Forms.ListView()
        Me.ChkTamil = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadioLive = New System.Windows.Forms.RadioButton()
        Me.Msf = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TxtMemberNo = New System.Windows.Forms.ComboBox()
        Me.TxtName = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdView = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.DtpJoinTo = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DtpJoinFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me._c1BarCode = New C1.Win.C1BarCode.C1BarCode()
        Me.TxtNodeNo = New System.Windows.Forms.TextBox()
        Me.ChkRemarks = New System.Windows.Forms.CheckBox()
        Me.TxtBadDebtsRemarks = New System.Windows.Forms.ComboBox()
        Me.CmdUpDate = New System.Windows.Forms.Button()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtAmount
        '
        Me.TxtAmount.AcceptsReturn = True
        Me.TxtAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAmount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAmount.Location = New System.Drawing.Point(575, 300)
        Me.TxtAmount.MaxLength = 0
        Me.TxtAmount.Name = "TxtAmount"
        Me.TxtAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAmount.Size = New System.Drawing.Size(87, 22)
        Me.TxtAmount.TabIndex = 426
        Me.TxtAmount.Visible = False
        '
        'RadioFamily
        '
        Me.RadioFamily.AutoSize = True
        Me.RadioFamily.ForeColor = System.Drawing.Color.Blue
        Me.RadioFamily.Location = New System.Drawing.Point(3, -1)
        Me.RadioFamily.Name = "RadioFamily"
        Me.RadioFamily.Size = New System.Drawing.Size(94, 17)
        Me.RadioFamily.TabIndex = 0
        Me.RadioFamily.Text = "FAMILY WISE"
        Me.RadioFamily.UseVisualStyleBackColor = True
        '
        'RadioMember
        '
        Me.RadioMember.AutoSize = True
        Me.RadioMember.Checked = True
        Me.RadioMember.ForeColor = System.Drawing.Color.Blue
        Me.RadioMember.Location = New System.Drawing.Point(218, -1)
        Me.RadioMember.Name = "RadioMember"
        Me.RadioMember.Size = New System.Drawing.Size(103, 17)
        Me.RadioMember.TabIndex = 2
        Me.RadioMember.TabStop = True
        Me.RadioMember.Text = "MEMBER WISE"
        Me.RadioMember.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.RadioMember)
        Me.Panel3.Controls.Add(Me.RadioCover)
        Me.Panel3.Controls.Add(Me.RadioFamily)
        Me.Panel3.Location = New System.Drawing.Point(868, 91)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(363, 17)
        Me.Panel3.TabIndex = 417
        '
        'RadioCover
        '
        Me.RadioCover.AutoSize = True
        Me.RadioCover.ForeColor = System.Drawing.Color.Blue
        Me.RadioCover.Location = New System.Drawing.Point(109, -1)
        Me.RadioCover.Name = "RadioCover"
        Me.RadioCover.Size = New System.Drawing.Size(93, 17)
        Me.RadioCover.TabIndex = 1
        Me.RadioCover.Text = "COVER WISE"
        Me.RadioCover.UseVisualStyleBackColor = True
        '
        'RadioAddress
        '
        Me.RadioAddress.AutoSize = True
        Me.RadioAddress.Checked = True
        Me.RadioAddress.ForeColor = System.Drawing.Color.Blue
        Me.RadioAddress.Location = New System.Drawing.Point(3, -1)
        Me.RadioAddress.Name = "RadioAddress"
        Me.RadioAddress.Size = New System.Drawing.Size(77, 17)
        Me.RadioAddress.TabIndex = 0
        Me.RadioAddress.TabStop = True
        Me.RadioAddress.Text = "ADDRESS"
        Me.RadioAddress.UseVisualStyleBackColor = True
        '
        'ChkCoverPrint
        '
        Me.ChkCoverPrint.AutoSize = True
        Me.ChkCoverPrint.BackColor = System.Drawing.Color.Transparent
        Me.ChkCoverPrint.ForeColor = System.Drawing.Color.Blue
        Me.ChkCoverPrint.Location = New System.Drawing.Point(860, 202)
        Me.ChkCoverPrint.Name = "ChkCoverPrint"
        Me.ChkCoverPrint.Size = New System.Drawing.Size(99, 17)
        Me.ChkCoverPrint.TabIndex = 418
        Me.ChkCoverPrint.Text = "COVER PRINT"
        Me.ChkCoverPrint.UseVisualStyleBackColor = False
        Me.ChkCoverPrint.Visible = False
        '
        'SKPrint
        '
        '
        'ChkAddressPrint
        '
        Me.ChkAddressPrint.AutoSize = True
        Me.ChkAddressPrint.BackColor = System.Drawing.Color.Transparent
        Me.ChkAddressPrint.ForeColor = System.Drawing.Color.Blue
        Me.ChkAddressPrint.Location = New System.Drawing.Point(742, 202)
        Me.ChkAddressPrint.Name = "ChkAddressPrint"
        Me.ChkAddressPrint.Size = New System.Drawing.Size(114, 17)
        Me.ChkAddressPrint.TabIndex = 425
        Me.ChkAddressPrint.Text = "ADDRESS PRINT"
        Me.ChkAddressPrint.UseVisualStyleBackColor = False
        Me.ChkAddressPrint.Visible = False
        '
        'CboBDate
        '
        Me.CboBDate.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CboBDate.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboBDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboBDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboBDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboBDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.CboBDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboBDate.Location = New System.Drawing.Point(955, 197)
        Me.CboBDate.Name = "CboBDate"
        Me.CboBDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboBDate.Size = New System.Drawing.Size(98, 21)
        Me.CboBDate.TabIndex = 423
        Me.CboBDate.Visible = False
        '
        'ChkMemberNoPrint
        '
        Me.ChkMemberNoPrint.AutoSize = True
        Me.ChkMemberNoPrint.BackColor = System.Drawing.Color.Transparent
        Me.ChkMemberNoPrint.Checked = True
        Me.ChkMemberNoPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkMemberNoPrint.ForeColor = System.Drawing.Color.Blue
        Me.ChkMemberNoPrint.Location = New System.Drawing.Point(578, 216)
        Me.ChkMemberNoPrint.Name = "ChkMemberNoPrint"
        Me.ChkMemberNoPrint.Size = New System.Drawing.Size(128, 17)
        Me.ChkMemberNoPrint.TabIndex = 424
        Me.ChkMemberNoPrint.Text = "MEMBER NO PRINT"
        Me.ChkMemberNoPrint.UseVisualStyleBackColor = False
        Me.ChkMemberNoPrint.Visible = False
        '
        'SKOpenFileDialog
        '
        Me.SKOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.RadioAddress)
        Me.Panel1.Location = New System.Drawing.Point(974, 56)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(193, 17)
        Me.Panel1.TabIndex = 416
        '
        'SKPrintDialog
        '
        Me.SKPrintDialog.UseEXDialog = True
        '
        'LstCity
        '
        Me.LstCity.AllowColumnReorder = True
        Me.LstCity.AllowDrop = True
        Me.LstCity.AutoArrange = False
        Me.LstCity.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LstCity.BackgroundImageTiled = True
        Me.LstCity.CheckBoxes = True
        Me.LstCity.Font = New System.Drawing.Font("Lucida Console", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstCity.ForeColor = System.Drawing.Color.Blue
        Me.LstCity.FullRowSelect = True
        Me.LstCity.GridLines = True
        Me.LstCity.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstCity.LabelEdit = True
        Me.LstCity.Location = New System.Drawing.Point(428, 47)
        Me.LstCity.Name = "LstCity"
        Me.LstCity.Size = New System.Drawing.Size(428, 109)
        Me.LstCity.TabIndex = 415
        Me.LstCity.UseCompatibleStateImageBehavior = False
        Me.LstCity.View = System.Windows.Forms.View.Details
        '
        'LstArea
        '
        Me.LstArea.AllowColumnReorder = True
        Me.LstArea.AllowDrop = True
        Me.LstArea.AutoArrange = False
        Me.LstArea.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LstArea.BackgroundImageTiled = True
        Me.LstArea.CheckBoxes = True
        Me.LstArea.Font = New System.Drawing.Font("Lucida Console", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstArea.ForeColor = System.Drawing.Color.Blue
        Me.LstArea.FullRowSelect = True
        Me.LstArea.GridLines = True
        Me.LstArea.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstArea.LabelEdit = True
        Me.LstArea.Location = New System.Drawing.Point(-2, 47)
        Me.LstArea.Name = "LstArea"
        Me.LstArea.Size = New System.Drawing.Size(428, 109)
        Me.LstArea.TabIndex = 414
        Me.LstArea.UseCompatibleStateImageBehavior = False
        Me.LstArea.View = System.Windows.Forms.View.Details
        '
        'ChkTamil
        '
        Me.ChkTamil.AutoSize = True
        Me.ChkTamil.BackColor = System.Drawing.Color.Transparent
        Me.ChkTamil.Checked = True
        Me.ChkTamil.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkTamil.ForeColor = System.Drawing.Color.Blue
        Me.ChkTamil.Location = New System.Drawing.Point(1173, 56)
        Me.ChkTamil.Name = "ChkTamil"
        Me.ChkTamil.Size = New System.Drawing.Size(58, 17)
        Me.ChkTamil.TabIndex = 413
        Me.ChkTamil.Text = "TAMIL"
        Me.ChkTamil.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.RadioLive)
        Me.Panel2.Location = New System.Drawing.Point(869, 54)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(91, 21)
        Me.Panel2.TabIndex = 412
        '
        'RadioLive
        '
        Me.RadioLive.AutoSize = True
        Me.RadioLive.Checked = True
        Me.RadioLive.ForeColor = System.Drawing.Color.Blue
        Me.RadioLive.Location = New System.Drawing.Point(1, 2)
        Me.RadioLive.Name = "RadioLive"
        Me.RadioLive.Size = New System.Drawing.Size(48, 17)
        Me.RadioLive.TabIndex = 1
        Me.RadioLive.TabStop = True
        Me.RadioLive.Text = "LIVE"
        Me.RadioLive.UseVisualStyleBackColor = True
        '
        'Msf
        '
        Me.Msf.ColumnInfo = "10,0,0,0,0,115,Columns:"
        Me.Msf.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Msf.ForeColor = System.Drawing.Color.Black
        Me.Msf.Location = New System.Drawing.Point(-2, 162)
        Me.Msf.Name = "Msf"
        Me.Msf.Rows.DefaultSize = 23
        Me.Msf.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Msf.Size = New System.Drawing.Size(1230, 429)
        Me.Msf.StyleInfo = resources.GetString("Msf.StyleInfo")
        Me.Msf.TabIndex = 411
        '
        'TxtMemberNo
        '
        Me.TxtMemberNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtMemberNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.TxtMemberNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtMemberNo.FormattingEnabled = True
        Me.TxtMemberNo.Location = New System.Drawing.Point(71, 11)
        Me.TxtMemberNo.Name = "TxtMemberNo"
        Me.TxtMemberNo.Size = New System.Drawing.Size(148, 28)
        Me.TxtMemberNo.TabIndex = 401
        '
        'TxtName
        '
        Me.TxtName.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.TxtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtName.FormattingEnabled = True
        Me.TxtName.Location = New System.Drawing.Point(257, 11)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(599, 28)
        Me.TxtName.TabIndex = 402
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(-2, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 410
        Me.Label3.Text = "MEMBER NO"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(219, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 409
        Me.Label2.Text = "NAME"
        '
        'CmdView
        '
        Me.CmdView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdView.AutoEllipsis = True
        Me.CmdView.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdView.BackColor = System.Drawing.Color.Transparent
        Me.CmdView.BackgroundImage = CType(resources.GetObject("CmdView.BackgroundImage"), System.Drawing.Image)
        Me.CmdView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdView.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdView.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdView.ForeColor = System.Drawing.Color.Blue
        Me.CmdView.Image = CType(resources.GetObject("CmdView.Image"), System.Drawing.Image)
        Me.CmdView.Location = New System.Drawing.Point(925, 124)
        Me.CmdView.Name = "CmdView"
        Me.CmdView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdView.Size = New System.Drawing.Size(87, 31)
        Me.CmdView.TabIndex = 405
        Me.CmdView.Text = "&VIEW"
        Me.CmdView.UseVisualStyleBackColor = False
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.AutoEllipsis = True
        Me.CmdExit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdExit.BackColor = System.Drawing.Color.Transparent
        Me.CmdExit.BackgroundImage = CType(resources.GetObject("CmdExit.BackgroundImage"), System.Drawing.Image)
        Me.CmdExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdExit.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExit.ForeColor = System.Drawing.Color.Blue
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(1014, 124)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(87, 31)
        Me.CmdExit.TabIndex = 406
        Me.CmdExit.Text = "E&XIT"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'DtpJoinTo
        '
        Me.DtpJoinTo.CustomFormat = "dd/MMM/yyyy"
        Me.DtpJoinTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.DtpJoinTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpJoinTo.Location = New System.Drawing.Point(1100, 12)
        Me.DtpJoinTo.Name = "DtpJoinTo"
        Me.DtpJoinTo.Size = New System.Drawing.Size(131, 26)
        Me.DtpJoinTo.TabIndex = 404
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(1067, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 408
        Me.Label1.Text = "TO"
        '
        'DtpJoinFrom
        '
        Me.DtpJoinFrom.CustomFormat = "dd/MMM/yyyy"
        Me.DtpJoinFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.DtpJoinFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpJoinFrom.Location = New System.Drawing.Point(930, 12)
        Me.DtpJoinFrom.Name = "DtpJoinFrom"
        Me.DtpJoinFrom.Size = New System.Drawing.Size(131, 26)
        Me.DtpJoinFrom.TabIndex = 403
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(865, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 407
        Me.Label8.Text = "JOIN FROM"
        '
        '_c1BarCode
        '
        Me._c1BarCode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me._c1BarCode.BarHeight = 30
        Me._c1BarCode.Font = New System.Drawing.Font("Bodoni MT Poster Compressed", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._c1BarCode.Location = New System.Drawing.Point(565, 296)
        Me._c1BarCode.Name = "_c1BarCode"
        Me._c1BarCode.Size = New System.Drawing.Size(106, 31)
        Me._c1BarCode.TabIndex = 419
        Me._c1BarCode.Text = "123456"
        Me._c1BarCode.Visible = False
        '
        'TxtNodeNo
        '
        Me.TxtNodeNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtNodeNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNodeNo.Location = New System.Drawing.Point(588, 298)
        Me.TxtNodeNo.Name = "TxtNodeNo"
        Me.TxtNodeNo.Size = New System.Drawing.Size(61, 26)
        Me.TxtNodeNo.TabIndex = 420
        Me.TxtNodeNo.Visible = False
        '
        'ChkRemarks
        '
        Me.ChkRemarks.AutoSize = True
        Me.ChkRemarks.BackColor = System.Drawing.Color.Transparent
        Me.ChkRemarks.ForeColor = System.Drawing.Color.Blue
        Me.ChkRemarks.Location = New System.Drawing.Point(860, 218)
        Me.ChkRemarks.Name = "ChkRemarks"
        Me.ChkRemarks.Size = New System.Drawing.Size(15, 14)
        Me.ChkRemarks.TabIndex = 422
        Me.ChkRemarks.UseVisualStyleBackColor = False
        Me.ChkRemarks.Visible = False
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
        Me.TxtBadDebtsRemarks.Location = New System.Drawing.Point(886, 200)
        Me.TxtBadDebtsRemarks.Name = "TxtBadDebtsRemarks"
        Me.TxtBadDebtsRemarks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBadDebtsRemarks.Size = New System.Drawing.Size(345, 26)
        Me.TxtBadDebtsRemarks.TabIndex = 421
        Me.TxtBadDebtsRemarks.Visible = False
        '
        'CmdUpDate
        '
        Me.CmdUpDate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdUpDate.AutoEllipsis = True
        Me.CmdUpDate.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdUpDate.BackColor = System.Drawing.Color.Transparent
        Me.CmdUpDate.BackgroundImage = CType(resources.GetObject("CmdUpDate.BackgroundImage"), System.Drawing.Image)
        Me.CmdUpDate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdUpDate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdUpDate.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdUpDate.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdUpDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdUpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdUpDate.ForeColor = System.Drawing.Color.Blue
        Me.CmdUpDate.Image = CType(resources.GetObject("CmdUpDate.Image"), System.Drawing.Image)
        Me.CmdUpDate.Location = New System.Drawing.Point(1103, 124)
        Me.CmdUpDate.Name = "CmdUpDate"
        Me.CmdUpDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdUpDate.Size = New System.Drawing.Size(87, 31)
        Me.CmdUpDate.TabIndex = 427
        Me.CmdUpDate.Text = "UPDATE"
        Me.CmdUpDate.UseVisualStyleBackColor = False
        '
        'FrmMemberListEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1234, 611)
        Me.Controls.Add(Me.CmdUpDate)
        Me.Controls.Add(Me.TxtAmount)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.ChkCoverPrint)
        Me.Controls.Add(Me.ChkAddressPrint)
        Me.Controls.Add(Me.CboBDate)
        Me.Controls.Add(Me.ChkMemberNoPrint)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LstCity)
        Me.Controls.Add(Me.LstArea)
        Me.Controls.Add(Me.ChkTamil)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Msf)
        Me.Controls.Add(Me.TxtMemberNo)
        Me.Controls.Add(Me.TxtName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmdView)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.DtpJoinTo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DtpJoinFrom)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me._c1BarCode)
        Me.Controls.Add(Me.TxtNodeNo)
        Me.Controls.Add(Me.ChkRemarks)
        Me.Controls.Add(Me.TxtBadDebtsRemarks)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmMemberListEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MEMBER LIST EDIT"
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents TxtAmount As System.Windows.Forms.TextBox
    Friend WithEvents RadioFamily As System.Windows.Forms.RadioButton
    Friend WithEvents RadioMember As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RadioCover As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAddress As System.Windows.Forms.RadioButton
    Friend WithEvents ChkCoverPrint As System.Windows.Forms.CheckBox
    Friend WithEvents SKPrint As System.Drawing.Printing.PrintDocument
    Friend WithEvents ChkAddressPrint As System.Windows.Forms.CheckBox
    Public WithEvents CboBDate As System.Windows.Forms.ComboBox
    Friend WithEvents ChkMemberNoPrint As System.Windows.Forms.CheckBox
    Friend WithEvents SKOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SKSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SKPrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents LstCity As System.Windows.Forms.ListView
    Friend WithEvents LstArea As System.Windows.Forms.ListView
    Friend WithEvents ChkTamil As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RadioLive As System.Windows.Forms.RadioButton
    Friend WithEvents Msf As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TxtMemberNo As System.Windows.Forms.ComboBox
    Friend WithEvents TxtName As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents CmdView As System.Windows.Forms.Button
    Public WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents DtpJoinTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DtpJoinFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents _c1BarCode As C1.Win.C1BarCode.C1BarCode
    Friend WithEvents TxtNodeNo As System.Windows.Forms.TextBox
    Friend WithEvents ChkRemarks As System.Windows.Forms.CheckBox
    Public WithEvents TxtBadDebtsRemarks As System.Windows.Forms.ComboBox
    Public WithEvents CmdUpDate As System.Windows.Forms.Button
End Class
