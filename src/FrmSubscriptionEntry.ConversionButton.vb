' Inserts a blank row into grid Msf directly below the focused row. When column 1 of the focused
' row equals the grid's current row index, it runs the recode routines, and then it always
' renumbers through GridAutoSr. The value read from column 1 is also stored in Sheel, outside this
' handler. The whole conversion is skipped with a warning when cboNameCodeType shows "ORDER NO".
#Region "IMPORTS"
Imports System.Data.OleDb
Imports System.DateTime
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports ADODB
Imports System.Data.SqlClient
Imports System.Math
Imports System.Object
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Reflection.Assembly
Imports System.Array
Imports System.Drawing.Color
#End Region
Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form

    Private Sub CboYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboYear.SelectedIndexChanged
    End Sub
    Private Sub cmdConversion_Click(sender As Object, e As EventArgs) Handles cmdConversion.Click
        If cboNameCodeType.Text <> "ORDER NO" Then
            '---------TO CLOSE FROM EDIT MODE------
            Dim receno As Double
            Dim ainput As Double
            Dim outtype1 As String

            Msf.SetFocus()
            ainput = Msf.Row
            outtype1 = RTrim(gREcode.Text)

            Dim nookstart As Double

            Dim nooknumbr As Double

            ' The new row is placed at index ainput + 1, so it sits directly under the row the
            ' user was on.
            Msf.AddItem(" ", ainput + 1)

            nooknumbr = Msf.Row
            Msf.Row = Msf.Row
            Msf.Col = 1
            '---------END FROM EDIT MODE----
            Dim nook988 As Double
            Dim a876 As String
            Dim solecount As Double
            Dim nook411 As Double
            Dim masco As Long
            Dim nook288 As Long
            solecount = Msf.Row
            masco = solecount

            Msf.Col = 1
            ' Column 1 text is converted to Double here, so non-numeric text raises a conversion
            ' error.
            nook411 = (Msf.get_TextMatrix(ainput, 1))
            Sheel = nook411

            Msf.Col = GCodems
            ' Column 3 of the row above solecount decides whether the renewal routine also runs.
            a876 = Msf.get_TextMatrix(solecount - 1, 3)
            nook988 = (Msf.get_TextMatrix(solecount, 1))
            ' For example, with solecount 4 and column 1 of row ainput reading "4", the recode
            ' calls run.
            If nook411 = solecount Then
                If a876 = "RENEWAL" Then
                    Call RECODEAAA191()
                End If

                Call RECODEAAA19()
            End If
            'CALL INCREMENT ID
            Call GridAutoSr()
        Else

            ' For ORDER NO entries the grid is left unchanged.
            MsgBox("No Need to Conversion", MsgBoxStyle.Exclamation)

            Exit Sub

        End If

    End Sub
    Private Sub Msf_Click(sender As Object, e As EventArgs) Handles Msf.Click
    End Sub
    Private Sub Msf_SelChange(sender As Object, e As EventArgs) Handles Msf.SelChange
    End Sub
End Class
