' Declares the controls and form-level state of a Windows Forms screen and the override that
' releases its components when the form is disposed. The controls include combo boxes, text boxes,
' check boxes, data grids, two print documents, file and print dialogs and a timer. The plain Dim
' fields below hold values such as numbers, dates, customer details and SQL transactions, which
' persist between event handlers for the form's lifetime.
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose call, not during finalization,
            ' and the check skips it when the designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposes its own resources, including its window handle, after the
            ' container has been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers be attached to these fields with Handles clauses, and
    ''' assigning a new control to a field moves those handlers to it.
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
    ''' Each of the two PrintDocument fields raises its own print events, so the two can produce
    ''' separate printouts.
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
    ''' These fields are not WithEvents and not controls, so they hold working values shared by the
    ''' form's methods between calls.
    ''' </summary>
    Dim ERefNo As Double
    Dim ERecIssNo As Double
    Dim ReturnCash1 As Double
    Dim RecdCash As Double
    Dim SRDiscount As Double
    Dim EYearControl As String
    Dim ERDate As String
    Dim EBillNo As String
    Dim PrnCompID1 As String
    Dim PrnStrStr As String
    Dim PrnStrStr1 As String
    Dim StrAgainstCode As Double
    Dim StrProjectCode As Integer
    Dim RecTotal As Double
    Dim R As Integer
    Dim SkChk As Boolean
    Dim SMSSendYN As Boolean
    Dim DefaultWt As Double
    Dim SMSCusCode As Double
    Dim StrColumn As String
    Dim MobileNo As String
    Dim SMSCusName As String
    Dim CustEmailID As String
    Dim CustomerName As String
    Dim StrInsert As String
    ''' <summary>
    ''' The transactions are held at form level, so one begun in one method can be used by other
    ''' methods until it is committed or rolled back.
    ''' </summary>
    Dim TRANS As SqlClient.SqlTransaction
    Dim MAINS As SqlClient.SqlTransaction
    Dim EntMode As Integer
    Dim EReceiptNo As Long
    Dim EYearNo As String
    Dim ViewState As Boolean
    Dim HoCon As Boolean
    Dim CollectionTable As String
    Dim SalesTable As String
End Class
