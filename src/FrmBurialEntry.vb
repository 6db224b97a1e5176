' Declares the controls and the form-level state of a Windows Forms data-entry form, and releases
' its component container when the form is disposed. The controls are Friend WithEvents fields, so
' event handlers elsewhere in the class can attach to them through Handles clauses. The Dim fields
' after them are private to the class and shared by every method in all its parts. Numbers start
' at zero, strings at Nothing and flags at False until other code sets them.
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are freed only on an explicit Dispose (disposing is True), not from the
            ' finalizer. The Nothing check covers a form with no non-visual components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, the base form still releases its window handle and child controls
            ' if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents DataSearch As System.Windows.Forms.DataGridView
    Friend WithEvents TxtReceiptNo As System.Windows.Forms.TextBox
    Friend WithEvents SKSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SKOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TxtFamilyName As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SKPrint1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents SKPrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents SKPrint As System.Drawing.Printing.PrintDocument
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TxtPictPath As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents CboVettiyan As System.Windows.Forms.ComboBox
    Friend WithEvents TxtCertificateNo As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents DtpRecDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TxtRecNo As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TxtRecAmount As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TxtConAmount As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TxtConNo As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents DtpConDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label34 As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite the Txt prefix this is a ComboBox, so its value is read through Text or the selected
    ''' item.
    ''' </summary>
    Friend WithEvents TxtVettiyanLicenseNo As System.Windows.Forms.ComboBox

    Dim hCap As Integer

    Dim ERefNo As Double
    Dim ERecIssNo As Double
    Dim ReturnCash1 As Double, RecdCash As Double, SRDiscount As Double
    Dim EYearControl As String
    Dim ERDate As String
    Dim EBillNo As String
    Dim PrnCompID1 As String, PrnStrStr As String, PrnStrStr1 As String
    Dim StrAgainstCode As Double, StrProjectCode As Integer
    Dim RecTotal As Double, R As Integer
    Dim SkChk As Boolean, SMSSendYN As Boolean
    Dim DefaultWt As Double, SMSCusCode As Double
    Dim StrColumn As String, MobileNo As String, SMSCusName As String, CustEmailID As String
    Dim CustomerName As String, StrInsert As String

    ''' <summary>
    ''' Both transactions are Nothing until code calls BeginTransaction on an open connection. Any
    ''' method that commits or rolls one back relies on an earlier step having assigned it.
    ''' </summary>
    Dim TRANS As SqlClient.SqlTransaction
    Dim MAINS As SqlClient.SqlTransaction
    Dim EntMode As Integer
    Dim EReceiptNo As Long, EYearNo As String, ViewState As Boolean
    Dim CollectionTable As String, SalesTable As String
End Class
