' When a party is picked in CmbParty1, reads its customer number from the combo text, loads that
' customer's row plus a DealerSeal looked up in AcHeadMaster of the TRANDB database, and shows the
' details in LstName. The customer name becomes the list's column header and each non-blank field
' becomes one item line. Afterwards the CmdView click handler is called directly.
Imports LORVAREL.conset
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    Private Sub CmbParty1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty1.SelectedIndexChanged
        Dim A As SqlClient.SqlDataReader
        Dim Mtext As String = ""
        A = Nothing

        ' Clearing both items and columns means a party with no matching row leaves an empty list.
        With LstName
            .Items.Clear()
            .Clear()
        End With
        ' The customer number is the text after the first backtick. For "ACME `42", InStr gives 6,
        ' Mid from 7 yields "42" and Val gives 42. With no backtick, InStr returns 0, Mid takes
        ' the whole text and Val reads only its leading digits.
        A = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))), MainCon)

        R = 0
        Do While A.Read
            With LstName

                ' Each row resets the list, so when several rows match only the last is shown.
                .Clear()
                ' Appending "" turns a database null into an empty string, so missing fields
                ' compare as blank.
                .Columns.Add(IIf(A("cusname") & "" = "", "", A("cusname")), 500, HorizontalAlignment.Left)

                Mtext = ""
                Mtext = IIf(A("DealerSeal") & "" = "", "", A("DealerSeal"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

                Mtext = ""
                Mtext = IIf(A("sof") & "" = "", "", A("sof"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

                Mtext = ""
                Mtext = IIf(A("cof") & "" = "", "", A("cof"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

                Mtext = ""
                Mtext = IIf(A("doorno") & "" = "", "", A("doorno"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

                Mtext = ""
                Mtext = IIf(A("add1") & "" = "", "", A("add1"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

                Mtext = ""
                Mtext = IIf(A("add2") & "" = "", "", A("add2"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

                Mtext = ""
                Mtext = IIf(A("add3") & "" = "", "", A("add3"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

                Mtext = ""
                Mtext = IIf(A("area") & "" = "", "", A("area"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

                Mtext = ""
                ' City and pincode share one line; Trim strips the padding, so the line is skipped
                ' only when both are blank.
                Mtext = IIf(A("city") & "" = "", "", A("city")) & "   " & IIf(A("pincode") & "" = "", "", A("pincode"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

                Mtext = ""
                Mtext = IIf(A("phone") & "" = "", "", A("phone"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

                Mtext = ""
                Mtext = IIf(A("cell") & "" = "", "", A("cell"))
                If Trim(Mtext) <> "" Then
                    .Items.Add(Trim(Mtext))
                End If

            End With
            R += 1
        Loop
        A.Close()
        ' Runs after the reader is closed, with SKClick as the event arguments.
        CmdView_Click(CmdView, SKClick)
    End Sub
End Class
