' Declares the designer half of a Windows Forms screen: a ComponentModel container, the grid,
' list, date, combo-box, button and picture controls, and form-level state fields for SQL Server
' and OLE DB data access. The Dispose override releases the designer container before handing off
' to the base form. No field here is given a value, so each one starts at its type default (False,
' 0 or Nothing) until code elsewhere in the partial class sets it.
Imports System
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSubscriptionAudit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if releasing the container throws, so the
        ' form's own resources are still freed.
        Try
            ' disposing is False when Dispose runs from the finalizer, so managed components are
            ' touched only on an explicit Dispose; components stays Nothing if the designer never
            ' created it.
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
    ''' ComponentOne FlexGrid control, separate from the two DataGridView controls declared below.
    ''' </summary>
    Friend WithEvents Msf As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataBal As System.Windows.Forms.DataGridView
    Friend WithEvents DataAll As System.Windows.Forms.DataGridView
    Friend WithEvents LstName As System.Windows.Forms.ListView
    Friend WithEvents LblTrans As System.Windows.Forms.Label
    Friend WithEvents DtpTranDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdView As System.Windows.Forms.Button
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdMain As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CboCashCounter As System.Windows.Forms.ComboBox
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CboBranch As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CboYear As System.Windows.Forms.ComboBox
    Friend WithEvents TxtNo As System.Windows.Forms.TextBox
    Friend WithEvents PhotoPicture As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DtpToDate As System.Windows.Forms.DateTimePicker

    Private RestrictAmountTF As Boolean
    Private StartForm As Boolean
    Private OTPPass As Boolean
    Private VisibleYN As Boolean
    Dim FixedAmount As String
    Private Messages As String
    Private PrnMaturityDates As String

    Dim CellData As Boolean

    Private JoinDate As Date
    Private savCode As Double
    Private SKTime As Double
    Private SavCGSTRecCode As Double
    Private SavCGSTPayCode As Double
    Private SavGSTPercentage As Double
    Private SavSGSTRecCode As Double
    Private SavSGSTPayCode As Double
    Private SavIGSTRecCode As Double
    Private SavIGSTPayCode As Double
    Private SMSSendYN As Boolean
    Private CustEmailID As String
    Private ManualReceiptNo As Boolean
    Private SmsDatabase As String
    Private SmsTable As String
    Private SmsMobileNo As String
    Private SmsInsertDate As String
    Private SmsCuscode As String
    Private SmsMessages As String
    Private SmsSend As String
    Private SmsPortNoS As String
    Private SmsInsertTime As String
    Private STRUPDATE As String
    Private savPath As String
    Private agcode As Double
    Private PrnCumAmounts As Double
    Private AgName As String
    Private ModePay As String
    Private HandChequeNo As String
    Private HandChequeDate As String
    Private startodd As Boolean
    Private CashCode As Double
    Private R As Integer
    Private CurPrint As Integer
    Private Currow As Integer
    Private cuspurity As Double
    Private EntMode As Integer
    Private SkChk As Boolean
    Dim DefaultWt As Double
    Dim StrColumn As String
    Dim MobileNo As String
    Dim CustomerName As String
    Dim StrInsert As String
    ''' <summary>
    ''' A SqlTransaction stays bound to the connection that began it, so TRANS and MAINS must each
    ''' be committed or rolled back before that connection closes.
    ''' </summary>
    Private TRANS As System.Data.SqlClient.SqlTransaction
    Private MAINS As System.Data.SqlClient.SqlTransaction
    Private StrTotWt As Double
    Private HomePassBook As Boolean
    ''' <summary>
    ''' g is Public and Short, so code outside this form can read or set it, within -32768 to 32767;
    ''' CUSNO below has the same range but is Private.
    ''' </summary>
    Public g As Short
    Private CUSNO As Short

    Dim SkCon As String
    Dim PStrInsert As String
    Dim PStrColumn As String
    Dim edno As Double
    Dim cuscode As Double
    Dim Ecuscode As Double
    Dim tcuscode As Double
    Dim StrPass As Boolean
    Dim SchemeYear As String
    Dim SchemeWC As String
    Dim SchemeMetal As String
    Dim cond As Integer
    Dim Printformats As Integer
    Private b As String


    ''' <summary>
    ''' Con, Ada1, cmd1, Dt1 and Row are Public, so callers outside this form can reach the OLE DB
    ''' connection, adapter and table. An OleDbCommandBuilder derives insert, update and delete
    ''' commands from its adapter's select command, and needs a primary key or unique column in that
    ''' result to do so.
    ''' </summary>
    Public Con As System.Data.OleDb.OleDbConnection
    Public Ada1 As System.Data.OleDb.OleDbDataAdapter
    Public cmd1 As System.Data.OleDb.OleDbCommandBuilder
    Public Dt1 As DataTable
    Public Row As DataRow


    ''' <summary>
    ''' Shared, so one R1 value is common to every open instance of this form, unlike the instance
    ''' field R.
    ''' </summary>
    Private Shared R1 As Integer

    ''' <summary>
    ''' While RsCus is open, its SqlConnection is busy; without MARS, another command on that
    ''' connection fails until the reader is closed.
    ''' </summary>
    Private RsCus As SqlDataReader
End Class
