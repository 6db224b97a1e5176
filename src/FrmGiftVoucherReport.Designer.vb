<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGiftVoucherReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmGiftVoucherReport))
        Me.ChkAmt = New System.Windows.Forms.CheckBox()
        Me.ChkQty = New System.Windows.Forms.CheckBox()
        Me.Msf = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdReport = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ChkTamil = New System.Windows.Forms.CheckBox()
        Me.ChkCustomerDetails = New System.Windows.Forms.CheckBox()
        Me.ChkCustomerSummary = New System.Windows.Forms.CheckBox()
        Me.ChkRetDetails = New System.Windows.Forms.CheckBox()
        Me.ChkRecDetails = New System.Windows.Forms.CheckBox()
        Me.ChkIssDetails = New System.Windows.Forms.CheckBox()
        Me.TxtCell = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CboStaff = New System.Windows.Forms.ComboBox()
        Me.CboGiftVoucher = New System.Windows.Forms.ComboBox()
        Me.TxtEndNo = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtCouponcode = New System.Windows.Forms.TextBox()
        Me.lblDepartmentCode = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbParty = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LstAddress = New System.Windows.Forms.ListBox()
        Me.TxtCusID = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TxtCouponValue = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.DtpToDate = New System.Windows.Forms.DateTimePicker()
        Me.DtpFrdate = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtPrefix = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtStartNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkAmt
        '
        Me.ChkAmt.AutoSize = True
        Me.ChkAmt.BackColor = System.Drawing.Color.Transparent
        Me.ChkAmt.Checked = True
        Me.ChkAmt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAmt.ForeColor = System.Drawing.Color.Blue
        Me.ChkAmt.Location = New System.Drawing.Point(83, 91)
        Me.ChkAmt.Name = "ChkAmt"
        Me.ChkAmt.Size = New System.Drawing.Size(73, 17)
        Me.ChkAmt.TabIndex = 3
        Me.ChkAmt.Text = "AMOUNT"
        Me.ChkAmt.UseVisualStyleBackColor = False
        '
        'ChkQty
        '
        Me.ChkQty.AutoSize = True
        Me.ChkQty.BackColor = System.Drawing.Color.Transparent
        Me.ChkQty.Checked = True
        Me.ChkQty.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkQty.ForeColor = System.Drawing.Color.Blue
        Me.ChkQty.Location = New System.Drawing.Point(12, 91)
        Me.ChkQty.Name = "ChkQty"
        Me.ChkQty.Size = New System.Drawing.Size(48, 17)
        Me.ChkQty.TabIndex = 2
        Me.ChkQty.Text = "QTY"
        Me.ChkQty.UseVisualStyleBackColor = False
        '
        'Msf
        '
        Me.Msf.ColumnInfo = "10,0,0,0,0,115,Columns:"
        Me.Msf.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Msf.ForeColor = System.Drawing.Color.Black
        Me.Msf.Location = New System.Drawing.Point(4, 140)
        Me.Msf.Name = "Msf"
        Me.Msf.Rows.DefaultSize = 23
        Me.Msf.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Msf.Size = New System.Drawing.Size(1231, 456)
        Me.Msf.StyleInfo = resources.GetString("Msf.StyleInfo")
        Me.Msf.TabIndex = 6
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.CmdExit.Location = New System.Drawing.Point(816, 42)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(81, 28)
        Me.CmdExit.TabIndex = 5
        Me.CmdExit.Text = "E&XIT"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'CmdReport
        '
        Me.CmdReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CmdReport.AutoEllipsis = True
        Me.CmdReport.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdReport.BackColor = System.Drawing.Color.Transparent
        Me.CmdReport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdReport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdReport.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdReport.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdReport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdReport.ForeColor = System.Drawing.Color.Blue
        Me.CmdReport.Image = CType(resources.GetObject("CmdReport.Image"), System.Drawing.Image)
        Me.CmdReport.Location = New System.Drawing.Point(816, 2)
        Me.CmdReport.Name = "CmdReport"
        Me.CmdReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdReport.Size = New System.Drawing.Size(81, 28)
        Me.CmdReport.TabIndex = 4
        Me.CmdReport.Text = "REPORT"
        Me.CmdReport.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.ChkTamil)
        Me.Panel2.Controls.Add(Me.ChkCustomerDetails)
        Me.Panel2.Controls.Add(Me.ChkCustomerSummary)
        Me.Panel2.Controls.Add(Me.ChkRetDetails)
        Me.Panel2.Controls.Add(Me.ChkRecDetails)
        Me.Panel2.Controls.Add(Me.ChkAmt)
        Me.Panel2.Controls.Add(Me.ChkIssDetails)
        Me.Panel2.Controls.Add(Me.CmdExit)
        Me.Panel2.Controls.Add(Me.CmdReport)
        Me.Panel2.Controls.Add(Me.ChkQty)
        Me.Panel2.Controls.Add(Me.TxtCell)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.CboStaff)
        Me.Panel2.Controls.Add(Me.CboGiftVoucher)
        Me.Panel2.Controls.Add(Me.TxtEndNo)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.TxtCouponcode)
        Me.Panel2.Controls.Add(Me.lblDepartmentCode)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(165, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1231, 126)
        Me.Panel2.TabIndex = 417
        '
        'ChkTamil
        '
        Me.ChkTamil.AutoSize = True
        Me.ChkTamil.BackColor = System.Drawing.Color.Transparent
        Me.ChkTamil.Checked = True
        Me.ChkTamil.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkTamil.ForeColor = System.Drawing.Color.Blue
        Me.ChkTamil.Location = New System.Drawing.Point(913, 91)
        Me.ChkTamil.Name = "ChkTamil"
        Me.ChkTamil.Size = New System.Drawing.Size(58, 17)
        Me.ChkTamil.TabIndex = 659
        Me.ChkTamil.Text = "TAMIL"
        Me.ChkTamil.UseVisualStyleBackColor = False
        '
        'ChkCustomerDetails
        '
        Me.ChkCustomerDetails.AutoSize = True
        Me.ChkCustomerDetails.BackColor = System.Drawing.Color.Transparent
        Me.ChkCustomerDetails.Checked = True
        Me.ChkCustomerDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkCustomerDetails.ForeColor = System.Drawing.Color.Blue
        Me.ChkCustomerDetails.Location = New System.Drawing.Point(762, 91)
        Me.ChkCustomerDetails.Name = "ChkCustomerDetails"
        Me.ChkCustomerDetails.Size = New System.Drawing.Size(135, 17)
        Me.ChkCustomerDetails.TabIndex = 209
        Me.ChkCustomerDetails.Text = "CUSTOMER DETAILS"
        Me.ChkCustomerDetails.UseVisualStyleBackColor = False
        '
        'ChkCustomerSummary
        '
        Me.ChkCustomerSummary.AutoSize = True
        Me.ChkCustomerSummary.BackColor = System.Drawing.Color.Transparent
        Me.ChkCustomerSummary.Checked = True
        Me.ChkCustomerSummary.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkCustomerSummary.ForeColor = System.Drawing.Color.Blue
        Me.ChkCustomerSummary.Location = New System.Drawing.Point(594, 91)
        Me.ChkCustomerSummary.Name = "ChkCustomerSummary"
        Me.ChkCustomerSummary.Size = New System.Drawing.Size(145, 17)
        Me.ChkCustomerSummary.TabIndex = 208
        Me.ChkCustomerSummary.Text = "CUSTOMER SUMMARY"
        Me.ChkCustomerSummary.UseVisualStyleBackColor = False
        '
        'ChkRetDetails
        '
        Me.ChkRetDetails.AutoSize = True
        Me.ChkRetDetails.BackColor = System.Drawing.Color.Transparent
        Me.ChkRetDetails.Checked = True
        Me.ChkRetDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRetDetails.ForeColor = System.Drawing.Color.Blue
        Me.ChkRetDetails.Location = New System.Drawing.Point(451, 91)
        Me.ChkRetDetails.Name = "ChkRetDetails"
        Me.ChkRetDetails.Size = New System.Drawing.Size(120, 17)
        Me.ChkRetDetails.TabIndex = 95
        Me.ChkRetDetails.Text = "RETURN DETAILS"
        Me.ChkRetDetails.UseVisualStyleBackColor = False
        '
        'ChkRecDetails
        '
        Me.ChkRecDetails.AutoSize = True
        Me.ChkRecDetails.BackColor = System.Drawing.Color.Transparent
        Me.ChkRecDetails.Checked = True
        Me.ChkRecDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRecDetails.ForeColor = System.Drawing.Color.Blue
        Me.ChkRecDetails.Location = New System.Drawing.Point(308, 91)
        Me.ChkRecDetails.Name = "ChkRecDetails"
        Me.ChkRecDetails.Size = New System.Drawing.Size(120, 17)
        Me.ChkRecDetails.TabIndex = 94
        Me.ChkRecDetails.Text = "RECEIPT DETAILS"
        Me.ChkRecDetails.UseVisualStyleBackColor = False
        '
        'ChkIssDetails
        '
        Me.ChkIssDetails.AutoSize = True
        Me.ChkIssDetails.BackColor = System.Drawing.Color.Transparent
        Me.ChkIssDetails.Checked = True
        Me.ChkIssDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkIssDetails.ForeColor = System.Drawing.Color.Blue
        Me.ChkIssDetails.Location = New System.Drawing.Point(179, 91)
        Me.ChkIssDetails.Name = "ChkIssDetails"
        Me.ChkIssDetails.Size = New System.Drawing.Size(106, 17)
        Me.ChkIssDetails.TabIndex = 93
        Me.ChkIssDetails.Text = "ISSUE DETAILS"
        Me.ChkIssDetails.UseVisualStyleBackColor = False
        '
        'TxtCell
        '
        Me.TxtCell.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.TxtCell.Location = New System.Drawing.Point(1031, 3)
        Me.TxtCell.Name = "TxtCell"
        Me.TxtCell.Size = New System.Drawing.Size(192, 26)
        Me.TxtCell.TabIndex = 207
        Me.TxtCell.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label12.ForeColor = System.Drawing.Color.Blue
        Me.Label12.Location = New System.Drawing.Point(989, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 205
        Me.Label12.Text = "CELL"
        Me.Label12.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.Black
        Me.TextBox1.Location = New System.Drawing.Point(1064, 178)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(145, 26)
        Me.TextBox1.TabIndex = 203
        Me.TextBox1.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Blue
        Me.Label11.Location = New System.Drawing.Point(1001, 184)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 13)
        Me.Label11.TabIndex = 202
        Me.Label11.Text = "VALUE"
        Me.Label11.Visible = False
        '
        'CboStaff
        '
        Me.CboStaff.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboStaff.FormattingEnabled = True
        Me.CboStaff.Location = New System.Drawing.Point(146, 42)
        Me.CboStaff.Name = "CboStaff"
        Me.CboStaff.Size = New System.Drawing.Size(664, 28)
        Me.CboStaff.TabIndex = 1
        '
        'CboGiftVoucher
        '
        Me.CboGiftVoucher.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboGiftVoucher.FormattingEnabled = True
        Me.CboGiftVoucher.Location = New System.Drawing.Point(146, 2)
        Me.CboGiftVoucher.Name = "CboGiftVoucher"
        Me.CboGiftVoucher.Size = New System.Drawing.Size(664, 28)
        Me.CboGiftVoucher.TabIndex = 0
        '
        'TxtEndNo
        '
        Me.TxtEndNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtEndNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtEndNo.ForeColor = System.Drawing.Color.Black
        Me.TxtEndNo.Location = New System.Drawing.Point(1064, 179)
        Me.TxtEndNo.Name = "TxtEndNo"
        Me.TxtEndNo.ReadOnly = True
        Me.TxtEndNo.Size = New System.Drawing.Size(145, 26)
        Me.TxtEndNo.TabIndex = 118
        Me.TxtEndNo.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(1002, 187)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 13)
        Me.Label10.TabIndex = 114
        Me.Label10.Text = "END NO"
        Me.Label10.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(12, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 13)
        Me.Label8.TabIndex = 110
        Me.Label8.Text = "NAME"
        '
        'TxtCouponcode
        '
        Me.TxtCouponcode.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtCouponcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponcode.ForeColor = System.Drawing.Color.Black
        Me.TxtCouponcode.Location = New System.Drawing.Point(840, -45)
        Me.TxtCouponcode.Name = "TxtCouponcode"
        Me.TxtCouponcode.ReadOnly = True
        Me.TxtCouponcode.Size = New System.Drawing.Size(145, 26)
        Me.TxtCouponcode.TabIndex = 90
        Me.TxtCouponcode.Visible = False
        '
        'lblDepartmentCode
        '
        Me.lblDepartmentCode.AutoSize = True
        Me.lblDepartmentCode.Location = New System.Drawing.Point(125, -26)
        Me.lblDepartmentCode.Name = "lblDepartmentCode"
        Me.lblDepartmentCode.Size = New System.Drawing.Size(39, 13)
        Me.lblDepartmentCode.TabIndex = 107
        Me.lblDepartmentCode.Text = "Label7"
        Me.lblDepartmentCode.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(8, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(121, 13)
        Me.Label2.TabIndex = 91
        Me.Label2.Text = "GIFT VOUCHER NAME"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(777, -38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 89
        Me.Label1.Text = "CODE"
        Me.Label1.Visible = False
        '
        'CmbParty
        '
        Me.CmbParty.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbParty.FormattingEnabled = True
        Me.CmbParty.Location = New System.Drawing.Point(952, 312)
        Me.CmbParty.Name = "CmbParty"
        Me.CmbParty.Size = New System.Drawing.Size(455, 28)
        Me.CmbParty.TabIndex = 210
        Me.CmbParty.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Blue
        Me.Label14.Location = New System.Drawing.Point(919, 320)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(102, 13)
        Me.Label14.TabIndex = 209
        Me.Label14.Text = "CUSTOMER NAME"
        Me.Label14.Visible = False
        '
        'LstAddress
        '
        Me.LstAddress.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstAddress.FormattingEnabled = True
        Me.LstAddress.ItemHeight = 15
        Me.LstAddress.Location = New System.Drawing.Point(935, 376)
        Me.LstAddress.Name = "LstAddress"
        Me.LstAddress.Size = New System.Drawing.Size(455, 94)
        Me.LstAddress.TabIndex = 208
        Me.LstAddress.Visible = False
        '
        'TxtCusID
        '
        Me.TxtCusID.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.TxtCusID.Location = New System.Drawing.Point(1007, 280)
        Me.TxtCusID.Name = "TxtCusID"
        Me.TxtCusID.Size = New System.Drawing.Size(215, 26)
        Me.TxtCusID.TabIndex = 206
        Me.TxtCusID.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label13.ForeColor = System.Drawing.Color.Blue
        Me.Label13.Location = New System.Drawing.Point(983, 264)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(82, 13)
        Me.Label13.TabIndex = 204
        Me.Label13.Text = "CUSTOMER ID"
        Me.Label13.Visible = False
        '
        'TxtCouponValue
        '
        Me.TxtCouponValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtCouponValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponValue.ForeColor = System.Drawing.Color.Black
        Me.TxtCouponValue.Location = New System.Drawing.Point(620, 401)
        Me.TxtCouponValue.Name = "TxtCouponValue"
        Me.TxtCouponValue.Size = New System.Drawing.Size(145, 26)
        Me.TxtCouponValue.TabIndex = 201
        Me.TxtCouponValue.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(548, 408)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 13)
        Me.Label9.TabIndex = 200
        Me.Label9.Text = "VALUE"
        Me.Label9.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Blue
        Me.Label15.Location = New System.Drawing.Point(765, 451)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 13)
        Me.Label15.TabIndex = 197
        Me.Label15.Text = "TO DATE"
        Me.Label15.Visible = False
        '
        'DtpToDate
        '
        Me.DtpToDate.CalendarTitleBackColor = System.Drawing.SystemColors.ControlText
        Me.DtpToDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpToDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpToDate.Location = New System.Drawing.Point(823, 444)
        Me.DtpToDate.Name = "DtpToDate"
        Me.DtpToDate.Size = New System.Drawing.Size(145, 26)
        Me.DtpToDate.TabIndex = 196
        Me.DtpToDate.Visible = False
        '
        'DtpFrdate
        '
        Me.DtpFrdate.CalendarTitleBackColor = System.Drawing.SystemColors.ControlText
        Me.DtpFrdate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpFrdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpFrdate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpFrdate.Location = New System.Drawing.Point(620, 444)
        Me.DtpFrdate.Name = "DtpFrdate"
        Me.DtpFrdate.Size = New System.Drawing.Size(145, 26)
        Me.DtpFrdate.TabIndex = 194
        Me.DtpFrdate.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(548, 451)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 195
        Me.Label5.Text = "FROM DATE"
        Me.Label5.Visible = False
        '
        'TxtPrefix
        '
        Me.TxtPrefix.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPrefix.ForeColor = System.Drawing.Color.Black
        Me.TxtPrefix.Location = New System.Drawing.Point(462, 401)
        Me.TxtPrefix.Name = "TxtPrefix"
        Me.TxtPrefix.Size = New System.Drawing.Size(84, 26)
        Me.TxtPrefix.TabIndex = 120
        Me.TxtPrefix.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(324, 408)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 119
        Me.Label4.Text = "PREFIX"
        Me.Label4.Visible = False
        '
        'TxtStartNo
        '
        Me.TxtStartNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtStartNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtStartNo.ForeColor = System.Drawing.Color.Black
        Me.TxtStartNo.Location = New System.Drawing.Point(823, 401)
        Me.TxtStartNo.Name = "TxtStartNo"
        Me.TxtStartNo.Size = New System.Drawing.Size(145, 26)
        Me.TxtStartNo.TabIndex = 117
        Me.TxtStartNo.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(765, 408)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 116
        Me.Label3.Text = "START NO"
        Me.Label3.Visible = False
        '
        'FrmGiftVoucherReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.LORVAREL.My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1234, 611)
        Me.Controls.Add(Me.Msf)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.CmbParty)
        Me.Controls.Add(Me.TxtCouponValue)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LstAddress)
        Me.Controls.Add(Me.TxtStartNo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtPrefix)
        Me.Controls.Add(Me.TxtCusID)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.DtpToDate)
        Me.Controls.Add(Me.DtpFrdate)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmGiftVoucherReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GIFT VOUCHER REPORT"
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkAmt As System.Windows.Forms.CheckBox
    Friend WithEvents ChkQty As System.Windows.Forms.CheckBox
    Friend WithEvents Msf As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents CmdExit As System.Windows.Forms.Button
    Public WithEvents CmdReport As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CmbParty As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LstAddress As System.Windows.Forms.ListBox
    Friend WithEvents TxtCell As System.Windows.Forms.TextBox
    Friend WithEvents TxtCusID As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CboStaff As System.Windows.Forms.ComboBox
    Friend WithEvents CboGiftVoucher As System.Windows.Forms.ComboBox
    Friend WithEvents TxtEndNo As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtCouponcode As System.Windows.Forms.TextBox
    Friend WithEvents lblDepartmentCode As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtCouponValue As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents DtpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpFrdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtStartNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ChkRetDetails As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRecDetails As System.Windows.Forms.CheckBox
    Friend WithEvents ChkIssDetails As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCustomerDetails As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCustomerSummary As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTamil As System.Windows.Forms.CheckBox
End Class
