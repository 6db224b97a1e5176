' Declares the form-level state of this partial form class, including numeric, string and flag
' fields and two SqlTransaction references, and overrides Dispose to release the designer's
' component container before the base form is disposed.
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim ERefNo As Double
    Dim ERecIssNo As Double
    Dim ReturnCash1 As Double, RecdCash As Double  ''MOVEMENT IN CASH COUNTER
    Dim SRDiscount As Double
    Dim EYearControl As String, ERDate As String, EBillNo As String
    Dim PrnCompID1 As String
    Dim PrnStrStr As String, PrnStrStr1 As String

    '''ADDED FOR USERS' AGAINST CODE GENERATION
    Dim StrAgainstCode As Double
    '''
    Dim StrProjectCode As Integer
    Dim RecTotal As Double
    Dim R As Integer

    Private SkChk As Boolean
    Private SMSSendYN As Boolean
    Private DefaultWt As Double
    Private SMSCusCode As Double
    Dim StrColumn As String
    Dim MobileNo As String
    Dim SMSCusName As String
    Dim CustEmailID As String
    Private CustomerName As String

    Private StrInsert As String
    ''' <summary>
    ''' As form fields, these transaction references persist between method calls on the same form
    ''' instance.
    ''' </summary>
    Dim TRANS As SqlTransaction
    Dim MAINS As SqlTransaction
    Dim EntMode As Integer
    Dim EReceiptNo As Long
    Dim EYearNo As String
    Private ViewState As Boolean
    Private HoCon As Boolean
    Private CollectionTable As String
    Private SalesTable As String

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally ensures MyBase.Dispose still runs if disposing the components throws.
        Try
            ' Components are released only when disposing is True, not on the finalizer path, and
            ' only if a container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
