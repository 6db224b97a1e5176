<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMemberCollectionReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMemberCollectionReport))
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
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.ChkDayBreakUp = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LstType = New System.Windows.Forms.ListView()
        Me.ChkFilter = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadioWOLive = New System.Windows.Forms.RadioButton()
        Me.RadioLive = New System.Windows.Forms.RadioButton()
        Me.RadioAll = New System.Windows.Forms.RadioButton()
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Msf
        '
        Me.Msf.ColumnInfo = resources.GetString("Msf.ColumnInfo")
        Me.Msf.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Msf.ForeColor = System.Drawing.Color.Black
        Me.Msf.Location = New System.Drawing.Point(7, 83)
        Me.Msf.Name = "Msf"
        Me.Msf.Rows.DefaultSize = 23
        Me.Msf.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Msf.Size = New System.Drawing.Size(1230, 482)
        Me.Msf.StyleInfo = resources.GetString("Msf.StyleInfo")
        Me.Msf.TabIndex = 229
        '
        'TxtMemberNo
        '
        Me.TxtMemberNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtMemberNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.TxtMemberNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtMemberNo.FormattingEnabled = True
        Me.TxtMemberNo.Location = New System.Drawing.Point(75, 9)
        Me.TxtMemberNo.Name = "TxtMemberNo"
        Me.TxtMemberNo.Size = New System.Drawing.Size(148, 28)
        Me.TxtMemberNo.TabIndex = 219
        '
        'TxtName
        '
        Me.TxtName.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.TxtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TxtName.FormattingEnabled = True
        Me.TxtName.Location = New System.Drawing.Point(261, 9)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(458, 28)
        Me.TxtName.TabIndex = 220
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(2, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 228
        Me.Label3.Text = "MEMBER NO"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(223, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 227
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
        Me.CmdView.Location = New System.Drawing.Point(414, 52)
        Me.CmdView.Name = "CmdView"
        Me.CmdView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdView.Size = New System.Drawing.Size(69, 25)
        Me.CmdView.TabIndex = 223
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
        Me.CmdExit.Location = New System.Drawing.Point(487, 52)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(69, 25)
        Me.CmdExit.TabIndex = 224
        Me.CmdExit.Text = "E&XIT"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'DtpJoinTo
        '
        Me.DtpJoinTo.CustomFormat = "dd/MMM/yyyy"
        Me.DtpJoinTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.DtpJoinTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpJoinTo.Location = New System.Drawing.Point(261, 51)
        Me.DtpJoinTo.Name = "DtpJoinTo"
        Me.DtpJoinTo.Size = New System.Drawing.Size(148, 26)
        Me.DtpJoinTo.TabIndex = 222
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(223, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 226
        Me.Label1.Text = "TO"
        '
        'DtpJoinFrom
        '
        Me.DtpJoinFrom.CustomFormat = "dd/MMM/yyyy"
        Me.DtpJoinFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.DtpJoinFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpJoinFrom.Location = New System.Drawing.Point(75, 51)
        Me.DtpJoinFrom.Name = "DtpJoinFrom"
        Me.DtpJoinFrom.Size = New System.Drawing.Size(148, 26)
        Me.DtpJoinFrom.TabIndex = 221
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(2, 57)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 13)
        Me.Label8.TabIndex = 225
        Me.Label8.Text = "FROM"
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.ColumnInfo = "10,0,0,0,0,115,Columns:"
        Me.C1FlexGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.C1FlexGrid1.ForeColor = System.Drawing.Color.Black
        Me.C1FlexGrid1.Location = New System.Drawing.Point(7, 83)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Rows.DefaultSize = 23
        Me.C1FlexGrid1.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.C1FlexGrid1.Size = New System.Drawing.Size(1230, 482)
        Me.C1FlexGrid1.StyleInfo = resources.GetString("C1FlexGrid1.StyleInfo")
        Me.C1FlexGrid1.TabIndex = 230
        Me.C1FlexGrid1.Visible = False
        '
        'ChkDayBreakUp
        '
        Me.ChkDayBreakUp.AutoSize = True
        Me.ChkDayBreakUp.BackColor = System.Drawing.Color.Transparent
        Me.ChkDayBreakUp.Checked = True
        Me.ChkDayBreakUp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkDayBreakUp.Location = New System.Drawing.Point(562, 56)
        Me.ChkDayBreakUp.Name = "ChkDayBreakUp"
        Me.ChkDayBreakUp.Size = New System.Drawing.Size(102, 17)
        Me.ChkDayBreakUp.TabIndex = 231
        Me.ChkDayBreakUp.Text = "DAY BREAKUP"
        Me.ChkDayBreakUp.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Blue
        Me.Label19.Location = New System.Drawing.Point(724, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 13)
        Me.Label19.TabIndex = 233
        Me.Label19.Text = "TYPE"
        '
        'LstType
        '
        Me.LstType.AllowColumnReorder = True
        Me.LstType.AllowDrop = True
        Me.LstType.AutoArrange = False
        Me.LstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LstType.BackgroundImageTiled = True
        Me.LstType.CheckBoxes = True
        Me.LstType.Font = New System.Drawing.Font("Lucida Console", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstType.ForeColor = System.Drawing.Color.Black
        Me.LstType.FullRowSelect = True
        Me.LstType.GridLines = True
        Me.LstType.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstType.LabelEdit = True
        Me.LstType.Location = New System.Drawing.Point(764, 5)
        Me.LstType.Name = "LstType"
        Me.LstType.Size = New System.Drawing.Size(396, 76)
        Me.LstType.TabIndex = 234
        Me.LstType.UseCompatibleStateImageBehavior = False
        Me.LstType.View = System.Windows.Forms.View.Details
        '
        'ChkFilter
        '
        Me.ChkFilter.AutoSize = True
        Me.ChkFilter.BackColor = System.Drawing.Color.Transparent
        Me.ChkFilter.Location = New System.Drawing.Point(696, 56)
        Me.ChkFilter.Name = "ChkFilter"
        Me.ChkFilter.Size = New System.Drawing.Size(63, 17)
        Me.ChkFilter.TabIndex = 235
        Me.ChkFilter.Text = "FILTER"
        Me.ChkFilter.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.RadioWOLive)
        Me.Panel2.Controls.Add(Me.RadioLive)
        Me.Panel2.Controls.Add(Me.RadioAll)
        Me.Panel2.Location = New System.Drawing.Point(1166, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(77, 76)
        Me.Panel2.TabIndex = 236
        '
        'RadioWOLive
        '
        Me.RadioWOLive.AutoSize = True
        Me.RadioWOLive.ForeColor = System.Drawing.Color.Blue
        Me.RadioWOLive.Location = New System.Drawing.Point(3, 54)
        Me.RadioWOLive.Name = "RadioWOLive"
        Me.RadioWOLive.Size = New System.Drawing.Size(70, 17)
        Me.RadioWOLive.TabIndex = 2
        Me.RadioWOLive.Text = "WO LIVE"
        Me.RadioWOLive.UseVisualStyleBackColor = True
        '
        'RadioLive
        '
        Me.RadioLive.AutoSize = True
        Me.RadioLive.ForeColor = System.Drawing.Color.Blue
        Me.RadioLive.Location = New System.Drawing.Point(3, 29)
        Me.RadioLive.Name = "RadioLive"
        Me.RadioLive.Size = New System.Drawing.Size(48, 17)
        Me.RadioLive.TabIndex = 1
        Me.RadioLive.Text = "LIVE"
        Me.RadioLive.UseVisualStyleBackColor = True
        '
        'RadioAll
        '
        Me.RadioAll.AutoSize = True
        Me.RadioAll.Checked = True
        Me.RadioAll.ForeColor = System.Drawing.Color.Blue
        Me.RadioAll.Location = New System.Drawing.Point(3, 4)
        Me.RadioAll.Name = "RadioAll"
        Me.RadioAll.Size = New System.Drawing.Size(44, 17)
        Me.RadioAll.TabIndex = 0
        Me.RadioAll.TabStop = True
        Me.RadioAll.Text = "ALL"
        Me.RadioAll.UseVisualStyleBackColor = True
        '
        'FrmMemberCollectionReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1244, 622)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ChkFilter)
        Me.Controls.Add(Me.LstType)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.ChkDayBreakUp)
        Me.Controls.Add(Me.C1FlexGrid1)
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
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmMemberCollectionReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MEMBERS COLLECTION REPORT"
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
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
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ChkDayBreakUp As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents LstType As System.Windows.Forms.ListView
    Friend WithEvents ChkFilter As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RadioWOLive As System.Windows.Forms.RadioButton
    Friend WithEvents RadioLive As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAll As System.Windows.Forms.RadioButton
End Class
