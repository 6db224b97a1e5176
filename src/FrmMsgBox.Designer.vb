<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMsgBox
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
        Me.LblMessage = New System.Windows.Forms.Label
        Me.TxtInput = New System.Windows.Forms.TextBox
        Me.DtpFrDate = New System.Windows.Forms.DateTimePicker
        Me.CmdYes = New System.Windows.Forms.Button
        Me.CmdNo = New System.Windows.Forms.Button
        Me.CmdOk = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LblMessage
        '
        Me.LblMessage.BackColor = System.Drawing.Color.Transparent
        Me.LblMessage.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMessage.ForeColor = System.Drawing.Color.Blue
        Me.LblMessage.Location = New System.Drawing.Point(12, 9)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(476, 60)
        Me.LblMessage.TabIndex = 0
        Me.LblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtInput
        '
        Me.TxtInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.TxtInput.ForeColor = System.Drawing.Color.Black
        Me.TxtInput.Location = New System.Drawing.Point(100, 78)
        Me.TxtInput.Name = "TxtInput"
        Me.TxtInput.Size = New System.Drawing.Size(300, 29)
        Me.TxtInput.TabIndex = 1
        '
        'DtpFrDate
        '
        Me.DtpFrDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpFrDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.DtpFrDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpFrDate.Location = New System.Drawing.Point(160, 78)
        Me.DtpFrDate.Name = "DtpFrDate"
        Me.DtpFrDate.Size = New System.Drawing.Size(180, 29)
        Me.DtpFrDate.TabIndex = 2
        '
        'CmdYes
        '
        Me.CmdYes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdYes.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdYes.ForeColor = System.Drawing.Color.Blue
        Me.CmdYes.Location = New System.Drawing.Point(130, 120)
        Me.CmdYes.Name = "CmdYes"
        Me.CmdYes.Size = New System.Drawing.Size(110, 40)
        Me.CmdYes.TabIndex = 3
        Me.CmdYes.Text = "&YES"
        Me.CmdYes.UseVisualStyleBackColor = False
        '
        'CmdNo
        '
        Me.CmdNo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNo.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdNo.ForeColor = System.Drawing.Color.Blue
        Me.CmdNo.Location = New System.Drawing.Point(260, 120)
        Me.CmdNo.Name = "CmdNo"
        Me.CmdNo.Size = New System.Drawing.Size(110, 40)
        Me.CmdNo.TabIndex = 4
        Me.CmdNo.Text = "&NO"
        Me.CmdNo.UseVisualStyleBackColor = False
        '
        'CmdOk
        '
        Me.CmdOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdOk.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdOk.ForeColor = System.Drawing.Color.Blue
        Me.CmdOk.Location = New System.Drawing.Point(195, 120)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(110, 40)
        Me.CmdOk.TabIndex = 5
        Me.CmdOk.Text = "&OK"
        Me.CmdOk.UseVisualStyleBackColor = False
        '
        'FrmMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(500, 172)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.TxtInput)
        Me.Controls.Add(Me.DtpFrDate)
        Me.Controls.Add(Me.CmdYes)
        Me.Controls.Add(Me.CmdNo)
        Me.Controls.Add(Me.CmdOk)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMsgBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Public WithEvents TxtInput As System.Windows.Forms.TextBox
    Public WithEvents DtpFrDate As System.Windows.Forms.DateTimePicker
    Public WithEvents CmdYes As System.Windows.Forms.Button
    Public WithEvents CmdNo As System.Windows.Forms.Button
    Public WithEvents CmdOk As System.Windows.Forms.Button
End Class
