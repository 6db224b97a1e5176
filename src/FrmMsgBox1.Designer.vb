<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMsgBox1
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
        Me.CmdYes = New System.Windows.Forms.Button
        Me.CmdNo = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LblMessage
        '
        Me.LblMessage.BackColor = System.Drawing.Color.Transparent
        Me.LblMessage.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMessage.ForeColor = System.Drawing.Color.Blue
        Me.LblMessage.Location = New System.Drawing.Point(12, 9)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(476, 80)
        Me.LblMessage.TabIndex = 0
        Me.LblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdYes
        '
        Me.CmdYes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdYes.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdYes.ForeColor = System.Drawing.Color.Blue
        Me.CmdYes.Location = New System.Drawing.Point(130, 100)
        Me.CmdYes.Name = "CmdYes"
        Me.CmdYes.Size = New System.Drawing.Size(110, 40)
        Me.CmdYes.TabIndex = 1
        Me.CmdYes.Text = "&YES"
        Me.CmdYes.UseVisualStyleBackColor = False
        '
        'CmdNo
        '
        Me.CmdNo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNo.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdNo.ForeColor = System.Drawing.Color.Blue
        Me.CmdNo.Location = New System.Drawing.Point(260, 100)
        Me.CmdNo.Name = "CmdNo"
        Me.CmdNo.Size = New System.Drawing.Size(110, 40)
        Me.CmdNo.TabIndex = 2
        Me.CmdNo.Text = "&NO"
        Me.CmdNo.UseVisualStyleBackColor = False
        '
        'FrmMsgBox1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(500, 152)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.CmdYes)
        Me.Controls.Add(Me.CmdNo)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMsgBox1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Public WithEvents CmdYes As System.Windows.Forms.Button
    Public WithEvents CmdNo As System.Windows.Forms.Button
End Class
