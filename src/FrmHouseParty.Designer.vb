<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHouseParty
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmHouseParty))
        Me.TxtRent = New System.Windows.Forms.TextBox()
        Me.TxtAdvance = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdView = New System.Windows.Forms.Button()
        Me.CmdAdd = New System.Windows.Forms.Button()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.CmdDelete = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.cmdMain = New System.Windows.Forms.Button()
        Me.CboCity = New System.Windows.Forms.ComboBox()
        Me.CboStreet = New System.Windows.Forms.ComboBox()
        Me.TxtShopNo = New System.Windows.Forms.TextBox()
        Me.SkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.RadioAll = New System.Windows.Forms.RadioButton()
        Me.RadioVacantNo = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioVacant = New System.Windows.Forms.RadioButton()
        Me.ChkFilter = New System.Windows.Forms.CheckBox()
        Me.CboArea = New System.Windows.Forms.ComboBox()
        Me.Msf = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TxtDoorNo = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtIDProof = New System.Windows.Forms.ComboBox()
        Me.cmdNewAddress = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CmbParty = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.DtpTranDate = New System.Windows.Forms.DateTimePicker()
        Me.TxtPhone = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DataBal = New System.Windows.Forms.DataGridView()
        Me.DataAll = New System.Windows.Forms.DataGridView()
        Me.LstName = New System.Windows.Forms.ListView()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboAC = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.DataSearch = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DataBal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtRent
        '
        Me.TxtRent.Enabled = False
        Me.TxtRent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRent.Location = New System.Drawing.Point(317, 186)
        Me.TxtRent.Name = "TxtRent"
        Me.TxtRent.Size = New System.Drawing.Size(152, 26)
        Me.TxtRent.TabIndex = 15
        Me.TxtRent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtAdvance
        '
        Me.TxtAdvance.Enabled = False
        Me.TxtAdvance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAdvance.Location = New System.Drawing.Point(86, 186)
        Me.TxtAdvance.Name = "TxtAdvance"
        Me.TxtAdvance.Size = New System.Drawing.Size(152, 26)
        Me.TxtAdvance.TabIndex = 14
        Me.TxtAdvance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox4
        '
        Me.GroupBox4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox4.Controls.Add(Me.CmdSave)
        Me.GroupBox4.Controls.Add(Me.CmdView)
        Me.GroupBox4.Controls.Add(Me.CmdAdd)
        Me.GroupBox4.Controls.Add(Me.CmdEdit)
        Me.GroupBox4.Controls.Add(Me.CmdDelete)
        Me.GroupBox4.Controls.Add(Me.CmdExit)
        Me.GroupBox4.Controls.Add(Me.cmdMain)
        Me.GroupBox4.Location = New System.Drawing.Point(165, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(575, 33)
        Me.GroupBox4.TabIndex = 315
        Me.GroupBox4.TabStop = False
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.CmdSave.Location = New System.Drawing.Point(98, 5)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdSave.Size = New System.Drawing.Size(93, 25)
        Me.CmdSave.TabIndex = 1
        Me.CmdSave.Text = "&SAVE"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmdView
        '
        Me.CmdView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.CmdView.Location = New System.Drawing.Point(380, 5)
        Me.CmdView.Name = "CmdView"
        Me.CmdView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdView.Size = New System.Drawing.Size(93, 25)
        Me.CmdView.TabIndex = 4
        Me.CmdView.Text = "&VIEW"
        Me.CmdView.UseVisualStyleBackColor = False
        '
        'CmdAdd
        '
        Me.CmdAdd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.CmdAdd.Location = New System.Drawing.Point(4, 5)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAdd.Size = New System.Drawing.Size(93, 25)
        Me.CmdAdd.TabIndex = 0
        Me.CmdAdd.Text = "&ADD"
        Me.CmdAdd.UseVisualStyleBackColor = False
        '
        'CmdEdit
        '
        Me.CmdEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CmdEdit.AutoEllipsis = True
        Me.CmdEdit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdEdit.BackColor = System.Drawing.Color.Transparent
        Me.CmdEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdEdit.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.ForeColor = System.Drawing.Color.Blue
        Me.CmdEdit.Image = CType(resources.GetObject("CmdEdit.Image"), System.Drawing.Image)
        Me.CmdEdit.Location = New System.Drawing.Point(192, 5)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdEdit.Size = New System.Drawing.Size(93, 25)
        Me.CmdEdit.TabIndex = 2
        Me.CmdEdit.Text = "&EDIT"
        Me.CmdEdit.UseVisualStyleBackColor = False
        '
        'CmdDelete
        '
        Me.CmdDelete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CmdDelete.AutoEllipsis = True
        Me.CmdDelete.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdDelete.BackColor = System.Drawing.Color.Transparent
        Me.CmdDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDelete.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.CmdDelete.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDelete.ForeColor = System.Drawing.Color.Blue
        Me.CmdDelete.Image = CType(resources.GetObject("CmdDelete.Image"), System.Drawing.Image)
        Me.CmdDelete.Location = New System.Drawing.Point(286, 5)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdDelete.Size = New System.Drawing.Size(93, 25)
        Me.CmdDelete.TabIndex = 3
        Me.CmdDelete.Text = "&DELETE"
        Me.CmdDelete.UseVisualStyleBackColor = False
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
        Me.CmdExit.Location = New System.Drawing.Point(474, 5)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(93, 25)
        Me.CmdExit.TabIndex = 5
        Me.CmdExit.Text = "E&XIT"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'cmdMain
        '
        Me.cmdMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.cmdMain.Location = New System.Drawing.Point(53, 8)
        Me.cmdMain.Name = "cmdMain"
        Me.cmdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMain.Size = New System.Drawing.Size(43, 15)
        Me.cmdMain.TabIndex = 98
        Me.cmdMain.Text = "Main"
        Me.cmdMain.UseVisualStyleBackColor = False
        '
        'CboCity
        '
        Me.CboCity.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboCity.Enabled = False
        Me.CboCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCity.FormattingEnabled = True
        Me.CboCity.Location = New System.Drawing.Point(86, 143)
        Me.CboCity.Name = "CboCity"
        Me.CboCity.Size = New System.Drawing.Size(383, 28)
        Me.CboCity.TabIndex = 13
        '
        'CboStreet
        '
        Me.CboStreet.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboStreet.Enabled = False
        Me.CboStreet.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboStreet.FormattingEnabled = True
        Me.CboStreet.Location = New System.Drawing.Point(86, 57)
        Me.CboStreet.Name = "CboStreet"
        Me.CboStreet.Size = New System.Drawing.Size(383, 28)
        Me.CboStreet.TabIndex = 11
        '
        'TxtShopNo
        '
        Me.TxtShopNo.Enabled = False
        Me.TxtShopNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtShopNo.Location = New System.Drawing.Point(317, 16)
        Me.TxtShopNo.Name = "TxtShopNo"
        Me.TxtShopNo.Size = New System.Drawing.Size(152, 26)
        Me.TxtShopNo.TabIndex = 10
        Me.TxtShopNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SkTimer
        '
        Me.SkTimer.Interval = 1000
        '
        'RadioAll
        '
        Me.RadioAll.AutoSize = True
        Me.RadioAll.Checked = True
        Me.RadioAll.ForeColor = System.Drawing.Color.Blue
        Me.RadioAll.Location = New System.Drawing.Point(15, 113)
        Me.RadioAll.Name = "RadioAll"
        Me.RadioAll.Size = New System.Drawing.Size(44, 17)
        Me.RadioAll.TabIndex = 316
        Me.RadioAll.TabStop = True
        Me.RadioAll.Text = "ALL"
        Me.RadioAll.UseVisualStyleBackColor = True
        '
        'RadioVacantNo
        '
        Me.RadioVacantNo.AutoSize = True
        Me.RadioVacantNo.ForeColor = System.Drawing.Color.Blue
        Me.RadioVacantNo.Location = New System.Drawing.Point(15, 82)
        Me.RadioVacantNo.Name = "RadioVacantNo"
        Me.RadioVacantNo.Size = New System.Drawing.Size(140, 17)
        Me.RadioVacantNo.TabIndex = 315
        Me.RadioVacantNo.Text = "WITH OUT AVALIABLE"
        Me.RadioVacantNo.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox2.Controls.Add(Me.RadioAll)
        Me.GroupBox2.Controls.Add(Me.RadioVacantNo)
        Me.GroupBox2.Controls.Add(Me.RadioVacant)
        Me.GroupBox2.Controls.Add(Me.ChkFilter)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 124)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(155, 144)
        Me.GroupBox2.TabIndex = 318
        Me.GroupBox2.TabStop = False
        '
        'RadioVacant
        '
        Me.RadioVacant.AutoSize = True
        Me.RadioVacant.ForeColor = System.Drawing.Color.Blue
        Me.RadioVacant.Location = New System.Drawing.Point(15, 52)
        Me.RadioVacant.Name = "RadioVacant"
        Me.RadioVacant.Size = New System.Drawing.Size(82, 17)
        Me.RadioVacant.TabIndex = 314
        Me.RadioVacant.Text = "AVALIABLE"
        Me.RadioVacant.UseVisualStyleBackColor = True
        '
        'ChkFilter
        '
        Me.ChkFilter.AutoSize = True
        Me.ChkFilter.BackColor = System.Drawing.Color.Transparent
        Me.ChkFilter.ForeColor = System.Drawing.Color.Blue
        Me.ChkFilter.Location = New System.Drawing.Point(15, 22)
        Me.ChkFilter.Name = "ChkFilter"
        Me.ChkFilter.Size = New System.Drawing.Size(94, 17)
        Me.ChkFilter.TabIndex = 313
        Me.ChkFilter.Text = "FILTER VIEW"
        Me.ChkFilter.UseVisualStyleBackColor = False
        '
        'CboArea
        '
        Me.CboArea.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboArea.Enabled = False
        Me.CboArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboArea.FormattingEnabled = True
        Me.CboArea.Location = New System.Drawing.Point(86, 100)
        Me.CboArea.Name = "CboArea"
        Me.CboArea.Size = New System.Drawing.Size(383, 28)
        Me.CboArea.TabIndex = 12
        '
        'Msf
        '
        Me.Msf.AllowEditing = False
        Me.Msf.BackColor = System.Drawing.Color.White
        Me.Msf.ColumnInfo = "15,0,0,0,0,105,Columns:"
        Me.Msf.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.Msf.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Msf.Location = New System.Drawing.Point(5, 392)
        Me.Msf.Name = "Msf"
        Me.Msf.Rows.DefaultSize = 21
        Me.Msf.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Msf.Size = New System.Drawing.Size(998, 292)
        Me.Msf.StyleInfo = resources.GetString("Msf.StyleInfo")
        Me.Msf.TabIndex = 317
        '
        'TxtDoorNo
        '
        Me.TxtDoorNo.Enabled = False
        Me.TxtDoorNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDoorNo.Location = New System.Drawing.Point(86, 16)
        Me.TxtDoorNo.Name = "TxtDoorNo"
        Me.TxtDoorNo.Size = New System.Drawing.Size(152, 26)
        Me.TxtDoorNo.TabIndex = 9
        Me.TxtDoorNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox1.Controls.Add(Me.TxtIDProof)
        Me.GroupBox1.Controls.Add(Me.cmdNewAddress)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.CmbParty)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.DtpTranDate)
        Me.GroupBox1.Controls.Add(Me.TxtPhone)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TxtRent)
        Me.GroupBox1.Controls.Add(Me.TxtAdvance)
        Me.GroupBox1.Controls.Add(Me.CboCity)
        Me.GroupBox1.Controls.Add(Me.CboArea)
        Me.GroupBox1.Controls.Add(Me.CboStreet)
        Me.GroupBox1.Controls.Add(Me.TxtShopNo)
        Me.GroupBox1.Controls.Add(Me.TxtDoorNo)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CboAC)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Location = New System.Drawing.Point(169, 39)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(834, 347)
        Me.GroupBox1.TabIndex = 316
        Me.GroupBox1.TabStop = False
        '
        'TxtIDProof
        '
        Me.TxtIDProof.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtIDProof.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtIDProof.FormattingEnabled = True
        Me.TxtIDProof.Location = New System.Drawing.Point(86, 309)
        Me.TxtIDProof.Name = "TxtIDProof"
        Me.TxtIDProof.Size = New System.Drawing.Size(383, 28)
        Me.TxtIDProof.TabIndex = 334
        '
        'cmdNewAddress
        '
        Me.cmdNewAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdNewAddress.AutoEllipsis = True
        Me.cmdNewAddress.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdNewAddress.BackColor = System.Drawing.Color.Transparent
        Me.cmdNewAddress.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdNewAddress.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdNewAddress.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.cmdNewAddress.FlatAppearance.BorderSize = 0
        Me.cmdNewAddress.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdNewAddress.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNewAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNewAddress.ForeColor = System.Drawing.Color.Blue
        Me.cmdNewAddress.Location = New System.Drawing.Point(432, 226)
        Me.cmdNewAddress.Name = "cmdNewAddress"
        Me.cmdNewAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNewAddress.Size = New System.Drawing.Size(37, 28)
        Me.cmdNewAddress.TabIndex = 333
        Me.cmdNewAddress.Text = "&New"
        Me.cmdNewAddress.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Blue
        Me.Label13.Location = New System.Drawing.Point(23, 317)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(58, 13)
        Me.Label13.TabIndex = 331
        Me.Label13.Text = "ID PROOF"
        '
        'CmbParty
        '
        Me.CmbParty.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmbParty.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CmbParty.FormattingEnabled = True
        Me.CmbParty.Location = New System.Drawing.Point(86, 226)
        Me.CmbParty.Name = "CmbParty"
        Me.CmbParty.Size = New System.Drawing.Size(344, 28)
        Me.CmbParty.Sorted = True
        Me.CmbParty.TabIndex = 173
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(245, 275)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 13)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "JOIN DATE"
        '
        'DtpTranDate
        '
        Me.DtpTranDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpTranDate.CalendarTitleForeColor = System.Drawing.SystemColors.Window
        Me.DtpTranDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpTranDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpTranDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpTranDate.Location = New System.Drawing.Point(317, 268)
        Me.DtpTranDate.Name = "DtpTranDate"
        Me.DtpTranDate.Size = New System.Drawing.Size(152, 26)
        Me.DtpTranDate.TabIndex = 22
        '
        'TxtPhone
        '
        Me.TxtPhone.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPhone.Location = New System.Drawing.Point(86, 268)
        Me.TxtPhone.Name = "TxtPhone"
        Me.TxtPhone.ReadOnly = True
        Me.TxtPhone.Size = New System.Drawing.Size(152, 26)
        Me.TxtPhone.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(24, 275)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "PHONE"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.DataBal)
        Me.GroupBox3.Controls.Add(Me.DataAll)
        Me.GroupBox3.Controls.Add(Me.LstName)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(8, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(471, 57)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(358, 250)
        Me.GroupBox3.TabIndex = 320
        Me.GroupBox3.TabStop = False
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
        Me.LstName.Location = New System.Drawing.Point(7, 15)
        Me.LstName.MultiSelect = False
        Me.LstName.Name = "LstName"
        Me.LstName.Size = New System.Drawing.Size(346, 229)
        Me.LstName.TabIndex = 139
        Me.LstName.UseCompatibleStateImageBehavior = False
        Me.LstName.View = System.Windows.Forms.View.Details
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(24, 234)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "PARTY"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(263, 193)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "RENT"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(24, 193)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "ADVANCE"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(24, 151)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "CITY"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(24, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "AREA"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(24, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "STREET"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(250, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "SHOP NO"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(24, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "DOOR NO"
        '
        'CboAC
        '
        Me.CboAC.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboAC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboAC.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboAC.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboAC.FormattingEnabled = True
        Me.CboAC.Location = New System.Drawing.Point(523, 15)
        Me.CboAC.Name = "CboAC"
        Me.CboAC.Size = New System.Drawing.Size(131, 28)
        Me.CboAC.TabIndex = 336
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Blue
        Me.Label11.Location = New System.Drawing.Point(486, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(21, 13)
        Me.Label11.TabIndex = 335
        Me.Label11.Text = "AC"
        '
        'DataSearch
        '
        Me.DataSearch.BackColor = System.Drawing.Color.White
        Me.DataSearch.ColumnInfo = "15,0,0,0,0,105,Columns:"
        Me.DataSearch.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.DataSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataSearch.Location = New System.Drawing.Point(5, 41)
        Me.DataSearch.Name = "DataSearch"
        Me.DataSearch.Rows.DefaultSize = 21
        Me.DataSearch.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.DataSearch.Size = New System.Drawing.Size(99, 64)
        Me.DataSearch.StyleInfo = resources.GetString("DataSearch.StyleInfo")
        Me.DataSearch.TabIndex = 319
        Me.DataSearch.Visible = False
        '
        'FrmHouseParty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.DataSearch)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Msf)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmHouseParty"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "HOUSE PARTY NAME"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DataBal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataAll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TxtRent As System.Windows.Forms.TextBox
    Friend WithEvents TxtAdvance As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents CmdSave As System.Windows.Forms.Button
    Public WithEvents CmdView As System.Windows.Forms.Button
    Public WithEvents CmdAdd As System.Windows.Forms.Button
    Public WithEvents CmdEdit As System.Windows.Forms.Button
    Public WithEvents CmdDelete As System.Windows.Forms.Button
    Public WithEvents CmdExit As System.Windows.Forms.Button
    Public WithEvents cmdMain As System.Windows.Forms.Button
    Friend WithEvents CboCity As System.Windows.Forms.ComboBox
    Friend WithEvents CboStreet As System.Windows.Forms.ComboBox
    Friend WithEvents TxtShopNo As System.Windows.Forms.TextBox
    Friend WithEvents SkTimer As System.Windows.Forms.Timer
    Friend WithEvents RadioAll As System.Windows.Forms.RadioButton
    Friend WithEvents RadioVacantNo As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioVacant As System.Windows.Forms.RadioButton
    Friend WithEvents ChkFilter As System.Windows.Forms.CheckBox
    Friend WithEvents CboArea As System.Windows.Forms.ComboBox
    Friend WithEvents Msf As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TxtDoorNo As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataSearch As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents DtpTranDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CmbParty As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DataBal As System.Windows.Forms.DataGridView
    Friend WithEvents DataAll As System.Windows.Forms.DataGridView
    Friend WithEvents LstName As System.Windows.Forms.ListView
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents cmdNewAddress As System.Windows.Forms.Button
    Friend WithEvents TxtIDProof As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CboAC As System.Windows.Forms.ComboBox
End Class
