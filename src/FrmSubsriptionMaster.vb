' Declares a Windows Forms form's designer-side members: a component container with its disposal,
' the form's controls, a print document, and form-level fields for database access and working
' values. Dispose releases the container first and then always hands off to the base form.
Imports System.Management
Imports System.IO.Ports

Imports System.Drawing.Printing
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose (disposing True), not during
            ' finalization, and is skipped when it was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is still disposed even if releasing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LblTamil2 As System.Windows.Forms.Label
    Friend WithEvents LblTamil1 As System.Windows.Forms.Label
    Friend WithEvents TxtTamil2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTamil1 As System.Windows.Forms.TextBox
    Friend WithEvents CmdTamil As System.Windows.Forms.Button
    Friend WithEvents TamilPicture As System.Windows.Forms.PictureBox
    Friend WithEvents TxtNodeNo As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TxtHeight As System.Windows.Forms.TextBox
    Friend WithEvents TxtWidth As System.Windows.Forms.TextBox
    Friend WithEvents TxtLeft As System.Windows.Forms.TextBox
    Friend WithEvents TxtTop As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    ''' <summary>
    ''' Declared WithEvents so its PrintPage handlers can be attached with Handles clauses.
    ''' </summary>
    Friend WithEvents SKPrint As System.Drawing.Printing.PrintDocument
    Friend WithEvents _c1BarCode As C1.Win.C1BarCode.C1BarCode
    Friend WithEvents DtpBadDebtsDate As DateTimePicker

    Dim adfun As Short
    ''' <summary>
    ''' A SqlTransaction stays tied to the connection that began it and must be committed or rolled
    ''' back there.
    ''' </summary>
    Dim TRANS As SqlTransaction

    Public g As Short
    Dim R As Integer
    Dim hCap As Integer
    Dim CUSNO As Short
    Dim ad As Integer
    Dim PictSavname As String

    Dim SkCon As String
    Dim StrInsert As String
    Dim StrColumn As String
    Dim PStrInsert As String
    Dim PStrColumn As String
    Dim edno As Double
    Dim cuscode As Double
    Dim Ecuscode As Double
    Dim EdiBranch As Double

    ''' <summary>
    ''' While a SqlDataReader is open, its connection cannot run another command unless multiple
    ''' active result sets are enabled, so it must be closed before reuse.
    ''' </summary>
    Dim Rs As SqlDataReader
    Dim PhotoPrint As Boolean

End Class
