' Declares the designer-managed half of a Windows Forms form. It holds the form's control
' references and the form-level fields that the rest of the partial class shares between its
' methods. Dispose releases the designer's component container before the base form cleans itself
' up.
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class dispose even if disposing the container throws.
        Try
            ' Components are released only on an explicit Dispose call (disposing is True), not
            ' during finalization. The check also skips the call when the designer created no
            ' container.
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
    ''' WithEvents lets methods with Handles clauses in other parts of this class receive these
    ''' controls' events. Friend exposes the controls to other code in the same assembly.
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
    ''' <summary>
    ''' The dialogs and print documents are components rather than visible controls. WithEvents lets
    ''' PrintPage and similar handlers attach to the two PrintDocument instances.
    ''' </summary>
    Friend WithEvents SKOpenFileDialog As System.Windows.Forms.OpenFileDialog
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

    ''' <summary>
    ''' Class-level Dim fields are Private. They start at 0, Nothing or False until a method assigns
    ''' them, so code that reads them first must not rely on a set value.
    ''' </summary>
    Dim ERefNo As Double
    Dim ERecIssNo As Double
    Dim ReturnCash1 As Double
    Dim RecdCash As Double
    Dim SRDiscount As Double
    Dim EYearControl As String
    ''' <summary>
    ''' In one VB.NET declaration a single As clause applies to every name listed, so ERDate and
    ''' EBillNo are both String.
    ''' </summary>
    Dim ERDate, EBillNo As String
    Dim PrnCompID1 As String, PrnStrStr As String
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
    ''' These transaction fields are Nothing until assigned. Because they live on the form, any
    ''' method can commit or roll back a transaction that another method began.
    ''' </summary>
    Dim TRANS As SqlTransaction
    Dim MAINS As SqlTransaction
    Dim EntMode As Integer
    Dim EReceiptNo As Long
    Dim EYearNo As String

    Dim ViewState As Boolean
    Dim HoCon As Boolean
    ''' <summary>
    ''' As with the declaration above, the shared As clause makes CollectionTable and SalesTable
    ''' both String.
    ''' </summary>
    Dim CollectionTable, SalesTable As String
End Class
