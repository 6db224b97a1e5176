<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSKSUNMAIN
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
        Me.PnlLogin = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtUserName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtPassword = New System.Windows.Forms.TextBox
        Me.CmdLogin = New System.Windows.Forms.Button
        Me.CmdExit = New System.Windows.Forms.Button
        Me.PnlYear = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.LstYear = New System.Windows.Forms.ListBox
        Me.CmdYearOk = New System.Windows.Forms.Button
        Me.CmdYearExit = New System.Windows.Forms.Button
        Me.lblusercode = New System.Windows.Forms.Label
        Me.LBLUSERNAME = New System.Windows.Forms.Label
        Me.PnlLogin.SuspendLayout()
        Me.PnlYear.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlLogin
        '
        Me.PnlLogin.BackColor = System.Drawing.Color.Transparent
        Me.PnlLogin.Controls.Add(Me.Label1)
        Me.PnlLogin.Controls.Add(Me.TxtUserName)
        Me.PnlLogin.Controls.Add(Me.Label2)
        Me.PnlLogin.Controls.Add(Me.TxtPassword)
        Me.PnlLogin.Controls.Add(Me.CmdLogin)
        Me.PnlLogin.Controls.Add(Me.CmdExit)
        Me.PnlLogin.Location = New System.Drawing.Point(0, 0)
        Me.PnlLogin.Name = "PnlLogin"
        Me.PnlLogin.Size = New System.Drawing.Size(460, 170)
        Me.PnlLogin.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "USER NAME"
        '
        'TxtUserName
        '
        Me.TxtUserName.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtUserName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtUserName.ForeColor = System.Drawing.Color.Black
        Me.TxtUserName.Location = New System.Drawing.Point(140, 20)
        Me.TxtUserName.Name = "TxtUserName"
        Me.TxtUserName.Size = New System.Drawing.Size(300, 29)
        Me.TxtUserName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(16, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "PASSWORD"
        '
        'TxtPassword
        '
        Me.TxtPassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtPassword.ForeColor = System.Drawing.Color.Black
        Me.TxtPassword.Location = New System.Drawing.Point(140, 62)
        Me.TxtPassword.MaxLength = 50
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassword.Size = New System.Drawing.Size(300, 29)
        Me.TxtPassword.TabIndex = 3
        '
        'CmdLogin
        '
        Me.CmdLogin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdLogin.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdLogin.ForeColor = System.Drawing.Color.Blue
        Me.CmdLogin.Location = New System.Drawing.Point(140, 108)
        Me.CmdLogin.Name = "CmdLogin"
        Me.CmdLogin.Size = New System.Drawing.Size(140, 45)
        Me.CmdLogin.TabIndex = 4
        Me.CmdLogin.Text = "&LOGIN"
        Me.CmdLogin.UseVisualStyleBackColor = False
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdExit.ForeColor = System.Drawing.Color.Blue
        Me.CmdExit.Location = New System.Drawing.Point(300, 108)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(140, 45)
        Me.CmdExit.TabIndex = 5
        Me.CmdExit.Text = "E&XIT"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'PnlYear
        '
        Me.PnlYear.BackColor = System.Drawing.Color.Transparent
        Me.PnlYear.Controls.Add(Me.Label3)
        Me.PnlYear.Controls.Add(Me.LstYear)
        Me.PnlYear.Controls.Add(Me.CmdYearOk)
        Me.PnlYear.Controls.Add(Me.CmdYearExit)
        Me.PnlYear.Location = New System.Drawing.Point(0, 0)
        Me.PnlYear.Name = "PnlYear"
        Me.PnlYear.Size = New System.Drawing.Size(460, 170)
        Me.PnlYear.TabIndex = 1
        Me.PnlYear.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(16, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "FINANCIAL YEAR"
        '
        'LstYear
        '
        Me.LstYear.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstYear.ForeColor = System.Drawing.Color.Black
        Me.LstYear.ItemHeight = 19
        Me.LstYear.Location = New System.Drawing.Point(16, 38)
        Me.LstYear.Name = "LstYear"
        Me.LstYear.Size = New System.Drawing.Size(270, 118)
        Me.LstYear.TabIndex = 1
        '
        'CmdYearOk
        '
        Me.CmdYearOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdYearOk.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdYearOk.ForeColor = System.Drawing.Color.Blue
        Me.CmdYearOk.Location = New System.Drawing.Point(300, 38)
        Me.CmdYearOk.Name = "CmdYearOk"
        Me.CmdYearOk.Size = New System.Drawing.Size(140, 45)
        Me.CmdYearOk.TabIndex = 2
        Me.CmdYearOk.Text = "&OK"
        Me.CmdYearOk.UseVisualStyleBackColor = False
        '
        'CmdYearExit
        '
        Me.CmdYearExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdYearExit.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdYearExit.ForeColor = System.Drawing.Color.Blue
        Me.CmdYearExit.Location = New System.Drawing.Point(300, 90)
        Me.CmdYearExit.Name = "CmdYearExit"
        Me.CmdYearExit.Size = New System.Drawing.Size(140, 45)
        Me.CmdYearExit.TabIndex = 3
        Me.CmdYearExit.Text = "E&XIT"
        Me.CmdYearExit.UseVisualStyleBackColor = False
        '
        'lblusercode
        '
        Me.lblusercode.BackColor = System.Drawing.Color.Transparent
        Me.lblusercode.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblusercode.ForeColor = System.Drawing.Color.Blue
        Me.lblusercode.Location = New System.Drawing.Point(16, 176)
        Me.lblusercode.Name = "lblusercode"
        Me.lblusercode.Size = New System.Drawing.Size(80, 23)
        Me.lblusercode.TabIndex = 2
        Me.lblusercode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLUSERNAME
        '
        Me.LBLUSERNAME.BackColor = System.Drawing.Color.Transparent
        Me.LBLUSERNAME.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLUSERNAME.ForeColor = System.Drawing.Color.Blue
        Me.LBLUSERNAME.Location = New System.Drawing.Point(100, 176)
        Me.LBLUSERNAME.Name = "LBLUSERNAME"
        Me.LBLUSERNAME.Size = New System.Drawing.Size(340, 23)
        Me.LBLUSERNAME.TabIndex = 3
        Me.LBLUSERNAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmSKSUNMAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(460, 206)
        Me.Controls.Add(Me.PnlLogin)
        Me.Controls.Add(Me.PnlYear)
        Me.Controls.Add(Me.lblusercode)
        Me.Controls.Add(Me.LBLUSERNAME)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSKSUNMAIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LOGIN"
        Me.PnlLogin.ResumeLayout(False)
        Me.PnlLogin.PerformLayout()
        Me.PnlYear.ResumeLayout(False)
        Me.PnlYear.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlLogin As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Public WithEvents CmdLogin As System.Windows.Forms.Button
    Public WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents PnlYear As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LstYear As System.Windows.Forms.ListBox
    Public WithEvents CmdYearOk As System.Windows.Forms.Button
    Public WithEvents CmdYearExit As System.Windows.Forms.Button
    Public WithEvents lblusercode As System.Windows.Forms.Label
    Public WithEvents LBLUSERNAME As System.Windows.Forms.Label
End Class
