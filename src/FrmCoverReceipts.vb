' Declares the designer half of the receipts form: the control fields the designer wires up, the
' disposal override that releases its component container, and class-level variables that keep
' form state between event handlers. Controls are Friend WithEvents, so handlers elsewhere in the
' partial class can bind to them with Handles clauses. The remaining fields are plain Dim
' declarations, so they are Private and start at zero, False or Nothing until assigned.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Microsoft.SqlServer.Management.Smo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Form disposal run even if disposing the component
        ' container throws.
        Try
            ' disposing is False when called from the finalizer, where managed objects must not be
            ' touched, and components stays Nothing if the designer created no components that
            ' need it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Reassigning any WithEvents field detaches its Handles-bound handlers from the old control
    ''' and attaches them to the new one.
    ''' </summary>
    Friend WithEvents DataAll As System.Windows.Forms.DataGridView
    Friend WithEvents CboCashCounter As System.Windows.Forms.ComboBox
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
    ''' Each PrintDocument raises its own PrintPage event, so the two can be handled by separate
    ''' routines.
    ''' </summary>
    Friend WithEvents SKPrint As System.Drawing.Printing.PrintDocument
    Friend WithEvents SKPrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents SKPrint1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents SKSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ChkTamil As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Class-level Dim fields last for the life of the form instance, so a value set in one handler
    ''' is still there in later ones.
    ''' </summary>
    Dim ERefNo, ERecIssNo As Double
    Dim ReturnCash1, RecdCash, SRDiscount As Double
    Dim EYearControl As String
    Dim ERDate, EBillNo As String
    Dim PrnCompID1, PrnStrStr, PrnStrStr1 As String
    Dim StrAgainstCode As Double
    Dim StrProjectCode As Integer
    Private RecTotal As Double
    Dim R As Integer
    Dim SkChk As Boolean
    Dim SMSSendYN As Boolean
    Dim DefaultWt, SMSCusCode As Double
    Dim StrColumn As String
    Dim MobileNo As String
    Dim SMSCusName As String
    Dim CustEmailID As String
    Dim CustomerName As String
    Dim StrInsert As String
    ''' <summary>
    ''' Both transaction fields start as Nothing, so code must begin a transaction on a connection
    ''' before using either one.
    ''' </summary>
    Dim TRANS As SqlClient.SqlTransaction
    Dim MAINS As SqlClient.SqlTransaction
    Dim EntMode As Integer
    Dim EReceiptNo As Long
    Dim EYearNo As String
    ''' <summary>
    ''' This is an ordinary Boolean field of the form and starts as False.
    ''' </summary>
    Dim ViewState As Boolean
    Dim CollectionTable As String
    Dim SalesTable As String
End Class
