' Windows Forms designer partial class for a subscription status report form. Its Dispose override
' releases the designer's component container and then always hands off to the base form. It
' declares a ListView and a set of per-form fields: flags, SQL readers and transactions, SMS and
' GST values, and print settings. Nothing in this part reads or writes those fields.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System.Data
Imports C1.Win.C1FlexGrid


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSubscriptionStatusReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure MyBase.Dispose runs even if releasing the components
        ' throws, so the form's own handle is still freed.
        Try
            ' Components are released only when disposing is True, which means Dispose was called
            ' explicitly. When the finalizer calls it, disposing is False and other managed
            ' objects must not be touched. The container stays Nothing if the designer never added
            ' a component.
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
    ''' WithEvents lets methods attach to this ListView's events through Handles clauses.
    ''' </summary>
    Friend WithEvents LstType As System.Windows.Forms.ListView

    ''' <summary>
    ''' Fields declared with Dim at class level are Private to each form instance and start as
    ''' False, 0 or Nothing until assigned.
    ''' </summary>
    Dim RestrictAmountTF As Boolean
    Dim StartForm As Boolean
    Dim OTPPass As Boolean
    Dim VisibleYN As Boolean
    Dim PhotoPrint As Boolean
    Dim RS As SqlDataReader
    '************ SMS CONNECTION START *************
    Dim FixedAmount, Messages, PrnMaturityDates As String
    Dim CellData As Boolean
    Dim JoinDate As Date
    Dim savCode As Double
    Dim SKTime As Double
    Dim SavCGSTRecCode As Double
    Dim SavCGSTPayCode As Double
    Dim SavGSTPercentage As Double
    Dim SavSGSTRecCode As Double
    Dim SavSGSTPayCode As Double
    Dim SavIGSTRecCode As Double
    Dim SavIGSTPayCode As Double
    Dim SMSSendYN As Boolean
    Dim CustEmailID As String
    'send Mail
    Dim ManualReceiptNo As Boolean
    '************** SMS PORT PROCED START *****************************
    Dim SmsDatabase As String
    Dim SmsTable As String
    Dim SmsMobileNo As String
    Dim SmsInsertDate As String
    Dim SmsCuscode As String
    Dim SmsMessages As String
    Dim SmsSend As String
    Dim SmsPortNoS As String
    Dim SmsInsertTime As String
    '************ SMS CONNECTION END *************
    Dim STRUPDATE As String
    Dim savPath As String
    Dim agcode As Double
    Dim PrnCumAmounts As Double
    Dim AgName As String
    Dim ModePay As String
    Dim HandChequeNo As String
    Dim HandChequeDate As String
    Dim startodd As Boolean
    Dim CashCode As Double
    Dim R As Integer
    Dim CurPrint As Integer
    Dim Currow As Integer
    Dim EntMode As Integer
    Dim SkChk As Boolean
    Dim DefaultWt As Double
    Dim StrColumn As String
    Dim MobileNo, CustomerName As String
    Dim StrInsert As String
    ''' <summary>
    ''' A SqlTransaction held in a field keeps its connection enlisted until Commit or Rollback is
    ''' called.
    ''' </summary>
    Dim TRANS As SqlTransaction
    Dim MAINS As SqlTransaction
    Dim StrTotWt As Double
    Dim HomePassBook As Boolean
    Public g As Short
    Dim CUSNO As Short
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
    Dim b As String

    Public Row As DataRow
    Shared R1 As Integer
    Dim RsCus As SqlDataReader
End Class
