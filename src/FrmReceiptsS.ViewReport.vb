' Builds the receipts view grid from MemberTrans rows whose entry point is RECEIPTSS. The click
' handler first copies the filtered receipts into a per-node scratch table, SKFESOV followed by
' Node_Id. For the five listed company codes it then trims or annotates that table row by row by
' splitting the slash-separated Remarks text, can add placeholder rows for missing receipt
' numbers, and fills Remark1 from the Operator table. It then reads the scratch table back with
' subtotal and total rows added through UNION ALL, sorts it, and binds the result to MsfView with
' set column widths and visibility.
Imports SKCRMDLL
Imports SKCOpDLL
Imports SKCBLDLL

Imports System.Data.SqlClient

Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each click rebuilds the scratch table from the current control values, so the grid always
    ''' reflects the filters as they stand when the button is pressed.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim TrainNum, FrvNo, SalesManCode As String, DbCON As SqlConnection
        MsfSpecial.Visible = False


        ' DbCON is used only for the final SqlDataAdapter fill. All scratch-table work goes
        ' through TranCon and MainCon.
        DbCON = New SqlConnection
        DbCON.ConnectionString = TranStr
        DbCON.Open()
        ' Everything after Open sits inside Try, so each Exit Sub below, including the error and
        ' abstract-report exits, still reaches Finally and disposes DbCON.
        Try

        Dim Trnstr As String, TrueAmount As Double
        Dim DaView As SqlDataAdapter, daViewTo As SqlDataAdapter, daViewB As SqlDataAdapter
        Dim Dsview As DataSet

        Dim MyCmd As SqlCommand

        Dim QstrView, QstrViewTo As String
        Dim DtRec, DtView As SqlDataReader, StrRemark As String
        Dim ChkFesCode As Integer
        Dim TotAmount As Double
        Dim Myqr7 As SqlDataAdapter, DsView7 As DataSet, ds As DataSet

        QstrView = ""
        ' SELECT ... INTO must create the scratch table, and SQL Server rejects that if the table
        ' already exists. SKCLEAR is therefore called with the same table name before the query
        ' runs.
        SKCLEAR("SKFESOV" & Trim(Node_Id), TranCon)

        ' Amount is stored net of deductions, while Amounts keeps the raw value. For example,
        ' Amount 1000 with Discount 50, TDS 20 and Others null gives Amount 930 and Amounts 1000.
        ' TotAmount sums every live RECEIPTSS row sharing RefNo, YearControl and RecIssNo,
        ' counting 'R' as positive and anything else as negative. Sno and TmpRecIssNo start at 0
        ' so later steps can overwrite them, and BType maps RREC, BREC and OREC to a payment
        ' label, with everything else shown as CASH.
        QstrView = "Select BillNo,BType,ProjectCode,(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,CusCode,RDate,convert(varchar, Rdate, 103) RecDate,convert(varchar, Billdate, 103) BillDate,(isnull(Amount,0)-(isnull(Discount,0)+isnull(TDS,0)+isnull(Others,0))) Amount,RecIss,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.cuscode) CusName,RecIssno,(case when isnull(BType,'')='RREC' then 'CREDIT CARD' " &
        " when isnull(BType,'')='BREC' then 'CHEQUE' when isnull(BType,'')='OREC' then 'ONLINE' else 'CASH' end ) RecdBy,ChqNo,ChqDate,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,InvoiceNo,0 Sno,Rno,Amount Amounts,Discount,TDS,Others,(select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=O.OthersAcCode) OthersAc,(select sum(Case when RecIss='R' then Amount else -Amount end) from MemberTrans where isnull(Entrypoint,'') in('RECEIPTSS') and isnull(de,'')<>'Y' and RefNo=o.RefNo and YearControl=o.YearControl and RecIssNo=o.RecIssNo) TotAmount,cast(0 as bigint) TmpRecIssNo,(select top 1 RecTypeName from " & MAINDB & ".Dbo.RecTypeMaster where RecTypeCode=O.FestivalCode) FestivalName,FestivalCode into SKFESOV" & Trim(Node_Id) & " " &
        " from MemberTrans O where isnull(O.EntryPoint,'') in('RECEIPTSS') and isnull(de,'')<>'Y' and Rdate between '" & Format(Me.DtpView.Value, "dd/MMM/yyyy") & "' and '" & Format(Me.DtpViewTo.Value, "dd/MMM/yyyy") & "' "

        ' The range applies only when the start number is positive. The end value comes straight
        ' from the second box, so a blank end becomes 0, and BETWEEN n AND 0 then matches no rows.
        If Val(TxtSearchBillNo.Text) > 0 Then QstrView = QstrView & " and RecIssNo between " & Val(TxtSearchBillNo.Text) & " and " & Val(TxtSearchBillNoTo.Text) & " "

        ' The code is the number after the first backtick. For "NAME`12", InStr gives 5, Mid
        ' starts at 6 and Val returns 12. With no backtick, InStr is 0, so Val reads the whole
        ' text and usually returns 0, which skips the filter.
        If Val(Mid(Trim(Me.ComboBox2.Text), InStr(Trim(Me.ComboBox2.Text), "`") + 1)) <> 0 Then QstrView = QstrView & " and isnull(O.FestivalCode,0) =" & Val(Mid(Trim(Me.ComboBox2.Text), InStr(Trim(Me.ComboBox2.Text), "`") + 1)) & " "
        If Val(Mid(Trim(Me.CmbParty1.Text), InStr(Trim(Me.CmbParty1.Text), "`") + 1)) <> 0 Then QstrView = QstrView & " and cusCode =" & Val(Mid(Trim(Me.CmbParty1.Text), InStr(Trim(Me.CmbParty1.Text), "`") + 1)) & " "
        ' Single quotes are doubled so the node text stays inside the string literal.
        If Trim(Me.CboNode.Text) <> "ALL" And Trim(Me.CboNode.Text) <> "" Then QstrView = QstrView & " and node_id='" & Replace(Trim(Me.CboNode.Text), "'", "''") & "' "

        ' Unlike the two combo filters above, this one is applied only when the text contains a
        ' backtick. In that case upstaff is compared numerically after a cast to decimal.
        If InStr(Trim(Me.cbouser.Text), "`") > 0 Then QstrView = QstrView & " and cast(upstaff as decimal(20,5)) =" & Val(Mid(Trim(Me.cbouser.Text), InStr(Trim(Me.cbouser.Text), "`") + 1)) & " "
        ' This WHERE runs against MemberTrans, so it tests the raw Amount column, not the net
        ' Amount computed in the select list. A blank upper box gives 0 and empties the range.
        If Val(TxtFrAmt.Text) <> 0 Then QstrView = QstrView & " and isnull(amount,0) between " & Val(TxtFrAmt.Text) & " and " & Val(TxtToAmt.Text) & " "

        ' If the scratch table cannot be built, the handler stops before any grid change.
        If SKCREATE(QstrView, TranCon) = False Then
            MsgBox("Create Error Kindly ReTry")
            Exit Sub
        End If

        ' Only these company codes get the Remarks-based filtering, the missing-number fill and
        ' the Remark1 lookup. Other codes go straight to the final query.
        If UCase(Trim(compcode)) = "SRR64" Or UCase(Trim(compcode)) = "SRR65" Or UCase(Trim(compcode)) = "SRR77" Or UCase(Trim(compcode)) = "SRR78" Or UCase(Trim(compcode)) = "SRR01" Then

            Dim Rssr As SqlDataReader
            Dim strremarks As String, chkmissrecno As Boolean = False
            Rssr = Nothing
            strremarks = ""
            chkmissrecno = False
            ' The missing-number prompt appears only for the RECEIPT BOOK NO filter and defaults
            ' to No.
            If Trim(Me.CboFilter.Text) = "RECEIPT BOOK NO" Then
                If MsgBox("Are You Missing Receipt No Show", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "R.Anand") = vbYes Then
                    chkmissrecno = True
                End If
            End If
            ' Row-by-row filtering happens only when both a filter type other than NONE and a
            ' filter value are given. Rows that fail the test are deleted from the scratch table.
            If Trim(Me.TxtFilter.Text) <> "" And Trim(Me.CboFilter.Text) <> "" And Trim(Me.CboFilter.Text) <> "NONE" Then
                ' Rows are read through TranCon while deletes and updates go out on MainCon
                ' against the TRANDB-qualified name of the same scratch table.
                Rssr = SKDATA("Select * from SKFESOV" & Trim(Node_Id) & " Order by Rno", TranCon)
                While Rssr.Read
                    ' Remarks is read as slash-separated fields. For "B12/45/KUM/RAJ/ADM/FP",
                    ' field 1 is the book, 2 the manual receipt number, 3 collected by, 4 received
                    ' by, 5 computerised by, and 6 the payment mark. Each branch strips leading
                    ' fields up to the one it tests.
                    strremarks = Trim(Rssr("Remarks") & "")

                    ' The first field must equal the filter, ignoring case. On a match, the second
                    ' field becomes TmpRecIssNo only if another slash follows it; otherwise the
                    ' row stays with TmpRecIssNo 0. A row with no slash or a different book is
                    ' deleted.
                    If Trim(Me.CboFilter.Text) = "RECEIPT BOOK NO" Then
                        If InStr(strremarks, "/") > 0 Then
                            If UCase(Me.TxtFilter.Text) = UCase(Mid(strremarks, 1, InStr(strremarks, "/") - 1)) Then
                                strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                If InStr(strremarks, "/") > 0 Then
                                    If SKCREATE("UpDate " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " Set TmpRecIssNo=" & Val(UCase(Mid(strremarks, 1, InStr(strremarks, "/") - 1))) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry") : Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry") : Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                            End If
                        End If
                    ElseIf Trim(Me.CboFilter.Text) = "MANUAL RECEIPT NO" Then
                        If InStr(strremarks, "/") > 0 Then
                            strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                            If InStr(strremarks, "/") > 0 Then
                                If UCase(Me.TxtFilter.Text) = UCase(Mid(strremarks, 1, InStr(strremarks, "/") - 1)) Then
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry") : Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry") : Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                            End If
                        End If
                    ElseIf Trim(Me.CboFilter.Text) = "COLLECTED BY" Then
                        If InStr(strremarks, "/") > 0 Then
                            strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                            If InStr(strremarks, "/") > 0 Then
                                strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)
                                If InStr(strremarks, "/") > 0 Then
                                    If UCase(Me.TxtFilter.Text) = UCase(Mid(strremarks, 1, InStr(strremarks, "/") - 1)) Then
                                    Else
                                        If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                            MsgBox("Create Error Kindly ReTry") : Exit Sub
                                        End If
                                    End If
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry") : Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry") : Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                            End If
                        End If
                    ElseIf Trim(Me.CboFilter.Text) = "RECEIVED BY" Then
                        If InStr(strremarks, "/") > 0 Then
                            strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                            If InStr(strremarks, "/") > 0 Then
                                strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                If InStr(strremarks, "/") > 0 Then
                                    strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                    If InStr(strremarks, "/") > 0 Then
                                        If UCase(Me.TxtFilter.Text) = UCase(Mid(strremarks, 1, InStr(strremarks, "/") - 1)) Then
                                        Else
                                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                                            End If
                                        End If
                                    Else
                                        If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                            MsgBox("Create Error Kindly ReTry") : Exit Sub
                                        End If
                                    End If
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry") : Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry") : Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                            End If
                        End If
                    ElseIf Trim(Me.CboFilter.Text) = "COMPUTERISED BY" Then
                        If InStr(strremarks, "/") > 0 Then
                            strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                            If InStr(strremarks, "/") > 0 Then
                                strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                If InStr(strremarks, "/") > 0 Then
                                    strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                    If InStr(strremarks, "/") > 0 Then
                                        strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                        If InStr(strremarks, "/") > 0 Then
                                            If UCase(Me.TxtFilter.Text) = UCase(Mid(strremarks, 1, InStr(strremarks, "/") - 1)) Then
                                            Else
                                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                                    MsgBox("Create Error Kindly ReTry") : Exit Sub
                                                End If
                                            End If
                                        Else
                                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                                            End If
                                        End If
                                    Else
                                        If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                            MsgBox("Create Error Kindly ReTry") : Exit Sub
                                        End If
                                    End If
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry") : Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry") : Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                            End If
                        End If
                    ElseIf Trim(Me.CboFilter.Text) = "FULL PAYMENT" Then
                        If InStr(strremarks, "/") > 0 Then
                            strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                            If InStr(strremarks, "/") > 0 Then
                                strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                If InStr(strremarks, "/") > 0 Then
                                    strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                    If InStr(strremarks, "/") > 0 Then
                                        strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                        If InStr(strremarks, "/") > 0 Then
                                            strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                            If "FP" = UCase(Mid(strremarks, 1, 2)) Then

                                            Else
                                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                                    MsgBox("Create Error Kindly ReTry") : Exit Sub
                                                End If
                                            End If
                                        Else
                                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                                            End If
                                        End If
                                    Else
                                        If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                            MsgBox("Create Error Kindly ReTry") : Exit Sub
                                        End If
                                    End If
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry") : Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry") : Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                            End If
                        End If
                    ElseIf Trim(Me.CboFilter.Text) = "PART PAYMENT" Then
                        If InStr(strremarks, "/") > 0 Then
                            strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                            If InStr(strremarks, "/") > 0 Then
                                strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                If InStr(strremarks, "/") > 0 Then
                                    strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                    If InStr(strremarks, "/") > 0 Then
                                        strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                        If InStr(strremarks, "/") > 0 Then
                                            strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                                            If "PP" = UCase(Mid(strremarks, 1, 2)) Then

                                            Else
                                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                                    MsgBox("Create Error Kindly ReTry") : Exit Sub
                                                End If
                                            End If
                                        Else
                                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                                            End If
                                        End If
                                    Else
                                        If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                            MsgBox("Create Error Kindly ReTry") : Exit Sub
                                        End If
                                    End If
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry") : Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry") : Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                            End If
                        End If
                    End If

                End While

            End If
            strremarks = ""
            ' This adds a row for every number in the entered range that no remaining row carries
            ' as TmpRecIssNo. For example, with start 100, end 103 and rows for 100 and 102, rows
            ' for 101 and 103 are inserted. An end below the start runs no iterations.
            If Trim(Me.CboFilter.Text) = "RECEIPT BOOK NO" And chkmissrecno = True Then
                Dim strstart, strend, stri As Integer
                strstart = Val(InputBox("Enter the Start Number"))
                strend = Val(InputBox("Enter the End Number"))
                For stri = strstart To strend
                    ' The lookup uses TmpRecIssNo, which holds the second Remarks field only for
                    ' rows kept by the receipt-book filter.
                    Rssr = SKDATA("Select * from " & "" & "SKFESOV" & Trim(Node_Id) & " where TmpRecIssNo=" & stri & "", TranCon)
                    If Rssr.Read = True Then
                    Else
                        ' Placeholder rows carry only the number, an empty RecdBy and Sno 0. They
                        ' list among the details, sort by that number in collector order, and form
                        ' their own empty-RecdBy subtotal group with null sums.
                        If SKCREATE("insert into " & "" & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " (TmpRecIssNo,RecdBy,Sno) values (" & stri & ",'',0)", MainCon) = False Then
                            MsgBox("Create Error Kindly ReTry") : Exit Sub
                        End If
                    End If
                Next
            End If

            ' This pass runs over every row left in the scratch table, whether or not a filter was
            ' applied.
            Rssr = SKDATA("Select * from SKFESOV" & Trim(Node_Id) & " Order by Rno", TranCon)

            ' Rows whose Remarks has fewer than three slashes keep their original Remark1.
            While Rssr.Read
                strremarks = Trim(Rssr("remarks") & "")

                If InStr(strremarks, "/") > 0 Then
                    strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                    If InStr(strremarks, "/") > 0 Then
                        strremarks = Mid(strremarks, InStr(strremarks, "/") + 1)

                        If InStr(strremarks, "/") > 0 Then

                            ' The third field is treated as an operator short name. If Operator
                            ' has no match, the subquery returns no row, so Remark1 becomes NULL
                            ' for that receipt.
                            If SKCREATE("Update " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " Set Remark1=(select top 1 OperName from Operator where Oper_ShName='" & Replace(Mid(strremarks, 1, InStr(strremarks, "/") - 1), "'", "''") & "') where Rno=" & Val(Rssr("Rno") & "") & "", MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry") : Exit Sub
                            End If
                        End If
                    End If
                End If

            End While

        End If

        ' Detail rows get Sno 0, and the displayed Amount is signed: positive for 'R', negative
        ' otherwise. The column order here sets the grid column indexes used below.
        QstrView = "Select CusCode,RDate,RecDate,BillDate,FestivalName,CusName Name,(case when RecIss='R' then Amount else -Amount end) Amount,RecIss,RecIssno,RecdBy,TotAmount RecdAmount,ChqNo,ChqDate,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,InvoiceNo,Amounts,Discount,TDS,Others,OthersAc,TmpRecIssNo,0 Sno,BillNo,BranchName,ProjectCode,BType,FestivalCode from " & "" & "SKFESOV" & Trim(Node_Id) & " "

        ' The grand total row gets Sno 2 so it sorts last. Amount and Amounts are signed sums, but
        ' Discount, TDS and Others are plain sums.
        QstrView = QstrView & " union all Select Null CusCode,Null RDate,Null RecDate,Null BillDate,Null FestivalName,'TOTAL' CusName,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null RecdBy,Null RecdAmount,Null ChqNo,Null ChqDate,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null InvoiceNo,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,sum(Discount) Discount,sum(TDS) TDS,sum(Others) Others,Null OthersAc,Null TmpRecIssNo,2 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null FestivalCode from " & "" & "SKFESOV" & Trim(Node_Id) & " O "

        ' One subtotal row per RecdBy value, with Sno 1, sorts between the details and the grand
        ' total because every ORDER BY below starts with Sno.
        QstrView = QstrView & " union all Select Null CusCode,Null RDate,Null RecDate,Null BillDate,Null FestivalName,'TOTAL' CusName,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,RecdBy,Null RecdAmount,Null ChqNo,Null ChqDate,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null InvoiceNo,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,sum(Discount) Discount,sum(TDS) TDS,sum(Others) Others,Null OthersAc,Null TmpRecIssNo,1 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null FestivalCode from " & "" & "SKFESOV" & Trim(Node_Id) & " O group by RecdBy "

        If UCase(Trim(compcode)) = "SRR64" Or UCase(Trim(compcode)) = "SRR65" Or UCase(Trim(compcode)) = "SRR77" Or UCase(Trim(compcode)) = "SRR78" Or UCase(Trim(compcode)) = "SRR01" Then
            ' Answering Yes ends the handler here. The scratch table is already built and trimmed,
            ' but the grid keeps whatever it showed before.
            If MsgBox("Abstruct Report", vbQuestion + vbYesNo, "R.Anand") = vbYes Then
                Exit Sub
            End If
            ' The collector order groups by the operator name written into Remark1, then by the
            ' receipt number taken from Remarks.
            If MsgBox("Collector Wise Report", vbQuestion + vbYesNo, "R.Anand") = vbYes Then
                QstrView = QstrView & " order by Sno,Remark1,Rdate,RecIssNo,TmpRecIssNo "
            ElseIf Me.ChkRecdBy.Checked = True Then
                QstrView = QstrView & " order by Sno,RecdBy,Rdate,RecIssNo "
            Else
                QstrView = QstrView & " order by Sno,Rdate,RecIssNo "
            End If
        Else
            If Me.ChkRecdBy.Checked = True Then
                QstrView = QstrView & " order by Sno,RecdBy,Rdate,RecIssNo "
            Else
                QstrView = QstrView & " order by Sno,Rdate,RecIssNo "
            End If
        End If


        ' The adapter opens no connection of its own here; it uses the already-open DbCON, which
        ' Finally disposes.
        DaView = New SqlDataAdapter(QstrView, DbCON)
        Dsview = New DataSet
        ' The table name used here must match the one read back for DataSource below.
        DaView.Fill(Dsview, "SKSuperOutView" & Node_Id)

        With MsfView
            ' Setting Cols.Fixed to 0 keeps no header columns, so the index of each grid column
            ' equals its position in the detail SELECT list.
            .Cols.Fixed = 0
            ' Clearing DataSource before assigning the new table makes the grid rebind to the
            ' fresh result even when the table name is unchanged.
            .DataSource = Nothing
            .DataSource = Dsview.Tables("SKSuperOutView" & Node_Id)

            .Refresh()

            ' Visible columns are RecDate, FestivalName, Name, Amount, RecIssno, RecdBy, ChqNo,
            ' ChqDate and Remarks. Adding or reordering columns in the detail SELECT shifts which
            ' field each of these settings hits.
            .Cols(0).Visible = False : .Cols(1).Visible = False : .Cols(2).Width = 100 : .Cols(3).Visible = False : .Cols(4).Width = 200 : .Cols(5).Width = 250
            .Cols(6).Width = 100 : .Cols(7).Visible = False : .Cols(8).Width = 100 : .Cols(9).Width = 100
            .Cols(10).Visible = False : .Cols(11).Width = 100 : .Cols(12).Width = 100
            .Cols(13).Visible = False : .Cols(14).Visible = False : .Cols(15).Visible = False : .Cols(16).Visible = False
            .Cols(17).Visible = False : .Cols(18).Width = 300
            .Cols(19).Visible = False : .Cols(20).Visible = False : .Cols(21).Visible = False : .Cols(22).Visible = False : .Cols(23).Visible = False : .Cols(24).Visible = False : .Cols(25).Visible = False : .Cols(26).Visible = False
            .Cols(27).Visible = False : .Cols(28).Visible = False : .Cols(29).Visible = False : .Cols(30).Visible = False : .Cols(31).Visible = False : .Cols(32).Visible = False
            .Refresh()
        End With
        Finally
            ' Dispose closes DbCON on every path through the Try, including each early Exit Sub.
            DbCON.Dispose()
        End Try
    End Sub

End Class
