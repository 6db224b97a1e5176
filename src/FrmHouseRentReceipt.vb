' Declares the state of a partial form class, with nothing that acts on it yet. The fields are a
' SQL connection, two transaction slots, a data adapter, command builder and table, and numeric,
' text and flag values. The only code is a constructor that calls InitializeComponent.
Imports System.Data.SqlClient
Partial Public Class FrmHouseRentReceipt
    Private StrRno As Long
    Private StrCusCode As Double
    Private EntMode As Integer
    ''' <summary>
    ''' This connection is created without a connection string, so one must be assigned before it is
    ''' opened.
    ''' </summary>
    Dim HouseCon As New SqlConnection
    Private ROUNDOFFCODE As Double
    Private RecTotal As Double
    Private CashCode As Double
    Private EIntLineSet As Integer
    Private ViewShowTF As Boolean
    Private IntLineSet As Integer
    Private Ecuscode As Double
    Private CusCode As Double
    Dim R As Integer = 0
    Private SkChk As Boolean
    Private StrColumn As String
    Private HType As String = ""
    Private StrInsert As String
    Private HouseStr As String
    ''' <summary>
    ''' Both transaction fields stay Nothing until code begins a transaction on an open connection.
    ''' </summary>
    Private TRANS As SqlTransaction
    Private MAINS As SqlTransaction
    Private YearNo As String

    ''' <summary>
    ''' The command builder is created unattached, so it generates no commands for the adapter until
    ''' its DataAdapter is set.
    ''' </summary>
    Dim cmd1 As New SqlCommandBuilder
    Dim ada1 As New SqlDataAdapter
    Dim rsc As New DataTable
    Private StrProjectCode As Integer
    Private MetalCode As String
    Private HoCon As Boolean
    Private ERefNo As Double
    Private ERecIssNo As Double
    Private ReturnCash1 As Double
    Private RecdCash As Double
    Private SRDiscount As Double
    Private EYearControl As String
    Private ERDate As String
    Private EBillNo As String
    Private PrnCompID1 As String
    Private PrnStrStr As String
    Private PrnStrStr1 As String
    Private StrAgainstCode As Double
    '----------SMS Code Start---------

    Private SMSSendYN As Boolean
    Private DefaultWt As Double
    Private SMSCusCode As Double
    Private MobileNo As String
    Private SMSCusName As String
    Private EReceiptNo As Long
    Private EYearNo As String
    Private ViewState As Boolean
    Private CollectionTable As String
    Private SalesTable As String
    '----------SMS Code End---------

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
