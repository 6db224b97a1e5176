' Holds part of a customer gift-voucher issue form: the controls it declares as WithEvents fields
' and two form-level handlers. Each time the form is activated, it is resized to a fixed 1250 by
' 650 and set to preview keystrokes. When it closes, it shows Picture1 on MainForm again and calls
' MainForm.ViewSet.
Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that methods of this class can attach to the control's events through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TxtOthers As System.Windows.Forms.TextBox
    Friend WithEvents CboOthers As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TxtTDS As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TxtDiscount As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CHKCUSTOMER As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtBal As System.Windows.Forms.TextBox
    Friend WithEvents TxtDr As System.Windows.Forms.TextBox
    Friend WithEvents DataProduct As System.Windows.Forms.DataGridView
    Friend WithEvents LblHelp As System.Windows.Forms.Label
    ''' <summary>
    ''' C1FlexGrid comes from the ComponentOne grid library, unlike the standard DataGridView fields
    ''' declared alongside it.
    ''' </summary>
    Friend WithEvents C1FlexGrid2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents SkTimer As System.Windows.Forms.Timer
    Friend WithEvents DataSearch As System.Windows.Forms.DataGridView
    Friend WithEvents LblTrans As System.Windows.Forms.Label
    Friend WithEvents TxtSubNo As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TxtCellNo As System.Windows.Forms.TextBox
    Friend WithEvents ChkManualBillNo As System.Windows.Forms.CheckBox
    Friend WithEvents SKOpenFileDialog As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' SKPrint and SKPrint1 are two independent PrintDocument objects, each raising its own print
    ''' events.
    ''' </summary>
    Friend WithEvents SKPrint As System.Drawing.Printing.PrintDocument
    Friend WithEvents SKPrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents SKPrint1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents SKSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TxtVoucherTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TxtQty As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TxtEndNo As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TxtStartNo As System.Windows.Forms.TextBox
    Friend WithEvents TxtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents MsfView As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ChkDateWise As System.Windows.Forms.CheckBox
    Friend WithEvents ChkEntryWise As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTamil As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Activated fires every time the form regains focus, so any size the user chose is reset
    ''' whenever the form is reactivated. KeyPreview lets the form's key handlers see keystrokes
    ''' before the focused control does.
    ''' </summary>
    Private Sub FrmGiftVoucherIssueS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250 : Me.Height = 650 : Me.KeyPreview = True
    End Sub
    ''' <summary>
    ''' Runs once the form has closed. Picture1 is made visible before ViewSet is called, so ViewSet
    ''' runs with Picture1 already shown.
    ''' </summary>
    Private Sub FrmGiftVoucherIssueToCustomer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        MainForm.ViewSet()
    End Sub
End Class
