Partial Class FrmMemberList
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMemberList))
        Me.DtpJoinFrom = New System.Windows.Forms.DateTimePicker
        Me.Label8 = New System.Windows.Forms.Label
        Me.DtpJoinTo = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmdView = New System.Windows.Forms.Button
        Me.CmdExit = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtName = New System.Windows.Forms.ComboBox
        Me.TxtMemberNo = New System.Windows.Forms.ComboBox
        Me.Msf = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.RadioWOLive = New System.Windows.Forms.RadioButton
        Me.RadioLive = New System.Windows.Forms.RadioButton
        Me.RadioAll = New System.Windows.Forms.RadioButton
        Me.ChkTamil = New System.Windows.Forms.CheckBox
        Me.LstArea = New System.Windows.Forms.ListView
        Me.LstCity = New System.Windows.Forms.ListView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RadioName = New System.Windows.Forms.RadioButton
        Me.RadioArea = New System.Windows.Forms.RadioButton
        Me.RadioAddress = New System.Windows.Forms.RadioButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.RadioMember = New System.Windows.Forms.RadioButton
        Me.RadioCover = New System.Windows.Forms.RadioButton
        Me.RadioFamily = New System.Windows.Forms.RadioButton
        Me.ChkCoverPrint = New System.Windows.Forms.CheckBox
        Me.SKPrint = New System.Drawing.Printing.PrintDocument
        Me.SKOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.SKPrintDialog = New System.Windows.Forms.PrintDialog
        Me.SKSaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me._c1BarCode = New C1.Win.C1BarCode.C1BarCode
        Me.TxtNodeNo = New System.Windows.Forms.TextBox
        Me.ChkRemarks = New System.Windows.Forms.CheckBox
        Me.CboBDate = New System.Windows.Forms.ComboBox
        Me.ChkMemberNoPrint = New System.Windows.Forms.CheckBox
        Me.ChkAddressPrint = New System.Windows.Forms.CheckBox
        Me.TxtAmount = New System.Windows.Forms.TextBox
        Me.LstBadDebtsRemarks = New System.Windows.Forms.ListView
        Me.ChkAreaWiseOrder = New System.Windows.Forms.CheckBox
        Me.LstAreaLine = New System.Windows.Forms.ListView
        Me.ChkLocation = New System.Windows.Forms.CheckBox
        Me.ChkMemberCard = New System.Windows.Forms.CheckBox
        Me.SKPrint1 = New System.Drawing.Printing.PrintDocument
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'DtpJoinFrom
        '
        Me.DtpJoinFrom.CustomFormat = "dd/MMM/yyyy"
        Me.DtpJoinFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.DtpJoinFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpJoinFrom.Location = New System.Drawing.Point(934, 47)
        Me.DtpJoinFrom.Name = "DtpJoinFrom"
        Me.DtpJoinFrom.Size = New System.Drawing.Size(131, 26)
        Me.DtpJoinFrom.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(869, 54)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 50
        Me.Label8.Text = "JOIN FROM"
        '
        'DtpJoinTo
        '
        Me.DtpJoinTo.CustomFormat = "dd/MMM/yyyy"
        Me.DtpJoinTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.DtpJoinTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpJoinTo.Location = New System.Drawing.Point(1104, 47)
        Me.DtpJoinTo.Name = "DtpJoinTo"
        Me.DtpJoinTo.Size = New System.Drawing.Size(131, 26)
        Me.DtpJoinTo.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(1071, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 52
        Me.Label1.Text = "TO"
        '
        'CmdView
        '
        Me.CmdView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.CmdView.Location = New System.Drawing.Point(1060, 149)
        Me.CmdView.Name = "CmdView"
        Me.CmdView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdView.Size = New System.Drawing.Size(60, 25)
        Me.CmdView.TabIndex = 4
        Me.CmdView.Text = "&VIEW"
        Me.CmdView.UseVisualStyleBackColor = False
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.CmdExit.Location = New System.Drawing.Point(1121, 149)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(60, 25)
        Me.CmdExit.TabIndex = 5
        Me.CmdExit.Text = "E&XIT"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(605, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 55
        Me.Label2.Text = "NAME"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(303, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "MEMBER NO"
        '
        'TxtName
        '
        Me.TxtName.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.TxtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtName.FormattingEnabled = True
        Me.TxtName.Location = New System.Drawing.Point(649, 11)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(586, 28)
        Me.TxtName.TabIndex = 1
        '
        'TxtMemberNo
        '
        Me.TxtMemberNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtMemberNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.TxtMemberNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtMemberNo.FormattingEnabled = True
        Me.TxtMemberNo.Location = New System.Drawing.Point(382, 11)
        Me.TxtMemberNo.Name = "TxtMemberNo"
        Me.TxtMemberNo.Size = New System.Drawing.Size(220, 28)
        Me.TxtMemberNo.TabIndex = 0
        '
        'Msf
        '
        Me.Msf.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Rows
        Me.Msf.AllowEditing = False
        Me.Msf.ColumnInfo = "10,0,0,0,0,115,Columns:"
        Me.Msf.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Msf.ForeColor = System.Drawing.Color.Black
        Me.Msf.Location = New System.Drawing.Point(2, 179)
        Me.Msf.Name = "Msf"
        Me.Msf.Rows.DefaultSize = 23
        Me.Msf.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Msf.Size = New System.Drawing.Size(1230, 412)
        Me.Msf.StyleInfo = resources.GetString("Msf.StyleInfo")
        Me.Msf.TabIndex = 216
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.RadioWOLive)
        Me.Panel2.Controls.Add(Me.RadioLive)
        Me.Panel2.Controls.Add(Me.RadioAll)
        Me.Panel2.Location = New System.Drawing.Point(861, 80)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(192, 16)
        Me.Panel2.TabIndex = 217
        '
        'RadioWOLive
        '
        Me.RadioWOLive.AutoSize = True
        Me.RadioWOLive.ForeColor = System.Drawing.Color.Blue
        Me.RadioWOLive.Location = New System.Drawing.Point(119, -1)
        Me.RadioWOLive.Name = "RadioWOLive"
        Me.RadioWOLive.Size = New System.Drawing.Size(70, 17)
        Me.RadioWOLive.TabIndex = 2
        Me.RadioWOLive.Text = "WO LIVE"
        Me.RadioWOLive.UseVisualStyleBackColor = True
        '
        'RadioLive
        '
        Me.RadioLive.AutoSize = True
        Me.RadioLive.Checked = True
        Me.RadioLive.ForeColor = System.Drawing.Color.Blue
        Me.RadioLive.Location = New System.Drawing.Point(65, -1)
        Me.RadioLive.Name = "RadioLive"
        Me.RadioLive.Size = New System.Drawing.Size(48, 17)
        Me.RadioLive.TabIndex = 1
        Me.RadioLive.TabStop = True
        Me.RadioLive.Text = "LIVE"
        Me.RadioLive.UseVisualStyleBackColor = True
        '
        'RadioAll
        '
        Me.RadioAll.AutoSize = True
        Me.RadioAll.ForeColor = System.Drawing.Color.Blue
        Me.RadioAll.Location = New System.Drawing.Point(3, -1)
        Me.RadioAll.Name = "RadioAll"
        Me.RadioAll.Size = New System.Drawing.Size(44, 17)
        Me.RadioAll.TabIndex = 0
        Me.RadioAll.Text = "ALL"
        Me.RadioAll.UseVisualStyleBackColor = True
        '
        'ChkTamil
        '
        Me.ChkTamil.AutoSize = True
        Me.ChkTamil.BackColor = System.Drawing.Color.Transparent
        Me.ChkTamil.Checked = True
        Me.ChkTamil.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkTamil.ForeColor = System.Drawing.Color.Blue
        Me.ChkTamil.Location = New System.Drawing.Point(1183, 153)
        Me.ChkTamil.Name = "ChkTamil"
        Me.ChkTamil.Size = New System.Drawing.Size(58, 17)
        Me.ChkTamil.TabIndex = 218
        Me.ChkTamil.Text = "TAMIL"
        Me.ChkTamil.UseVisualStyleBackColor = False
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
        Me.LstArea.Location = New System.Drawing.Point(2, 75)
        Me.LstArea.Name = "LstArea"
        Me.LstArea.Size = New System.Drawing.Size(299, 101)
        Me.LstArea.TabIndex = 220
        Me.LstArea.UseCompatibleStateImageBehavior = False
        Me.LstArea.View = System.Windows.Forms.View.Details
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
        Me.LstCity.Location = New System.Drawing.Point(303, 47)
        Me.LstCity.Name = "LstCity"
        Me.LstCity.Size = New System.Drawing.Size(299, 129)
        Me.LstCity.TabIndex = 221
        Me.LstCity.UseCompatibleStateImageBehavior = False
        Me.LstCity.View = System.Windows.Forms.View.Details
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.RadioName)
        Me.Panel1.Controls.Add(Me.RadioArea)
        Me.Panel1.Controls.Add(Me.RadioAddress)
        Me.Panel1.Location = New System.Drawing.Point(861, 103)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(300, 16)
        Me.Panel1.TabIndex = 238
        '
        'RadioName
        '
        Me.RadioName.AutoSize = True
        Me.RadioName.ForeColor = System.Drawing.Color.Blue
        Me.RadioName.Location = New System.Drawing.Point(193, -1)
        Me.RadioName.Name = "RadioName"
        Me.RadioName.Size = New System.Drawing.Size(82, 17)
        Me.RadioName.TabIndex = 2
        Me.RadioName.Text = "NAME LIST"
        Me.RadioName.UseVisualStyleBackColor = True
        '
        'RadioArea
        '
        Me.RadioArea.AutoSize = True
        Me.RadioArea.Checked = True
        Me.RadioArea.ForeColor = System.Drawing.Color.Blue
        Me.RadioArea.Location = New System.Drawing.Point(99, -1)
        Me.RadioArea.Name = "RadioArea"
        Me.RadioArea.Size = New System.Drawing.Size(80, 17)
        Me.RadioArea.TabIndex = 1
        Me.RadioArea.TabStop = True
        Me.RadioArea.Text = "AREA LIST"
        Me.RadioArea.UseVisualStyleBackColor = True
        '
        'RadioAddress
        '
        Me.RadioAddress.AutoSize = True
        Me.RadioAddress.ForeColor = System.Drawing.Color.Blue
        Me.RadioAddress.Location = New System.Drawing.Point(3, -1)
        Me.RadioAddress.Name = "RadioAddress"
        Me.RadioAddress.Size = New System.Drawing.Size(77, 17)
        Me.RadioAddress.TabIndex = 0
        Me.RadioAddress.Text = "ADDRESS"
        Me.RadioAddress.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.RadioMember)
        Me.Panel3.Controls.Add(Me.RadioCover)
        Me.Panel3.Controls.Add(Me.RadioFamily)
        Me.Panel3.Location = New System.Drawing.Point(861, 126)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(300, 16)
        Me.Panel3.TabIndex = 239
        '
        'RadioMember
        '
        Me.RadioMember.AutoSize = True
        Me.RadioMember.Checked = True
        Me.RadioMember.ForeColor = System.Drawing.Color.Blue
        Me.RadioMember.Location = New System.Drawing.Point(194, -1)
        Me.RadioMember.Name = "RadioMember"
        Me.RadioMember.Size = New System.Drawing.Size(103, 17)
        Me.RadioMember.TabIndex = 2
        Me.RadioMember.TabStop = True
        Me.RadioMember.Text = "MEMBER WISE"
        Me.RadioMember.UseVisualStyleBackColor = True
        '
        'RadioCover
        '
        Me.RadioCover.AutoSize = True
        Me.RadioCover.ForeColor = System.Drawing.Color.Blue
        Me.RadioCover.Location = New System.Drawing.Point(99, -1)
        Me.RadioCover.Name = "RadioCover"
        Me.RadioCover.Size = New System.Drawing.Size(93, 17)
        Me.RadioCover.TabIndex = 1
        Me.RadioCover.Text = "COVER WISE"
        Me.RadioCover.UseVisualStyleBackColor = True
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
        'ChkCoverPrint
        '
        Me.ChkCoverPrint.AutoSize = True
        Me.ChkCoverPrint.BackColor = System.Drawing.Color.Transparent
        Me.ChkCoverPrint.ForeColor = System.Drawing.Color.Blue
        Me.ChkCoverPrint.Location = New System.Drawing.Point(864, 153)
        Me.ChkCoverPrint.Name = "ChkCoverPrint"
        Me.ChkCoverPrint.Size = New System.Drawing.Size(99, 17)
        Me.ChkCoverPrint.TabIndex = 240
        Me.ChkCoverPrint.Text = "COVER PRINT"
        Me.ChkCoverPrint.UseVisualStyleBackColor = False
        '
        'SKOpenFileDialog
        '
        Me.SKOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'SKPrintDialog
        '
        Me.SKPrintDialog.UseEXDialog = True
        '
        '_c1BarCode
        '
        Me._c1BarCode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me._c1BarCode.BarHeight = 30
        Me._c1BarCode.Font = New System.Drawing.Font("Bodoni MT Poster Compressed", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._c1BarCode.Location = New System.Drawing.Point(569, 296)
        Me._c1BarCode.Name = "_c1BarCode"
        Me._c1BarCode.Size = New System.Drawing.Size(106, 31)
        Me._c1BarCode.TabIndex = 384
        Me._c1BarCode.Text = "123456"
        Me._c1BarCode.Visible = False
        '
        'TxtNodeNo
        '
        Me.TxtNodeNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtNodeNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNodeNo.Location = New System.Drawing.Point(592, 298)
        Me.TxtNodeNo.Name = "TxtNodeNo"
        Me.TxtNodeNo.Size = New System.Drawing.Size(61, 26)
        Me.TxtNodeNo.TabIndex = 385
        Me.TxtNodeNo.Visible = False
        '
        'ChkRemarks
        '
        Me.ChkRemarks.AutoSize = True
        Me.ChkRemarks.BackColor = System.Drawing.Color.Transparent
        Me.ChkRemarks.ForeColor = System.Drawing.Color.Blue
        Me.ChkRemarks.Location = New System.Drawing.Point(1059, 80)
        Me.ChkRemarks.Name = "ChkRemarks"
        Me.ChkRemarks.Size = New System.Drawing.Size(68, 17)
        Me.ChkRemarks.TabIndex = 396
        Me.ChkRemarks.Text = "Remarks"
        Me.ChkRemarks.UseVisualStyleBackColor = False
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
        Me.CboBDate.Location = New System.Drawing.Point(959, 151)
        Me.CboBDate.Name = "CboBDate"
        Me.CboBDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboBDate.Size = New System.Drawing.Size(98, 21)
        Me.CboBDate.TabIndex = 397
        '
        'ChkMemberNoPrint
        '
        Me.ChkMemberNoPrint.AutoSize = True
        Me.ChkMemberNoPrint.BackColor = System.Drawing.Color.Transparent
        Me.ChkMemberNoPrint.Checked = True
        Me.ChkMemberNoPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkMemberNoPrint.ForeColor = System.Drawing.Color.Blue
        Me.ChkMemberNoPrint.Location = New System.Drawing.Point(608, 153)
        Me.ChkMemberNoPrint.Name = "ChkMemberNoPrint"
        Me.ChkMemberNoPrint.Size = New System.Drawing.Size(128, 17)
        Me.ChkMemberNoPrint.TabIndex = 398
        Me.ChkMemberNoPrint.Text = "MEMBER NO PRINT"
        Me.ChkMemberNoPrint.UseVisualStyleBackColor = False
        '
        'ChkAddressPrint
        '
        Me.ChkAddressPrint.AutoSize = True
        Me.ChkAddressPrint.BackColor = System.Drawing.Color.Transparent
        Me.ChkAddressPrint.ForeColor = System.Drawing.Color.Blue
        Me.ChkAddressPrint.Location = New System.Drawing.Point(746, 153)
        Me.ChkAddressPrint.Name = "ChkAddressPrint"
        Me.ChkAddressPrint.Size = New System.Drawing.Size(114, 17)
        Me.ChkAddressPrint.TabIndex = 399
        Me.ChkAddressPrint.Text = "ADDRESS PRINT"
        Me.ChkAddressPrint.UseVisualStyleBackColor = False
        '
        'TxtAmount
        '
        Me.TxtAmount.AcceptsReturn = True
        Me.TxtAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAmount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAmount.Location = New System.Drawing.Point(579, 300)
        Me.TxtAmount.MaxLength = 0
        Me.TxtAmount.Name = "TxtAmount"
        Me.TxtAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAmount.Size = New System.Drawing.Size(87, 22)
        Me.TxtAmount.TabIndex = 400
        Me.TxtAmount.Visible = False
        '
        'LstBadDebtsRemarks
        '
        Me.LstBadDebtsRemarks.AllowColumnReorder = True
        Me.LstBadDebtsRemarks.AllowDrop = True
        Me.LstBadDebtsRemarks.AutoArrange = False
        Me.LstBadDebtsRemarks.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LstBadDebtsRemarks.BackgroundImageTiled = True
        Me.LstBadDebtsRemarks.CheckBoxes = True
        Me.LstBadDebtsRemarks.Font = New System.Drawing.Font("Lucida Console", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstBadDebtsRemarks.ForeColor = System.Drawing.Color.Blue
        Me.LstBadDebtsRemarks.FullRowSelect = True
        Me.LstBadDebtsRemarks.GridLines = True
        Me.LstBadDebtsRemarks.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstBadDebtsRemarks.LabelEdit = True
        Me.LstBadDebtsRemarks.Location = New System.Drawing.Point(605, 47)
        Me.LstBadDebtsRemarks.Name = "LstBadDebtsRemarks"
        Me.LstBadDebtsRemarks.Size = New System.Drawing.Size(256, 105)
        Me.LstBadDebtsRemarks.TabIndex = 401
        Me.LstBadDebtsRemarks.UseCompatibleStateImageBehavior = False
        Me.LstBadDebtsRemarks.View = System.Windows.Forms.View.Details
        '
        'ChkAreaWiseOrder
        '
        Me.ChkAreaWiseOrder.AutoSize = True
        Me.ChkAreaWiseOrder.BackColor = System.Drawing.Color.Transparent
        Me.ChkAreaWiseOrder.Checked = True
        Me.ChkAreaWiseOrder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAreaWiseOrder.ForeColor = System.Drawing.Color.Blue
        Me.ChkAreaWiseOrder.Location = New System.Drawing.Point(1130, 80)
        Me.ChkAreaWiseOrder.Name = "ChkAreaWiseOrder"
        Me.ChkAreaWiseOrder.Size = New System.Drawing.Size(110, 17)
        Me.ChkAreaWiseOrder.TabIndex = 402
        Me.ChkAreaWiseOrder.Text = "AREA WISE ASC"
        Me.ChkAreaWiseOrder.UseVisualStyleBackColor = False
        '
        'LstAreaLine
        '
        Me.LstAreaLine.AllowColumnReorder = True
        Me.LstAreaLine.AllowDrop = True
        Me.LstAreaLine.AutoArrange = False
        Me.LstAreaLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LstAreaLine.BackgroundImageTiled = True
        Me.LstAreaLine.CheckBoxes = True
        Me.LstAreaLine.Font = New System.Drawing.Font("Lucida Console", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstAreaLine.ForeColor = System.Drawing.Color.Blue
        Me.LstAreaLine.FullRowSelect = True
        Me.LstAreaLine.GridLines = True
        Me.LstAreaLine.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstAreaLine.LabelEdit = True
        Me.LstAreaLine.Location = New System.Drawing.Point(1, 3)
        Me.LstAreaLine.Name = "LstAreaLine"
        Me.LstAreaLine.Size = New System.Drawing.Size(299, 70)
        Me.LstAreaLine.TabIndex = 403
        Me.LstAreaLine.UseCompatibleStateImageBehavior = False
        Me.LstAreaLine.View = System.Windows.Forms.View.Details
        '
        'ChkLocation
        '
        Me.ChkLocation.AutoSize = True
        Me.ChkLocation.BackColor = System.Drawing.Color.Transparent
        Me.ChkLocation.ForeColor = System.Drawing.Color.Blue
        Me.ChkLocation.Location = New System.Drawing.Point(1167, 126)
        Me.ChkLocation.Name = "ChkLocation"
        Me.ChkLocation.Size = New System.Drawing.Size(80, 17)
        Me.ChkLocation.TabIndex = 404
        Me.ChkLocation.Text = "LOCATION"
        Me.ChkLocation.UseVisualStyleBackColor = False
        '
        'ChkMemberCard
        '
        Me.ChkMemberCard.AutoSize = True
        Me.ChkMemberCard.BackColor = System.Drawing.Color.Transparent
        Me.ChkMemberCard.ForeColor = System.Drawing.Color.Blue
        Me.ChkMemberCard.Location = New System.Drawing.Point(1131, 102)
        Me.ChkMemberCard.Name = "ChkMemberCard"
        Me.ChkMemberCard.Size = New System.Drawing.Size(106, 17)
        Me.ChkMemberCard.TabIndex = 405
        Me.ChkMemberCard.Text = "MEMBER CARD"
        Me.ChkMemberCard.UseVisualStyleBackColor = False
        '
        'FrmMemberList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1244, 622)
        Me.Controls.Add(Me.ChkMemberCard)
        Me.Controls.Add(Me.ChkLocation)
        Me.Controls.Add(Me.LstAreaLine)
        Me.Controls.Add(Me.ChkAreaWiseOrder)
        Me.Controls.Add(Me.LstBadDebtsRemarks)
        Me.Controls.Add(Me.TxtAmount)
        Me.Controls.Add(Me.ChkAddressPrint)
        Me.Controls.Add(Me.ChkMemberNoPrint)
        Me.Controls.Add(Me.CboBDate)
        Me.Controls.Add(Me.ChkCoverPrint)
        Me.Controls.Add(Me.Panel3)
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
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmMemberList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MEMBER LIST"
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
