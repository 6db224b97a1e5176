' Holds the designer-side half of a receipt-entry form. It declares the form's controls as
' WithEvents fields and keeps form-level state that the class's members share, including a SQL
' connection, two transaction slots, an adapter with its table, and many codes and totals.
' Construction runs InitializeComponent first. Disposal releases the component container before
' the base form is torn down.
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmHouseAdvanceReceipt
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if releasing the component list
        ' throws.
        Try
            ' Components are released only on an explicit Dispose call, not during finalization,
            ' and only if the container was created.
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
    ''' WithEvents lets this class bind to these controls' events with Handles clauses.
    ''' </summary>
    Friend WithEvents TxtFont1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtFont2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtFont3 As System.Windows.Forms.TextBox
    Friend WithEvents CboBank As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CboColl As System.Windows.Forms.ComboBox
    Friend WithEvents DtpChqdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents TxtChqNo As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TxtDiscount As System.Windows.Forms.TextBox
    Friend WithEvents TxtOthers As System.Windows.Forms.TextBox
    Friend WithEvents TxtTDS As System.Windows.Forms.TextBox
    Friend WithEvents TxtBal As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CboBranch As System.Windows.Forms.ComboBox
    Friend WithEvents CboCashCounter As System.Windows.Forms.ComboBox
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents TxtTotal As System.Windows.Forms.TextBox
    Friend WithEvents LstAdd As System.Windows.Forms.ListView
    Friend WithEvents CboAC As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label

    Dim StrRno As Long
    Dim StrCusCode As Double
    Dim EntMode As Integer
    ''' <summary>
    ''' The connection object is created with each form instance but is not opened here.
    ''' </summary>
    Dim HouseCon As New SqlConnection
    Dim ROUNDOFFCODE As Double
    Dim RecTotal As Double
    Dim CashCode As Double
    Dim EIntLineSet As Integer
    Dim ViewShowTF As Boolean
    Dim IntLineSet As Integer
    Dim Ecuscode As Double
    Dim CusCode As Double
    Dim R As Integer = 0
    Dim SkChk As Boolean
    Dim StrColumn As String
    Dim HType As String = ""
    Dim StrInsert As String
    Dim HouseStr As String
    ''' <summary>
    ''' One Dim declares both names as SqlTransaction, and each stays Nothing until a transaction is
    ''' assigned to it.
    ''' </summary>
    Dim TRANS, MAINS As SqlTransaction
    Dim YearNo As String
    ''' <summary>
    ''' These ADO.NET objects are created once per form and live as long as it does.
    ''' </summary>
    Dim cmd1 As New SqlCommandBuilder
    Dim ada1 As New SqlDataAdapter
    Dim rsc As New DataTable
    Dim StrProjectCode As Integer
    Dim MetalCode As String
    Dim HoCon As Boolean
    ''' <summary>
    ''' One Dim declares all three names as Double.
    ''' </summary>
    Dim ERefNo, ERecIssNo, ReturnCash1 As Double
    Dim RecdCash, SRDiscount As Double
    Dim EYearControl As String
    Dim ERDate As String
    Dim EBillNo As String
    Dim PrnCompID1, PrnStrStr, PrnStrStr1 As String
    Dim StrAgainstCode As Double
    Dim SMSSendYN As Boolean
    Dim DefaultWt As Double
    Dim SMSCusCode As Double
    Dim MobileNo As String
    Dim SMSCusName As String
    Dim EReceiptNo As Long
    Dim EYearNo As String
    Dim ViewState As Boolean
    Dim CollectionTable, SalesTable As String

    ''' <summary>
    ''' InitializeComponent has to run first so the controls declared above exist before any other
    ''' code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
