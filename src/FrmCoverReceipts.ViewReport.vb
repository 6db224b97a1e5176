' Builds and shows a report of cover-receipt transactions for a date range, using a per-node work
' table in the transaction database. The click handler first copies matching MemberTrans rows,
' with joined branch, customer, area and receipt-type names and a net amount, into a table named
' SKFESOV plus the node id, built from the search controls. For the listed company codes it may
' then filter that table row by row by slash-separated fields in Remarks, add placeholder rows for
' missing receipt numbers, and fill Remark1 with operator names. Last, it unions detail rows with
' subtotals by RecdBy and a grand total, fills MsfView, and hides or sizes its columns by
' position.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Partial Public Class FrmCoverReceipts
    ''' <summary>
    ''' The report SQL is built from the state of the form's controls at click time, and the work
    ''' table it reads is shared by every later step in this method, so the steps must run in order.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click

        MsfSpecial.Visible = False
        ' ConRep is used only for the final fill. The work table itself is created, read and
        ' changed through TranCon and MainCon, and the Finally block disposes ConRep even when
        ' Exit Sub leaves early.
        Dim ConRep As New SqlConnection
        ConRep.ConnectionString = TranStr
        ConRep.Open()
        Try

        Dim Dap As SqlDataAdapter, DsView As DataSet
        Dim Str, StrNewTable As String
        Str = ""
        ' This runs on the same work table name that the SELECT ... INTO below creates. SELECT
        ' INTO fails if its target table already exists.
        SKCLEAR("SKFESOV" & Trim(Node_Id), TranCon)
        ' The net Amount is the raw Amount less Discount, TDS and Others, with nulls taken as 0.
        ' For example, 1000 with discount 50, TDS 20 and Others null gives 930, while Amounts
        ' keeps 1000. TotAmount nets receipts (R) against issues across all undeleted
        ' cover-receipt rows that share RefNo, YearControl and RecIssNo. BType RREC, BREC and OREC
        ' map to CREDIT CARD, CHEQUE and ONLINE, and anything else maps to CASH. TmpRecIssNo
        ' starts at 0 for every row.
        Str = "Select BillNo,BType,ProjectCode,(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,CusCode,RDate,convert(varchar, Rdate, 103) RecDate,convert(varchar, Billdate, 103) BillDate,(isnull(Amount,0)-(isnull(Discount,0)+isnull(TDS,0)+isnull(Others,0))) Amount,RecIss,(Select Top 1 CusNameT from " & MAINDB & ".Dbo.CustomerT where cuscode=o.cuscode) CusNameT, (Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.cuscode) CusName,(Select Top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where Areacode=(Select top 1 AreaCode from " & MAINDB & ".Dbo.Customer where Cuscode=o.Cuscode)) AreaNameT,(Select Top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where Areacode=(Select top 1 AreaCode from " & MAINDB & ".Dbo.Customer where Cuscode=o.Cuscode)) AreaName,RecIssno,(case when isnull(BType,'')='RREC' then 'CREDIT CARD' " & _
        " when isnull(BType,'')='BREC' then 'CHEQUE' when isnull(BType,'')='OREC' then 'ONLINE' else 'CASH' end ) RecdBy,ChqNo,ChqDate,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,InvoiceNo,0 Sno,Rno,Amount Amounts,Discount,TDS,Others," & _
        "(select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=O.OthersAcCode) OthersAc,(select sum(Case when RecIss='R' then Amount else -Amount end) from MemberTrans where isnull(EntryPoint,'') in('COVER RECEIPT') and isnull(de,'')<>'Y' and RefNo=o.RefNo and YearControl=o.YearControl and RecIssNo=o.RecIssNo) TotAmount,cast(0 as bigint) TmpRecIssNo,(select top 1 RecTypeName from " & MAINDB & ".Dbo.RecTypeMaster where RecTypeCode=O.FestivalCode) FestivalName,FestivalCode into SKFESOV" & Trim(Node_Id) & " "
        ' Rows marked deleted (de = 'Y') are left out. The picker dates go into the SQL as
        ' day/abbreviated-month/year text, and both ends of the range are inclusive.
        Str = Str & " from MemberTrans O where isnull(O.EntryPoint,'') in('COVER RECEIPT') and isnull(de,'')<>'Y' and Rdate between '" & Format(DtpView.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpViewTo.Value, "dd/MMM/yyyy") & "' "
        ' The range filter applies only when the From number is above 0. Val turns an empty To box
        ' into 0, so To must be at least From for any row to match.
        If Val(TxtSearchBillNo.Text) > 0 Then
            Str = Str + " and RecIssNo between " & Val(TxtSearchBillNo.Text) & " and " & Val(TxtSearchBillNoTo.Text) & " "
        End If
        ' The code is the number after the backtick in the combo text, so "name`12" filters on 12.
        ' With no backtick, InStr gives 0 and Mid reads the whole text; Val of text that starts
        ' with a letter is 0, so no filter is added.
        If Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) <> 0 Then
            Str = Str & " and isnull(O.FestivalCode,0) =" & Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) & " "
        End If
        ' Party codes are parsed the same way as the festival combo, after the backtick, and only
        ' a non-zero code filters by cusCode.
        If Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) <> 0 Then
            Str = Str & " and cusCode =" & Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) & " "
        End If

        ' A node filter is added only when the box is neither blank nor ALL. Single quotes are
        ' doubled so the text stays one SQL string literal.
        If Trim(CboNode.Text) <> "ALL" And Trim(CboNode.Text) <> "" Then
            Str = Str & " and node_id='" & Replace(Trim(CboNode.Text), "'", "''") & "' "
        End If
        ' Unlike the combos above, the user filter needs a backtick in the text. upstaff is cast
        ' to decimal so it compares as a number with the parsed value.
        If InStr(Trim(cbouser.Text), "`") > 0 Then
            Str = Str & " and cast(upstaff as decimal(20,5)) =" & Val(Mid(Trim(cbouser.Text), InStr(Trim(cbouser.Text), "`") + 1)) & " "
        End If
        ' This filters on the raw MemberTrans amount, not the net Amount column. A To value of 0
        ' or blank gives an empty range for a positive From value.
        If Val(TxtFrAmt.Text) <> 0 Then
            Str = Str & " and amount between " & Val(TxtFrAmt.Text) & " and " & Val(TxtToAmt.Text) & " "
        End If

        ' The work table now holds the base row set. Every later step reads or changes this table,
        ' so a failed create stops the method here.
        If SKCREATE(Str, TranCon) = False Then
            MsgBox("Create Error Kindly ReTry")
            Exit Sub
        End If

        ' The Remarks-based filtering, the missing-number fill and the operator-name lookup run
        ' only for these company codes. Other companies go straight to the report query.
        If UCase(Trim(compcode)) = "SRR64" Or UCase(Trim(compcode)) = "SRR65" Or UCase(Trim(compcode)) = "SRR77" Or UCase(Trim(compcode)) = "SRR78" Or UCase(Trim(compcode)) = "SRR01" Then
            Dim Rssd As SqlDataReader = Nothing
            Dim OldStr, FinStr, StrRno As String
            OldStr = ""
            Dim ChkSno As Boolean = False
            ' The missing-number question is asked only for the book-number filter. Its answer is
            ' used only if the filter block below also runs, which needs a non-blank TxtFilter.
            If Trim(CboFilter.Text) = "RECEIPT BOOK NO" Then
                If MsgBox("Are You Missing Receipt No Show", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "P.Arun") = vbYes Then
                    ChkSno = True
                End If
            End If
            ' Post-filtering needs filter text, a chosen filter kind, and a kind other than NONE.
            ' FULL PAYMENT and PART PAYMENT still need some text in TxtFilter, even though they
            ' never compare it.
            If Trim(TxtFilter.Text) <> "" And Trim(CboFilter.Text) <> "" And UCase(Trim(CboFilter.Text) <> "NONE") = True Then

                ' Remarks is read as slash-separated fields: book number / manual receipt number /
                ' collected by / received by / computerised by / payment flag. Rows that fail the
                ' chosen filter are deleted from the work table by Rno, and the deletes go through
                ' MainCon while this reader is open on TranCon.
                Rssd = SKDATA("Select * from SKFESOV" & Trim(Node_Id) & " Order by Rno", TranCon)
                Do While Rssd.Read = True
                    OldStr = Trim(Rssd!Remarks & "")
                    ' Any row whose Remarks has too few slashes to reach the tested field is
                    ' deleted, and so is any row whose field does not match. Only matching rows
                    ' survive.
                    If Trim(CboFilter.Text) = "RECEIPT BOOK NO" Then
                        If InStr(OldStr, "/") > 0 Then
                            ' Book numbers are compared without regard to case against the text
                            ' before the first slash. For example, "b12" matches Remarks
                            ' "B12/345/AB/CD/EF/FP".
                            If UCase(TxtFilter.Text) = UCase(Mid(OldStr, 1, InStr(OldStr, "/") - 1)) Then
                                ' When the book matches, the second field becomes TmpRecIssNo; in
                                ' the example it becomes 345. It is stored only if a slash follows
                                ' that field. Otherwise the row is kept but TmpRecIssNo stays 0.
                                OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                If InStr(OldStr, "/") > 0 Then
                                    ' The table name carries the TRANDB prefix because this update
                                    ' runs on MainCon, while the table lives in the database that
                                    ' TranCon reads.
                                    If SKCREATE("UpDate " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " Set TmpRecIssNo=" & Val(UCase(Mid(OldStr, 1, InStr(OldStr, "/") - 1))) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry")
                                        Exit Sub
                                    End If
                                End If
                            Else
                                ' The book number differs, so this row is removed from the report.
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry")
                                    Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry")
                                Exit Sub
                            End If
                        End If
                    ElseIf Trim(CboFilter.Text) = "MANUAL RECEIPT NO" Then
                        ' Manual receipt number is the second field. It is tested only if a slash
                        ' follows it, and it is compared case-insensitively with the filter text.
                        If InStr(OldStr, "/") > 0 Then
                            OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                            If InStr(OldStr, "/") > 0 Then
                                ' The empty Then branch keeps the row. Only a mismatch falls
                                ' through to the delete.
                                If UCase(TxtFilter.Text) = UCase(Mid(OldStr, 1, InStr(OldStr, "/") - 1)) Then

                                Else

                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry")
                                        Exit Sub
                                    End If

                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry")
                                    Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry")
                                Exit Sub
                            End If
                        End If
                    ElseIf Trim(CboFilter.Text) = "COLLECTED BY" Then
                        ' Collected-by is the third field. Two leading fields are stripped, and a
                        ' slash must follow the third field for it to be compared.
                        If InStr(OldStr, "/") > 0 Then
                            OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                            If InStr(OldStr, "/") > 0 Then
                                OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                If InStr(OldStr, "/") > 0 Then
                                    If UCase(TxtFilter.Text) = UCase(Mid(OldStr, 1, InStr(OldStr, "/") - 1)) Then

                                    Else

                                        If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                            MsgBox("Create Error Kindly ReTry")
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry")
                                        Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry")
                                    Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry")
                                Exit Sub
                            End If
                        End If
                    ElseIf Trim(CboFilter.Text) = "RECEIVED BY" Then
                        ' Received-by is the fourth field, reached by stripping three fields.
                        ' Remarks with fewer than four slashes lose the row.
                        If InStr(OldStr, "/") > 0 Then
                            OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                            If InStr(OldStr, "/") > 0 Then
                                OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                If InStr(OldStr, "/") > 0 Then
                                    OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                    If InStr(OldStr, "/") > 0 Then
                                        If UCase(TxtFilter.Text) = UCase(Mid(OldStr, 1, InStr(OldStr, "/") - 1)) Then

                                        Else

                                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                                MsgBox("Create Error Kindly ReTry")
                                                Exit Sub
                                            End If
                                        End If
                                    Else
                                        If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                            MsgBox("Create Error Kindly ReTry")
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry")
                                        Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry")
                                    Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry")
                                Exit Sub
                            End If
                        End If
                    ElseIf Trim(CboFilter.Text) = "COMPUTERISED BY" Then

                        ' Computerised-by is the fifth field, reached by stripping four fields. So
                        ' a Remarks value needs at least five slashes to survive this filter.
                        If InStr(OldStr, "/") > 0 Then
                            OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                            If InStr(OldStr, "/") > 0 Then
                                OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                If InStr(OldStr, "/") > 0 Then
                                    OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                    If InStr(OldStr, "/") > 0 Then
                                        OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                        If InStr(OldStr, "/") > 0 Then
                                            If UCase(TxtFilter.Text) = UCase(Mid(OldStr, 1, InStr(OldStr, "/") - 1)) Then

                                            Else
                                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                                    MsgBox("Create Error Kindly ReTry")
                                                    Exit Sub
                                                End If
                                            End If
                                        Else
                                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                                MsgBox("Create Error Kindly ReTry")
                                                Exit Sub
                                            End If
                                        End If
                                    Else
                                        If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                            MsgBox("Create Error Kindly ReTry")
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry")
                                        Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry")
                                    Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry")
                                Exit Sub
                            End If
                        End If
                    ElseIf Trim(CboFilter.Text) = "FULL PAYMENT" Then

                        ' Payment type is the sixth field. It needs five slashes before it but
                        ' none after, and the filter text is ignored.
                        If InStr(OldStr, "/") > 0 Then
                            OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                            If InStr(OldStr, "/") > 0 Then
                                OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                If InStr(OldStr, "/") > 0 Then
                                    OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                    If InStr(OldStr, "/") > 0 Then
                                        OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                        If InStr(OldStr, "/") > 0 Then
                                            OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                            ' Only the first two characters are checked, without
                                            ' regard to case. A sixth field of "fp-x" is kept, and
                                            ' "PP" is deleted under this filter.
                                            If "FP" = UCase(Mid(OldStr, 1, 2)) Then
                                            Else
                                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                                    MsgBox("Create Error Kindly ReTry")
                                                    Exit Sub
                                                End If
                                            End If
                                        Else
                                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                                MsgBox("Create Error Kindly ReTry")
                                                Exit Sub
                                            End If
                                        End If
                                    Else
                                        If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                            MsgBox("Create Error Kindly ReTry")
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry")
                                        Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry")
                                    Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry")
                                Exit Sub
                            End If
                        End If
                    ElseIf Trim(CboFilter.Text) = "PART PAYMENT" Then
                        ' This filter works like FULL PAYMENT, but the sixth field must begin with
                        ' PP for the row to be kept.
                        If InStr(OldStr, "/") > 0 Then
                            OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                            If InStr(OldStr, "/") > 0 Then
                                OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                If InStr(OldStr, "/") > 0 Then
                                    OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                    If InStr(OldStr, "/") > 0 Then
                                        OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                        If InStr(OldStr, "/") > 0 Then
                                            OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                                            ' A Remarks value ending in "/FP" or with fewer than
                                            ' five slashes is removed here.
                                            If "PP" = UCase(Mid(OldStr, 1, 2)) Then
                                            Else
                                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                                    MsgBox("Create Error Kindly ReTry")
                                                    Exit Sub
                                                End If
                                            End If
                                        Else
                                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                                MsgBox("Create Error Kindly ReTry")
                                                Exit Sub
                                            End If
                                        End If
                                    Else
                                        If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                            MsgBox("Create Error Kindly ReTry")
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                        MsgBox("Create Error Kindly ReTry")
                                        Exit Sub
                                    End If
                                End If
                            Else
                                If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry")
                                    Exit Sub
                                End If
                            End If
                        Else
                            If SKCREATE("Delete from " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry")
                                Exit Sub
                            End If
                        End If
                    End If


                Loop
                OldStr = ""
                ' This runs only after the book filter has set TmpRecIssNo on the kept rows, so
                ' the gaps it finds are gaps in the chosen book's manual numbers.
                If Trim(CboFilter.Text) = "RECEIPT BOOK NO" And ChkSno = True Then
                    Dim Start, Endo, Fin As Integer
                    ' Val makes cancelled or non-numeric input 0. If Start is greater than End the
                    ' loop does not run, and 0 always finds existing rows because TmpRecIssNo
                    ' defaults to 0.
                    Start = Val(InputBox("Enter the Start Number"))
                    Endo = Val(InputBox("Enter the End Number"))
                    For Fin = Start To Endo
                        ' The reader is assigned again for each number. A number counts as present
                        ' if any row has it in TmpRecIssNo.
                        Rssd = SKDATA("Select * from SKFESOV" & Trim(Node_Id) & " where TmpRecIssNo=" & Fin, TranCon)
                        If Rssd.Read = False Then
                            ' A missing number gets a placeholder row holding only the number, an
                            ' empty RecdBy and Sno 0, so it shows in the detail block with null
                            ' amounts and names.
                            If SKCREATE("insert into " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " (TmpRecIssNo,RecdBy,Sno) values (" & Fin & ",'',0)", MainCon) = False Then
                                MsgBox("Create Error Kindly ReTry")
                                Exit Sub
                            End If
                        End If
                    Next
                End If
                ' After filtering, each remaining row is given an operator full name in Remark1.
                ' The name is looked up from the third Remarks field, the collected-by short name.
                ' For example, "B12/345/AB/CD/EF/FP" looks up Oper_ShName 'AB'.
                Rssd = SKDATA("Select * from SKFESOV" & Trim(Node_Id) & " Order by Rno", TranCon)
                Do While Rssd.Read = True
                    OldStr = Trim(Rssd!remarks & "")
                    If InStr(OldStr, "/") > 0 Then
                        OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                        If InStr(OldStr, "/") > 0 Then
                            OldStr = Mid(OldStr, InStr(OldStr, "/") + 1)
                            If InStr(OldStr, "/") > 0 Then
                                ' The short name is quoted with single quotes doubled. If no
                                ' operator matches, the subquery yields NULL and Remark1 becomes
                                ' NULL. Rows with fewer than three slashes keep the Remark1 copied
                                ' from MemberTrans.
                                If SKCREATE("Update " & TRANDB & ".Dbo.SKFESOV" & Trim(Node_Id) & " Set Remark1=(select top 1 OperName from Operator where Oper_ShName='" & Replace(Mid(OldStr, 1, InStr(OldStr, "/") - 1), "'", "''") & "') where Rno=" & Val(Rssd!Rno & ""), MainCon) = False Then
                                    MsgBox("Create Error Kindly ReTry")
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                Loop
            End If
        End If

        ' Detail rows get Sno 0 and a signed Amount: issues (RecIss other than R) turn negative,
        ' so 200 issued shows as -200. With ChkTamil checked, CusNameT and AreaNameT are used when
        ' they are not empty, and CusName and AreaName otherwise. The column order here sets the
        ' grid's column indexes below.
        Str = "Select CusCode,RDate,RecDate,BillDate,FestivalName," & IIf(ChkTamil.Checked = True, "(Case when isnull(CusNameT,'')<>'' then CusNameT else CusName end)", "CusName") & " Name," & IIf(ChkTamil.Checked = True, "(Case when isnull(AreaNameT,'')<>'' then AreaNameT else AreaName end)", "AreaName") & " AreaName,(case when RecIss='R' then Amount else -Amount end) Amount,RecIss,RecIssno,RecdBy,TotAmount RecdAmount,ChqNo,ChqDate,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,InvoiceNo,Amounts,Discount,TDS,Others,OthersAc,TmpRecIssNo,0 Sno,BillNo,BranchName,ProjectCode,BType,FestivalCode from SKFESOV" & Trim(Node_Id) & " "
        ' The grand total row has Sno 2, so it sorts after everything else. It sums the signed net
        ' Amount and the signed raw Amounts, but Discount, TDS and Others are summed without sign.
        ' The union takes its column names from the first select, so 'TOTAL' lands in the Name
        ' column.
        Str = Str + " union all Select Null CusCode,Null RDate,Null RecDate,Null BillDate,Null FestivalName,'TOTAL' CusName,Null AreaName,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null RecdBy,Null RecdAmount,Null ChqNo,Null ChqDate,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null InvoiceNo,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,sum(Discount) Discount,sum(TDS) TDS,sum(Others) Others,Null OthersAc,Null TmpRecIssNo,2 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null FestivalCode from SKFESOV" & Trim(Node_Id) & " O "
        ' One subtotal row per RecdBy value, with Sno 1. It keeps RecdBy so the subtotals sit
        ' between the details and the grand total, each labelled with its payment mode.
        Str = Str + " union all Select Null CusCode,Null RDate,Null RecDate,Null BillDate,Null FestivalName,'TOTAL' CusName,Null AreaName,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,RecdBy,Null RecdAmount,Null ChqNo,Null ChqDate,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null InvoiceNo,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,sum(Discount) Discount,sum(TDS) TDS,sum(Others) Others,Null OthersAc,Null TmpRecIssNo,1 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null FestivalCode from SKFESOV" & Trim(Node_Id) & " O group by RecdBy "
        If UCase(Trim(compcode)) = "SRR64" Or UCase(Trim(compcode)) = "SRR65" Or UCase(Trim(compcode)) = "SRR77" Or UCase(Trim(compcode)) = "SRR78" Or UCase(Trim(compcode)) = "SRR01" Then

            ' Answering Yes leaves the method before the fill, so MsfView keeps whatever it showed
            ' before. The Finally block still disposes ConRep.
            If MsgBox("Abstruct Report", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "P.Arun") = vbYes Then
                Exit Sub
            Else
                ' Collector-wise order groups rows by Remark1, which holds operator names only
                ' where the Remarks lookup above ran. Within a collector, rows sort by date,
                ' receipt number and then the manual number.
                If MsgBox("Collector Wise Report", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "P.Arun") = vbYes Then
                    Str = Str & " order by Sno,Remark1,Rdate,RecIssNo,TmpRecIssNo "
                Else
                    If ChkRecdBy.Checked = True Then
                        Str = Str & " order by Sno,RecdBy,Rdate,RecIssNo "
                    Else
                        Str = Str & " order by Sno,Rdate,RecIssNo "
                    End If
                End If
            End If
        Else
            If ChkRecdBy.Checked = True Then
                Str = Str & " order by Sno,RecdBy,Rdate,RecIssNo "
            Else
                Str = Str & " order by Sno,Rdate,RecIssNo "
            End If
        End If
        ' The fill runs on ConRep against the work table as it now stands after creation and any
        ' filtering, placeholder inserts and Remark1 updates.
        Dap = New SqlDataAdapter(Str, ConRep)
        DsView = New DataSet
        Dap.Fill(DsView, "SKSuperOutView" & Node_Id)
        With MsfView
            ' With no fixed columns, grid column 0 is the first query column, CusCode. From here
            ' on, each index matches the position in the select list above.
            .Cols.Fixed = 0
            ' The data source is cleared first so the grid drops the previous binding and rebuilds
            ' its columns from the new table.
            .DataSource = Nothing
            .DataSource = DsView.Tables("SKSuperOutView" & Node_Id)

            .Refresh()
            ' The visible columns are RecDate (2), FestivalName (4), Name (5), AreaName (6),
            ' Amount (7), RecIssno (9), RecdBy (10), ChqNo (12), ChqDate (13) and Remarks (19).
            ' Adding or reordering query columns shifts these indexes.
            .Cols(0).Visible = False
            .Cols(1).Visible = False
            .Cols(2).Width = 100
            .Cols(3).Visible = False
            .Cols(4).Width = 200
            .Cols(5).Width = 250
            .Cols(6).Width = 100
            .Cols(7).Width = 100
            .Cols(8).Visible = False
            .Cols(9).Width = 100
            .Cols(10).Width = 100

            .Cols(11).Visible = False
            .Cols(12).Width = 100
            .Cols(13).Width = 100


            .Cols(14).Visible = False
            .Cols(15).Visible = False
            .Cols(16).Visible = False
            .Cols(17).Visible = False
            .Cols(18).Visible = False
            .Cols(19).Width = 300

            .Cols(20).Visible = False
            .Cols(21).Visible = False
            .Cols(22).Visible = False
            .Cols(23).Visible = False
            .Cols(24).Visible = False
            .Cols(25).Visible = False
            .Cols(26).Visible = False
            .Cols(27).Visible = False
            .Cols(28).Visible = False
            .Cols(29).Visible = False
            .Cols(30).Visible = False
            .Cols(31).Visible = False
            .Cols(32).Visible = False
            .Cols(33).Visible = False

            ' AutoSizeCols runs after the fixed widths above, so column widths end up sized to the
            ' loaded content.
            .AutoSizeCols()
            .Refresh()
        End With
        Finally
            ' Disposing here closes the report connection on every path out of the Try, including
            ' the early Exit Sub calls after failed table changes.
            ConRep.Dispose()
        End Try
    End Sub

End Class
