' Fills the party-details list when a customer or farmer is picked in CmbParty1. The handler takes
' the party code from the combo text and loads that Customer row, along with the first DealerSeal
' found for the same code in the AcHeadMaster table of the TRANDB database. It shows each
' non-blank detail as one list line under a column headed by the party name. It then invokes the
' view button's click handler.
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

#Region "  Search Customer / Farmer "
    Private Sub CmbParty1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty1.SelectedIndexChanged
        Dim UseArea As String
        Dim RS1 As SqlClient.SqlDataReader

        UseArea = ""
        RS1 = Nothing
        ' Clearing here empties the list even when the query returns no row, so a stale party is
        ' never left on screen.
        With LstName
            .Items.Clear()
            .Clear()
        End With

        ' The code is whatever follows the first backtick, so "Name`125" gives 125; with no
        ' backtick, InStr returns 0 and Val reads the whole text, giving 0 for text that does not
        ' start with a digit.
        RS1 = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))), MainCon)
        R = 0
        Do While RS1.Read()
            With LstName
                ' Each row wipes the columns and items again, so only the last row read stays
                ' visible.
                .Clear()
                .Columns.Add((IIf(RS1("cusname") & "" = "", "", RS1("cusname"))), 500, HorizontalAlignment.Left)
                UseArea = ""
                ' Appending "" turns a DBNull field into an empty string, so null and blank fields
                ' are both skipped.
                UseArea = IIf(RS1("DealerSeal") & "" = "", "", RS1("DealerSeal"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If
                UseArea = ""
                UseArea = IIf(RS1("sof") & "" = "", "", RS1("sof"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If
                UseArea = ""
                UseArea = IIf(RS1("cof") & "" = "", "", RS1("cof"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If

                UseArea = ""
                UseArea = IIf(RS1("doorno") & "" = "", "", RS1("doorno"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If
                UseArea = ""
                UseArea = IIf(RS1("add1") & "" = "", "", RS1("add1"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If
                UseArea = ""
                UseArea = IIf(RS1("add2") & "" = "", "", RS1("add2"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If
                UseArea = ""
                UseArea = IIf(RS1("add3") & "" = "", "", RS1("add3"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If
                UseArea = ""
                UseArea = IIf(RS1("area") & "" = "", "", RS1("area"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If
                UseArea = ""
                ' For city "" and pincode "600001", the three joining spaces are trimmed away,
                ' leaving "600001".
                UseArea = IIf(RS1("city") & "" = "", "", RS1("city")) & "   " & IIf(RS1("pincode") & "" = "", "", RS1("pincode"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If
                UseArea = ""
                UseArea = IIf(RS1("phone") & "" = "", "", RS1("phone"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If
                UseArea = ""
                UseArea = IIf(RS1("cell") & "" = "", "", RS1("cell"))
                If Not Trim(UseArea) = "" Then
                    .Items.Add(Trim(UseArea))
                End If
                ' R counts the rows read.
                R = R + 1
            End With
        Loop
        RS1.Close()
        ' Runs only after the reader is closed, so the shared connection is free again.
        CmdView_Click(CmdView, SKClick)

    End Sub
#End Region
End Class
