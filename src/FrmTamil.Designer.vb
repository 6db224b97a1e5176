<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTamil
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
        Me.TxtTamilColourName = New System.Windows.Forms.TextBox
        Me.CmdOk = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LblMessage
        '
        Me.LblMessage.BackColor = System.Drawing.Color.Transparent
        Me.LblMessage.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMessage.ForeColor = System.Drawing.Color.Blue
        Me.LblMessage.Location = New System.Drawing.Point(3, 3)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(1105, 30)
        Me.LblMessage.TabIndex = 0
        Me.LblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtTamilColourName
        '
        Me.TxtTamilColourName.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTamilColourName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTamilColourName.Font = New System.Drawing.Font("Arial Unicode MS", 20.0!)
        Me.TxtTamilColourName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTamilColourName.Location = New System.Drawing.Point(3, 38)
        Me.TxtTamilColourName.Name = "TxtTamilColourName"
        Me.TxtTamilColourName.Size = New System.Drawing.Size(1105, 38)
        Me.TxtTamilColourName.TabIndex = 1
        '
        'CmdOk
        '
        Me.CmdOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdOk.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdOk.ForeColor = System.Drawing.Color.Blue
        Me.CmdOk.Location = New System.Drawing.Point(1113, 38)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(70, 38)
        Me.CmdOk.TabIndex = 2
        Me.CmdOk.Text = "&OK"
        Me.CmdOk.UseVisualStyleBackColor = False
        '
        'FrmTamil
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1186, 84)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.TxtTamilColourName)
        Me.Controls.Add(Me.CmdOk)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTamil"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TAMIL NAME"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Public WithEvents TxtTamilColourName As System.Windows.Forms.TextBox
    Public WithEvents CmdOk As System.Windows.Forms.Button
End Class
