' Declares the form's controls and its class-level state, and frees the component container when
' the form is disposed. Controls sit in WithEvents fields so that handlers declared with Handles
' clauses anywhere in the class can attach to their events. The remaining fields keep values that
' live across method calls for the form's lifetime, including two SQL transactions, a data reader
' and several codes and amounts held as Double. The only order the code sets is in disposal, where
' the container is released before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even when disposing the container
        ' throws, so the window and its child controls are still released.
        Try
            ' The container is touched only on an explicit Dispose; when disposing is False the
            ' call comes from finalization, where other managed objects may already be collected,
            ' and the Nothing check skips the step if no container was ever assigned.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Msf As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataBal As System.Windows.Forms.DataGridView
    Friend WithEvents DataAll As System.Windows.Forms.DataGridView
    Friend WithEvents LstName As System.Windows.Forms.ListView
    Friend WithEvents LblTrans As System.Windows.Forms.Label
    Friend WithEvents DtpTranDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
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
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DataGrid As DataGridView
    Friend WithEvents SKOpenFileDialog As OpenFileDialog
    Friend WithEvents ChkTamil As CheckBox

    ''' <summary>
    ''' Dim at class level declares Private fields, so these values are visible only inside this
    ''' class, apart from the members marked Public.
    ''' </summary>
    Dim RestrictAmountTF As Boolean
    Dim StartForm As Boolean
    Dim OTPPass As Boolean
    Dim SUBSCRIPTIONUPDATEDAYBOOK As Boolean
    Dim FixedAmount As String
    Dim Messages As String
    Dim PrnMaturityDates As String
    Dim CellData As Boolean
    Dim JoinDate As DateTime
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
    Dim SMSCusName As String
    Dim ManualReceiptNo As Boolean
    Dim SmsDatabase As String
    Dim SmsTable As String
    Dim SmsMobileNo As String
    Dim SmsInsertDate As String
    Dim SmsCuscode As String
    Dim SmsMessages As String
    Dim SmsSend As String
    Dim SmsPortNoS As String
    Dim SmsInsertTime As String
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
    Dim MobileNo As String
    Dim CustomerName As String
    Dim StrInsert As String
    Dim TRANS As SqlClient.SqlTransaction
    Dim MAINS As SqlClient.SqlTransaction
    Dim StrTotWt As Double
    Dim HomePassBook As Boolean
    Public g As Short
    Dim CUSNO As Short
    Dim SkCon As String
    Dim PStrInsert As String
    Dim PStrColumn As String
    ''' <summary>
    ''' In Visual Basic .NET the As Double clause applies to every name in the list, so all four
    ''' fields are Double, not only the last one.
    ''' </summary>
    Dim edno, cuscode, Ecuscode, tcuscode As Double
    Dim StrPass As Boolean
    Dim SchemeYear As String
    Dim SchemeWC As String
    Dim SchemeMetal As String
    Dim cond As Integer
    Dim Printformats As Integer
    Dim b As String
    Public Row As DataRow
    ''' <summary>
    ''' Shared gives R1 a single value common to every instance of this form, so a second open copy
    ''' of the form reads and changes the same value rather than its own.
    ''' </summary>
    Shared R1 As Integer
    Dim RsCus As SqlClient.SqlDataReader
    Dim EBillNo As String
    Dim ERDate As String
    Dim EYearNo As String
    Dim ECashCounterCode As String
    Dim ENodeID As String
    Dim EBranch As Integer
    Dim ERefNo As Double
    Dim EReceiptNo As Long

End Class
