<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmTamil1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The constructor's only work is InitializeComponent, which creates and places every control.
    ''' Any code that reads or changes controls must run after that call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is never assigned here, so it stays Nothing; disposing is False from the
            ' finalizer, where managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form always disposes its handle and controls, even if the
            ' component list throws.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTamil1))
        Me.TxtNameT = New System.Windows.Forms.TextBox()
        Me.TamilPicture = New System.Windows.Forms.PictureBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblTamilColourName = New System.Windows.Forms.Label()
        Me.TxtTamil1 = New System.Windows.Forms.TextBox()
        Me.TxtTamil2 = New System.Windows.Forms.TextBox()
        Me.TxtTamil3 = New System.Windows.Forms.TextBox()
        Me.TxtTamil4 = New System.Windows.Forms.TextBox()
        Me.TxtTamil5 = New System.Windows.Forms.TextBox()
        Me.LblTamil1 = New System.Windows.Forms.Label()
        Me.LblTamil2 = New System.Windows.Forms.Label()
        Me.LblTamil3 = New System.Windows.Forms.Label()
        CType(Me.TamilPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtNameT
        '
        Me.TxtNameT.AcceptsReturn = True
        Me.TxtNameT.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtNameT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNameT.Font = New System.Drawing.Font("Bamini", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNameT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtNameT.Location = New System.Drawing.Point(64, 1)
        Me.TxtNameT.MaxLength = 0
        Me.TxtNameT.Name = "TxtNameT"
        Me.TxtNameT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNameT.Size = New System.Drawing.Size(1047, 34)
        Me.TxtNameT.TabIndex = 341
        '
        'TamilPicture
        '
        Me.TamilPicture.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TamilPicture.Image = CType(resources.GetObject("TamilPicture.Image"), System.Drawing.Image)
        Me.TamilPicture.Location = New System.Drawing.Point(3, 41)
        Me.TamilPicture.Name = "TamilPicture"
        Me.TamilPicture.Size = New System.Drawing.Size(1180, 417)
        Me.TamilPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TamilPicture.TabIndex = 384
        Me.TamilPicture.TabStop = False
        Me.TamilPicture.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button1.Image = My.Resources.Resources.GodLostFocusButtonNew
        Me.Button1.Location = New System.Drawing.Point(1113, 1)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 34)
        Me.Button1.TabIndex = 385
        Me.Button1.Text = "வெளியே"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'lblTamilColourName
        '
        Me.lblTamilColourName.AutoSize = True
        Me.lblTamilColourName.BackColor = System.Drawing.Color.Transparent
        Me.lblTamilColourName.Font = New System.Drawing.Font("Arial Unicode MS", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTamilColourName.ForeColor = System.Drawing.Color.Blue
        Me.lblTamilColourName.Location = New System.Drawing.Point(3, 3)
        Me.lblTamilColourName.Name = "lblTamilColourName"
        Me.lblTamilColourName.Size = New System.Drawing.Size(59, 25)
        Me.lblTamilColourName.TabIndex = 386
        Me.lblTamilColourName.Text = "தமிழ்"
        Me.lblTamilColourName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtTamil1
        '
        Me.TxtTamil1.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTamil1.Location = New System.Drawing.Point(-51, 205)
        Me.TxtTamil1.Name = "TxtTamil1"
        Me.TxtTamil1.Size = New System.Drawing.Size(1287, 44)
        Me.TxtTamil1.TabIndex = 387
        Me.TxtTamil1.Visible = False
        '
        'TxtTamil2
        '
        Me.TxtTamil2.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTamil2.Location = New System.Drawing.Point(-43, 213)
        Me.TxtTamil2.Name = "TxtTamil2"
        Me.TxtTamil2.Size = New System.Drawing.Size(1287, 44)
        Me.TxtTamil2.TabIndex = 388
        Me.TxtTamil2.Visible = False
        '
        'TxtTamil3
        '
        Me.TxtTamil3.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTamil3.Location = New System.Drawing.Point(-35, 221)
        Me.TxtTamil3.Name = "TxtTamil3"
        Me.TxtTamil3.Size = New System.Drawing.Size(1287, 44)
        Me.TxtTamil3.TabIndex = 389
        Me.TxtTamil3.Visible = False
        '
        'TxtTamil4
        '
        Me.TxtTamil4.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTamil4.Location = New System.Drawing.Point(-27, 229)
        Me.TxtTamil4.Name = "TxtTamil4"
        Me.TxtTamil4.Size = New System.Drawing.Size(1287, 44)
        Me.TxtTamil4.TabIndex = 390
        Me.TxtTamil4.Visible = False
        '
        'TxtTamil5
        '
        Me.TxtTamil5.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTamil5.Location = New System.Drawing.Point(-19, 237)
        Me.TxtTamil5.Name = "TxtTamil5"
        Me.TxtTamil5.Size = New System.Drawing.Size(1287, 44)
        Me.TxtTamil5.TabIndex = 391
        Me.TxtTamil5.Visible = False
        '
        'LblTamil1
        '
        Me.LblTamil1.AutoSize = True
        Me.LblTamil1.Location = New System.Drawing.Point(573, 221)
        Me.LblTamil1.Name = "LblTamil1"
        Me.LblTamil1.Size = New System.Drawing.Size(39, 13)
        Me.LblTamil1.TabIndex = 392
        Me.LblTamil1.Text = "Label1"
        Me.LblTamil1.Visible = False
        '
        'LblTamil2
        '
        Me.LblTamil2.AutoSize = True
        Me.LblTamil2.Location = New System.Drawing.Point(581, 229)
        Me.LblTamil2.Name = "LblTamil2"
        Me.LblTamil2.Size = New System.Drawing.Size(39, 13)
        Me.LblTamil2.TabIndex = 393
        Me.LblTamil2.Text = "Label2"
        Me.LblTamil2.Visible = False
        '
        'LblTamil3
        '
        Me.LblTamil3.AutoSize = True
        Me.LblTamil3.Location = New System.Drawing.Point(589, 237)
        Me.LblTamil3.Name = "LblTamil3"
        Me.LblTamil3.Size = New System.Drawing.Size(39, 13)
        Me.LblTamil3.TabIndex = 394
        Me.LblTamil3.Text = "Label3"
        Me.LblTamil3.Visible = False
        '
        'FrmTamil1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1184, 455)
        Me.Controls.Add(Me.TamilPicture)
        Me.Controls.Add(Me.TxtTamil5)
        Me.Controls.Add(Me.TxtTamil3)
        Me.Controls.Add(Me.TxtTamil2)
        Me.Controls.Add(Me.TxtTamil1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TxtNameT)
        Me.Controls.Add(Me.lblTamilColourName)
        Me.Controls.Add(Me.TxtTamil4)
        Me.Controls.Add(Me.LblTamil1)
        Me.Controls.Add(Me.LblTamil2)
        Me.Controls.Add(Me.LblTamil3)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTamil1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TAMIL KEYBOARD"
        CType(Me.TamilPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Only this box is Public; the other controls are Friend, visible only within this assembly.
    ''' </summary>
    Public WithEvents TxtNameT As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TamilPicture starts hidden. It stretches its embedded image to 1180 by 417, which covers
    ''' nearly all of the 1184 by 455 client area.
    ''' </summary>
    Friend WithEvents TamilPicture As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblTamilColourName As System.Windows.Forms.Label
    ''' <summary>
    ''' TxtTamil1 to TxtTamil5 start hidden and step 8 pixels right and down each time, for example
    ''' from (-51,205) to (-43,213). At 1287 wide, each box runs past both edges of the 1184-wide
    ''' client area.
    ''' </summary>
    Friend WithEvents TxtTamil1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTamil2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTamil3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTamil4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTamil5 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' LblTamil1 to LblTamil3 also start hidden and use the same 8-pixel step, beginning at
    ''' (573,221).
    ''' </summary>
    Friend WithEvents LblTamil1 As System.Windows.Forms.Label
    Friend WithEvents LblTamil2 As System.Windows.Forms.Label
    Friend WithEvents LblTamil3 As System.Windows.Forms.Label

    ''' <summary>
    ''' The Activated, FormClosed and Load handlers are empty. Through their Handles clauses, code
    ''' added to them runs on each matching form event.
    ''' </summary>
    Private Sub FrmTamil1_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub

    Private Sub FrmTamil1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    Private Sub FrmTamil1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
