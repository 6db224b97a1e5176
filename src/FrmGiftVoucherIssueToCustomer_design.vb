' Declares the form's disposal routine, which releases its component container, and private
' numeric, text, flag and SQL transaction fields kept as form-level state.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not during finalization, and
            ' only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so base form cleanup still runs if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private ReturnCash1 As Double
    Private RecdCash As Double
    Private SRDiscount As Double
    Private PrnCompID1 As String
    Private PrnStrStr As String
    Private PrnStrStr1 As String
    ''' <summary>
    ''' Typed as Double despite its prefix, so it holds a number, not text.
    ''' </summary>
    Private StrAgainstCode As Double
    Private StrProjectCode As Integer
    Private RecTotal As Double
    Private SkChk As Boolean
    Private DefaultWt As Double

    ''' <summary>
    ''' Kept as fields so a transaction outlives any single method call on the form.
    ''' </summary>
    Private TRANS As SqlClient.SqlTransaction
    Private MAINS As SqlClient.SqlTransaction
    Private EYearNo As String
    Private CollectionTable As String
    Private SalesTable As String
End Class
