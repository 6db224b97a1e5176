' Holds the form's construction, disposal, control fields and the state shared by its code. The
' constructor runs InitializeComponent. Dispose releases the component container before the base
' form's own cleanup. Module-level fields keep one SqlConnection, two SqlTransaction slots, a
' reusable adapter, command builder and DataTable, plus totals, codes, print text and SMS details
' for the life of the form.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Threading


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmHouseRoomTransfer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent runs before the constructor returns, so the form's setup is finished
    ''' before any caller can use it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Managed components are released only on an explicit Dispose. When disposing is
            ' False, they are left alone, and the check also covers a form that never created a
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
    ''' WithEvents lets methods attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents TxtFont1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtFont2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtFont3 As System.Windows.Forms.TextBox
    Friend WithEvents CboBank As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents DtpChqdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents TxtChqNo As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TxtDiscount As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TxtTotal As System.Windows.Forms.TextBox
    Friend WithEvents TxtShopNoTransfer As System.Windows.Forms.TextBox
    Friend WithEvents TxtDoorNoTransfer As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CboStreetTransfer As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TxtIDProof As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label

    Dim StrRno As Long
    Dim StrCusCode As Double
    ''' <summary>
    ''' HouseCon is created once for each form instance and is shared by all of the form's code.
    ''' </summary>
    Dim EntMode As Integer, HouseCon As New SqlConnection, ROUNDOFFCODE As Double
    Dim RecTotal As Double, CashCode As Double
    Dim EIntLineSet As Integer
  
    Dim ViewShowTF As Boolean
    Dim IntLineSet As Integer
    Dim Ecuscode As Double, CusCode As Double
    ''' <summary>
    ''' HType and HTypeTransfer start as empty strings, so they are never Nothing before first
    ''' assignment.
    ''' </summary>
    Dim R As Integer = 0, SkChk As Boolean, StrColumn As String, HType As String = "", HTypeTransfer As String = ""
    Dim StrInsert As String
    ''' <summary>
    ''' An SqlTransaction can only be used with the connection that began it.
    ''' </summary>
    Dim TRANS As SqlTransaction
    Dim MAINS As SqlTransaction
    Dim YearNo As String
    ''' <summary>
    ''' The builder, adapter and table are created once and reused for the life of the form.
    ''' </summary>
    Dim cmd1 As New SqlCommandBuilder()
    Dim ada1 As New SqlDataAdapter
    Dim rsc As New DataTable
    Dim StrProjectCode As Integer
    Dim MetalCode As String
    Dim ERefNo As Double, ERecIssNo As Double, ReturnCash1 As Double
    Dim RecdCash As Double
    Dim SRDiscount As Double
    Dim EYearControl As String, ERDate As String, EBillNo As String

    Dim PrnCompID1 As String, PrnStrStr As String
    Dim PrnStrStr1 As String
    Dim StrAgainstCode As Double

    Dim SMSSendYN As Boolean, DefaultWt As Double, SMSCusCode As Double, MobileNo As String, SMSCusName As String

    Dim EReceiptNo As Long, EYearNo As String
    Dim ViewState As Boolean
    Dim CollectionTable As String, SalesTable As String


End Class
