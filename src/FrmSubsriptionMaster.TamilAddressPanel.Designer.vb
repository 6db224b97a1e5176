Partial Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    Public WithEvents TxtEmployeeNo As System.Windows.Forms.TextBox
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents TxtMemberNo As System.Windows.Forms.TextBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents CboOrganisation As System.Windows.Forms.ComboBox
    Public WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents DtpJDate As System.Windows.Forms.DateTimePicker
    Public WithEvents TxtDepositAmt As System.Windows.Forms.TextBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents CboClass As System.Windows.Forms.ComboBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents TxtGSTNo As System.Windows.Forms.TextBox
    Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents TxtAdharNo As System.Windows.Forms.TextBox
    Public WithEvents Label40 As System.Windows.Forms.Label
    Public WithEvents ChkShNameAsc As System.Windows.Forms.CheckBox
    Public WithEvents TxtCustID As System.Windows.Forms.TextBox
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents TxtAddress2 As System.Windows.Forms.ComboBox
    Public WithEvents TxtAddress3 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents Label39 As System.Windows.Forms.Label
    Public WithEvents CboStateT As System.Windows.Forms.ComboBox
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents CboSalutationT As System.Windows.Forms.ComboBox
    Public WithEvents CboCityT As System.Windows.Forms.ComboBox
    Public WithEvents CboAreaT As System.Windows.Forms.ComboBox
    Public WithEvents TxtDoorNoT As System.Windows.Forms.TextBox
    Public WithEvents TxtNameT As System.Windows.Forms.TextBox
    Public WithEvents TxtSoT As System.Windows.Forms.TextBox
    Public WithEvents TxtPincodeT As System.Windows.Forms.TextBox
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
End Class
