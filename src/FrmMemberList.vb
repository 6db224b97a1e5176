' Declares the controls and form-level fields for a Windows form built from date pickers, combo
' boxes, radio-button groups, list views, check boxes, a C1FlexGrid, a C1BarCode and print and
' file dialogs. Only declarations and disposal live here. Every control is held in a WithEvents
' field, so handlers can bind to it with Handles clauses. The plain fields at the end are state
' that the form's methods share between calls.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing.Bitmap
Imports System.Management

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMemberList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Form is disposed even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose, not from the finalizer. The
            ' Nothing check covers a form whose designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call releases the form's own window resources, so it must run whatever
            ' happened above.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DtpJoinFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DtpJoinTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtName As System.Windows.Forms.ComboBox
    Friend WithEvents TxtMemberNo As System.Windows.Forms.ComboBox
    Friend WithEvents Msf As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RadioWOLive As System.Windows.Forms.RadioButton
    Friend WithEvents RadioLive As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAll As System.Windows.Forms.RadioButton
    Friend WithEvents ChkTamil As System.Windows.Forms.CheckBox
    Friend WithEvents LstArea As System.Windows.Forms.ListView
    Friend WithEvents LstCity As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadioName As System.Windows.Forms.RadioButton
    Friend WithEvents RadioArea As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAddress As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RadioMember As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCover As System.Windows.Forms.RadioButton
    Friend WithEvents RadioFamily As System.Windows.Forms.RadioButton
    Friend WithEvents ChkCoverPrint As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' There are two PrintDocument instances, so two different print layouts can be driven
    ''' independently.
    ''' </summary>
    Friend WithEvents SKPrint As System.Drawing.Printing.PrintDocument
    Friend WithEvents SKOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SKPrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents SKSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents _c1BarCode As C1.Win.C1BarCode.C1BarCode
    Friend WithEvents TxtNodeNo As System.Windows.Forms.TextBox
    Friend WithEvents ChkRemarks As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMemberNoPrint As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAddressPrint As System.Windows.Forms.CheckBox
    Friend WithEvents LstBadDebtsRemarks As System.Windows.Forms.ListView
    Friend WithEvents ChkAreaWiseOrder As System.Windows.Forms.CheckBox
    Friend WithEvents LstAreaLine As System.Windows.Forms.ListView
    Friend WithEvents ChkLocation As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMemberCard As System.Windows.Forms.CheckBox
    Friend WithEvents SKPrint1 As System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Fields declared with Dim at class level are Private and start as 0, False or Nothing until a
    ''' method assigns them.
    ''' </summary>
    Dim r, RowSet As Integer, DataFind As Boolean, StrPass As Boolean, b As String
    Dim EntMode, PrnLine As Integer
    Dim SkCon As String
    Dim StrColumn, StrInsert As String
    Dim BooBranch, BooPCounter, BooProName, BooSubProName, BooTagtype As Boolean
    Dim CoverPrintYN, SplPrint, PhotoPrint As Boolean
    ''' <summary>
    ''' A SqlDataReader keeps its connection busy until it is closed. Without MARS, that connection
    ''' cannot run another command while this reader stays open.
    ''' </summary>
    Dim RsPrint As SqlDataReader
End Class
