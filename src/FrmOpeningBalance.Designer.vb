<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOpeningBalance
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.CboAccount = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.DtpDate = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.CboRecIss = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxtAmount = New System.Windows.Forms.TextBox
        Me.MsfReport = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.CmdAdd = New System.Windows.Forms.Button
        Me.CmdSave = New System.Windows.Forms.Button
        Me.CmdExit = New System.Windows.Forms.Button
        CType(Me.MsfReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(16, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ACCOUNT"
        '
        'CboAccount
        '
        Me.CboAccount.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.CboAccount.ForeColor = System.Drawing.Color.Black
        Me.CboAccount.Location = New System.Drawing.Point(150, 70)
        Me.CboAccount.Name = "CboAccount"
        Me.CboAccount.Size = New System.Drawing.Size(500, 29)
        Me.CboAccount.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(16, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "DATE"
        '
        'DtpDate
        '
        Me.DtpDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.DtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpDate.Location = New System.Drawing.Point(150, 108)
        Me.DtpDate.Name = "DtpDate"
        Me.DtpDate.Size = New System.Drawing.Size(180, 29)
        Me.DtpDate.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(16, 150)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "RECEIPT / ISSUE"
        '
        'CboRecIss
        '
        Me.CboRecIss.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboRecIss.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.CboRecIss.ForeColor = System.Drawing.Color.Black
        Me.CboRecIss.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboRecIss.Location = New System.Drawing.Point(150, 146)
        Me.CboRecIss.Name = "CboRecIss"
        Me.CboRecIss.Size = New System.Drawing.Size(180, 29)
        Me.CboRecIss.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(16, 188)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "AMOUNT"
        '
        'TxtAmount
        '
        Me.TxtAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtAmount.ForeColor = System.Drawing.Color.Black
        Me.TxtAmount.Location = New System.Drawing.Point(150, 184)
        Me.TxtAmount.Name = "TxtAmount"
        Me.TxtAmount.Size = New System.Drawing.Size(180, 29)
        Me.TxtAmount.TabIndex = 7
        '
        'MsfReport
        '
        Me.MsfReport.AllowEditing = False
        Me.MsfReport.ExtendLastCol = True
        Me.MsfReport.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsfReport.ForeColor = System.Drawing.Color.Black
        Me.MsfReport.Location = New System.Drawing.Point(16, 226)
        Me.MsfReport.Name = "MsfReport"
        Me.MsfReport.Rows.DefaultSize = 23
        Me.MsfReport.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.MsfReport.Size = New System.Drawing.Size(800, 360)
        Me.MsfReport.TabIndex = 8
        '
        'CmdAdd
        '
        Me.CmdAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdAdd.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdAdd.ForeColor = System.Drawing.Color.Blue
        Me.CmdAdd.Location = New System.Drawing.Point(16, 12)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.Size = New System.Drawing.Size(204, 45)
        Me.CmdAdd.TabIndex = 9
        Me.CmdAdd.Text = "&ADD"
        Me.CmdAdd.UseVisualStyleBackColor = False
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdSave.ForeColor = System.Drawing.Color.Blue
        Me.CmdSave.Location = New System.Drawing.Point(230, 12)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(204, 45)
        Me.CmdSave.TabIndex = 10
        Me.CmdSave.Text = "&SAVE"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdExit.ForeColor = System.Drawing.Color.Blue
        Me.CmdExit.Location = New System.Drawing.Point(444, 12)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(204, 45)
        Me.CmdExit.TabIndex = 11
        Me.CmdExit.Text = "E&XIT"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'FrmOpeningBalance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(832, 600)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CboAccount)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DtpDate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CboRecIss)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TxtAmount)
        Me.Controls.Add(Me.MsfReport)
        Me.Controls.Add(Me.CmdAdd)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "FrmOpeningBalance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OPENING BALANCE"
        CType(Me.MsfReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CboAccount As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CboRecIss As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtAmount As System.Windows.Forms.TextBox
    Friend WithEvents MsfReport As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents CmdAdd As System.Windows.Forms.Button
    Public WithEvents CmdSave As System.Windows.Forms.Button
    Public WithEvents CmdExit As System.Windows.Forms.Button
End Class
