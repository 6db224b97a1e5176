' Selecting a party looks up that customer and fills LstName with the customer's name as its only
' column header and each non-blank address and contact field as an item. It then runs the view
' button's handler. It relies on SKDATA returning an open reader on MainCon, on TRANDB naming the
' database that holds AcHeadMaster, and on the combo text carrying the customer code after a
' backtick.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    Private Sub CmbParty1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty1.SelectedIndexChanged
        Dim mGoogle As String = ""
        Dim DRTO As SqlDataReader = Nothing
        With LstName
            .Items.Clear()
            ' Clear removes columns as well as items, so the previous customer's name header does
            ' not linger.
            .Clear()
            ' The code is read from the text after the first backtick, so "ABC Traders `105" gives
            ' 105. With no backtick, InStr returns 0, Mid starts at 1 and Val parses any leading
            ' digits of the whole text, else 0. DealerSeal comes from the first matching
            ' AcHeadMaster row.
            DRTO = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))) & "", MainCon)
            R = 0
            Do While DRTO.Read
                ' Because the list is cleared per row, only the last row's details remain if
                ' several customers match.
                .Clear()
                .Columns.Add(IIf(DRTO("cusname") & "" = "", "", DRTO("cusname")), 500, HorizontalAlignment.Left)

                mGoogle = ""
                ' Appending "" turns DBNull into an empty string, so null and blank fields are
                ' both skipped.
                mGoogle = IIf(DRTO("DealerSeal") & "" = "", "", DRTO("DealerSeal"))
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If

                mGoogle = ""
                mGoogle = IIf(DRTO("sof") & "" = "", "", DRTO("sof"))
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If
                mGoogle = ""
                mGoogle = IIf(DRTO("cof") & "" = "", "", DRTO("cof"))
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If

                mGoogle = ""
                mGoogle = IIf(DRTO("doorno") & "" = "", "", DRTO("doorno"))
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If
                mGoogle = ""
                mGoogle = IIf(DRTO("add1") & "" = "", "", DRTO("add1"))
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If
                mGoogle = ""
                mGoogle = IIf(DRTO("add2") & "" = "", "", DRTO("add2"))
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If
                mGoogle = ""
                mGoogle = IIf(DRTO("add3") & "" = "", "", DRTO("add3"))
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If

                mGoogle = ""
                mGoogle = IIf(DRTO("area") & "" = "", "", DRTO("area"))
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If
                mGoogle = ""
                ' City and pincode share one item, separated by three spaces. Trim drops the
                ' padding when one is missing, and the item is skipped when both are blank.
                mGoogle = "" & IIf(DRTO("city") & "" = "", "", DRTO("city")) & "   " & IIf(DRTO("pincode") & "" = "", "", DRTO("pincode")) & ""
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If
                mGoogle = ""
                mGoogle = IIf(DRTO("phone") & "" = "", "", DRTO("phone"))
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If
                mGoogle = ""
                mGoogle = IIf(DRTO("cell") & "" = "", "", DRTO("cell"))
                If Trim(mGoogle) <> "" Then
                    .Items.Add(Trim(mGoogle))
                End If

                R = R + 1
            Loop
            ' The reader is closed before the next handler runs, since a connection normally
            ' allows only one open reader at a time.
            DRTO.Close()
        End With
        ' Calling the view handler directly refreshes the display for the newly chosen party.
        CmdView_Click(CmdView, SKClick)
    End Sub
End Class
