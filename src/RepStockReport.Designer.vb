<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RepStockReport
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
        Me.LblVehicle = New System.Windows.Forms.Label
        Me.LblReportName = New System.Windows.Forms.Label
        Me.LblDate = New System.Windows.Forms.Label
        Me.LblHead = New System.Windows.Forms.Label
        Me.MsfReport = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.CmdReport = New System.Windows.Forms.Button
        Me.CmdExit = New System.Windows.Forms.Button
        CType(Me.MsfReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblVehicle
        '
        Me.LblVehicle.BackColor = System.Drawing.Color.Transparent
        Me.LblVehicle.Font = New System.Drawing.Font("Times New Roman", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVehicle.ForeColor = System.Drawing.Color.Blue
        Me.LblVehicle.Location = New System.Drawing.Point(6, 4)
        Me.LblVehicle.Name = "LblVehicle"
        Me.LblVehicle.Size = New System.Drawing.Size(1222, 26)
        Me.LblVehicle.TabIndex = 0
        Me.LblVehicle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblReportName
        '
        Me.LblReportName.BackColor = System.Drawing.Color.Transparent
        Me.LblReportName.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReportName.ForeColor = System.Drawing.Color.Blue
        Me.LblReportName.Location = New System.Drawing.Point(6, 32)
        Me.LblReportName.Name = "LblReportName"
        Me.LblReportName.Size = New System.Drawing.Size(1222, 24)
        Me.LblReportName.TabIndex = 1
        Me.LblReportName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.Transparent
        Me.LblDate.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDate.ForeColor = System.Drawing.Color.Blue
        Me.LblDate.Location = New System.Drawing.Point(6, 58)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.Size = New System.Drawing.Size(700, 22)
        Me.LblDate.TabIndex = 2
        Me.LblDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblHead
        '
        Me.LblHead.BackColor = System.Drawing.Color.Transparent
        Me.LblHead.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHead.ForeColor = System.Drawing.Color.Blue
        Me.LblHead.Location = New System.Drawing.Point(712, 58)
        Me.LblHead.Name = "LblHead"
        Me.LblHead.Size = New System.Drawing.Size(516, 22)
        Me.LblHead.TabIndex = 3
        Me.LblHead.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MsfReport
        '
        Me.MsfReport.AllowEditing = False
        Me.MsfReport.ExtendLastCol = True
        Me.MsfReport.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsfReport.ForeColor = System.Drawing.Color.Black
        Me.MsfReport.Location = New System.Drawing.Point(6, 84)
        Me.MsfReport.Name = "MsfReport"
        Me.MsfReport.Rows.DefaultSize = 23
        Me.MsfReport.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.MsfReport.Size = New System.Drawing.Size(1222, 470)
        Me.MsfReport.TabIndex = 4
        '
        'CmdReport
        '
        Me.CmdReport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdReport.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdReport.ForeColor = System.Drawing.Color.Blue
        Me.CmdReport.Location = New System.Drawing.Point(820, 560)
        Me.CmdReport.Name = "CmdReport"
        Me.CmdReport.Size = New System.Drawing.Size(204, 45)
        Me.CmdReport.TabIndex = 5
        Me.CmdReport.Text = "&REPORT"
        Me.CmdReport.UseVisualStyleBackColor = False
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        Me.CmdExit.ForeColor = System.Drawing.Color.Blue
        Me.CmdExit.Location = New System.Drawing.Point(1024, 560)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(204, 45)
        Me.CmdExit.TabIndex = 6
        Me.CmdExit.Text = "E&XIT"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'RepStockReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1234, 611)
        Me.Controls.Add(Me.LblVehicle)
        Me.Controls.Add(Me.LblReportName)
        Me.Controls.Add(Me.LblDate)
        Me.Controls.Add(Me.LblHead)
        Me.Controls.Add(Me.MsfReport)
        Me.Controls.Add(Me.CmdReport)
        Me.Controls.Add(Me.CmdExit)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "RepStockReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "REPORT"
        CType(Me.MsfReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents LblVehicle As System.Windows.Forms.Label
    Public WithEvents LblReportName As System.Windows.Forms.Label
    Public WithEvents LblDate As System.Windows.Forms.Label
    Public WithEvents LblHead As System.Windows.Forms.Label
    Friend WithEvents MsfReport As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents CmdReport As System.Windows.Forms.Button
    Public WithEvents CmdExit As System.Windows.Forms.Button
End Class
