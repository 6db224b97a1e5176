' Declares the controls and form-level state of a Windows Forms form built from combo boxes, text
' boxes, check boxes, labels, data grids, two C1FlexGrid grids, a timer, file and print dialogs
' and print documents. Apart from the Dispose override, the code is declarations. The imports
' bring the SQL Server, OLE DB and Crystal Reports engine namespaces into scope. The fields give
' event handlers shared values that last as long as the form instance.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls through Handles clauses, and the
    ''' binding follows the field whenever a new control is assigned to it.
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
    ''' Two C1FlexGrid grids, this one and MsfView, sit beside the standard DataGridView controls,
    ''' so grid code must use the C1 API for them.
    ''' </summary>
    Friend WithEvents C1FlexGrid2 As C1.Win.C1FlexGrid.C1FlexGrid
    ''' <summary>
    ''' Any Tick handler on this timer runs on the UI thread, so it can touch the form's controls
    ''' directly.
    ''' </summary>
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
    ''' There are two separate PrintDocument objects, so each can have its own PrintPage handler.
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
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ChkEntryWise As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTamil As System.Windows.Forms.CheckBox
    Friend WithEvents ChkWoAudit As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Class-level Dim fields are private to the form and keep their values between event handler
    ''' calls until the form is discarded.
    ''' </summary>
    Dim ERefNo As Double, ERecIssNo As Double, ReturnCash1 As Double, RecdCash As Double
    Dim SRDiscount As Double
    Dim EYearControl As String, ERDate As String, EBillNo As String, PrnCompID1 As String, PrnStrStr As String, PrnStrStr1 As String
    Dim StrAgainstCode As Double
    Dim StrProjectCode As Integer
    Dim RecTotal As Double, R As Integer
    Dim SkChk As Boolean
    Dim SMSSendYN As Boolean
    Dim DefaultWt As Double
    Dim SMSCusCode As Double
    Dim StrColumn As String
    Dim MobileNo As String, SMSCusName As String
    Dim CustEmailID As String
    Dim CustomerName As String
    Dim StrInsert As String
    ''' <summary>
    ''' The two transaction fields are held at form level, so a transaction opened in one method
    ''' stays reachable from another until it is committed or rolled back.
    ''' </summary>
    Dim TRANS As SqlTransaction
    Dim MAINS As SqlTransaction
    Dim EntMode As Integer
    Dim EReceiptNo As Long
    Dim EYearNo As String
    Dim ViewState As Boolean
    Dim HoCon As Boolean
    Dim CollectionTable As String
    Dim SalesTable As String

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's cleanup run even if disposing the component container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose call, where disposing is True,
            ' and only when the designer created one, because components stays Nothing otherwise.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form call releases the window handle and the child controls after the
            ' form's own components.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
