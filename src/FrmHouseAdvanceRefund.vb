' Declares a Windows Forms dialog with text boxes, combo boxes, a date picker and a list view, and
' form-level state for SQL Server access: a connection, two transaction slots, a data adapter with
' a command builder, and a table. The constructor lays out the designer controls, and Dispose
' releases the designer's component container before the base form cleans up.
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmHouseAdvanceRefund
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose still runs if releasing the components
        ' throws.
        Try
            ' Managed components are released only on explicit disposal. The container stays
            ' Nothing when no designer component needed it, so the check avoids a null call.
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
    ''' WithEvents lets Handles clauses attach event handlers to these controls.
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
    ''' The connection is created without a connection string, so one must be assigned before it is
    ''' opened.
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
    ''' Both transaction fields stay Nothing until a transaction is assigned to them.
    ''' </summary>
    Dim TRANS As SqlTransaction
    Dim MAINS As SqlTransaction

    Dim YearNo As String
    ''' <summary>
    ''' The command builder generates insert, update and delete commands only after it is linked to
    ''' an adapter through its DataAdapter property.
    ''' </summary>
    Dim cmd1 As New SqlCommandBuilder
    Dim ada1 As New SqlDataAdapter
    Dim rsc As New DataTable
    Dim StrProjectCode As Integer
    Dim MetalCode As String

    Dim HoCon As Boolean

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

    Dim SMSSendYN As Boolean

    Dim DefaultWt As Double
    Dim SMSCusCode As Double
    Dim MobileNo As String
    Dim SMSCusName As String
    Dim EReceiptNo As Long
    Dim EYearNo As String
    Dim ViewState As Boolean

    Dim CollectionTable As String
    Dim SalesTable As String

    ''' <summary>
    ''' InitializeComponent has to run first, because every control field is Nothing until it is
    ''' called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
