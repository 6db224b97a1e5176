' Holds the designer-managed part of a Windows form: its control fields, including a C1FlexGrid
' grid, a C1BarCode control and a PrintDocument, plus plain fields for form-wide state that any
' part of the partial class can share. Dispose frees the designer's component container before the
' base Form cleans up.
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Text.UnicodeEncoding
Imports System.Net.Mail
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class reportform
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is disposed only on an explicit Dispose call. When disposing is False,
            ' on the finalizer path, managed components are left alone, and the Nothing check
            ' covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This call sits in Finally so the base Form still releases its resources even if
            ' disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the partial class bind event handlers to these
    ''' controls, and Friend makes them reachable across the assembly.
    ''' </summary>
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SKPrint1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents TxtTop As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TxtLeft As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TxtFontSize As System.Windows.Forms.TextBox
    Friend WithEvents TxtFont1 As System.Windows.Forms.TextBox
    Friend WithEvents Msf As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ChkTamil As System.Windows.Forms.CheckBox
    Friend WithEvents _c1BarCode As C1.Win.C1BarCode.C1BarCode
    Friend WithEvents cmdAgeReport As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TxtToAge As System.Windows.Forms.TextBox
    Friend WithEvents TxtFrAge As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents CboAgeWed As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' These fields have no initializers, so they start at False, 0 or Nothing until code in the
    ''' partial class assigns them.
    ''' </summary>
    Dim Greetings As Boolean
    Dim CoverPrintYN As Boolean
    Dim CoverPrintDateYN As Boolean
    Dim ad As Double
    Dim rowst As Double
    Dim edno As Double
    Dim liin As Double
    Dim cus As Double
    Dim R As Integer
    Dim PrintName As String
    Dim LineCount As Integer
    Dim PrnLine As Integer
    Dim Currow As Integer
    Dim X1 As Integer
    Dim Y1 As Integer

End Class
