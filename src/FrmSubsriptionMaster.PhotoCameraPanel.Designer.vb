Partial Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents CboDistrictT As System.Windows.Forms.ComboBox
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents CboTalucaT As System.Windows.Forms.ComboBox
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents TxtAddress1T As System.Windows.Forms.TextBox
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents TxtAddress2T As System.Windows.Forms.ComboBox
    Public WithEvents TxtAddress3T As System.Windows.Forms.ComboBox
    Public WithEvents TxtFamilyNo As System.Windows.Forms.TextBox
    Public WithEvents TxtMemNo As System.Windows.Forms.TextBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents CboGender As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents LblTrans As System.Windows.Forms.Label
    Friend WithEvents DtpTranDate As System.Windows.Forms.DateTimePicker
    Public WithEvents CboCountry As System.Windows.Forms.ComboBox
    Public WithEvents Label42 As System.Windows.Forms.Label
    Public WithEvents CboCountryT As System.Windows.Forms.ComboBox
    Public WithEvents Label43 As System.Windows.Forms.Label
    Public WithEvents Label45 As System.Windows.Forms.Label
    Public WithEvents Label44 As System.Windows.Forms.Label
    Public WithEvents CboGenderD As System.Windows.Forms.ComboBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Public WithEvents CboSalutationD As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PhotoPicture1 As System.Windows.Forms.PictureBox
    Friend WithEvents PhotoPicture As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents cmdFile As System.Windows.Forms.Button
    Public WithEvents cmdSnap As System.Windows.Forms.Button
    Public WithEvents cmdphotoclear As System.Windows.Forms.Button
    Public WithEvents cmdCamara As System.Windows.Forms.Button
    Public WithEvents cmdCloseCamara As System.Windows.Forms.Button
    Friend WithEvents TxtPictPath As System.Windows.Forms.TextBox
    Friend WithEvents SKPrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents SKSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SKOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DtpTmpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents FrameTamilUpDate As System.Windows.Forms.Panel
    Friend WithEvents TxtTamil5 As System.Windows.Forms.TextBox
    Friend WithEvents LblTamil3 As System.Windows.Forms.Label
    Friend WithEvents TxtTamil4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTamil3 As System.Windows.Forms.TextBox

End Class
