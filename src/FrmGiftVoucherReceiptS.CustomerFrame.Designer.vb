Partial Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    Public WithEvents TxtPanNoE As System.Windows.Forms.TextBox
    Public WithEvents TxtCusCodeE As System.Windows.Forms.TextBox
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents TxtPhoneE As System.Windows.Forms.TextBox
    Public WithEvents TxtAdd3E As System.Windows.Forms.TextBox
    Public WithEvents TxtAdd2E As System.Windows.Forms.TextBox
    Public WithEvents CboCityE As System.Windows.Forms.ComboBox
    Public WithEvents CboAreaE As System.Windows.Forms.ComboBox
    Public WithEvents TxtAdd1E As System.Windows.Forms.TextBox
    Public WithEvents TxtDoorNoE As System.Windows.Forms.TextBox
    Public WithEvents TxtCoE As System.Windows.Forms.TextBox
    Public WithEvents TxtNameE As System.Windows.Forms.TextBox
    Public WithEvents TxtPinCodeE As System.Windows.Forms.TextBox
    Public WithEvents TxtCellE As System.Windows.Forms.TextBox
    Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents Label42 As System.Windows.Forms.Label
    Public WithEvents Label43 As System.Windows.Forms.Label
    Public WithEvents Label44 As System.Windows.Forms.Label
    Public WithEvents Label45 As System.Windows.Forms.Label
    Public WithEvents Label47 As System.Windows.Forms.Label
    Public WithEvents Label48 As System.Windows.Forms.Label
    Public WithEvents Label50 As System.Windows.Forms.Label
    Public WithEvents Label51 As System.Windows.Forms.Label
    Public WithEvents Label54 As System.Windows.Forms.Label
    Public WithEvents Label55 As System.Windows.Forms.Label
End Class
