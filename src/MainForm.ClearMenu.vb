' Runs maintenance jobs from the Clear menu, each behind its own Yes/No prompt that defaults to
' No: an optional consett(False) call, copying SEstNo into BillNo on sales and sales-return
' estimates, re-syncing procode on stock tables from MAINDB's subproduct table, and, for selected
' compcode values, rebuilding OfferRateMaster piece counts from inventorytrans in TRANDB. All SQL
' runs through SKCREATE on BackCon, TranCon or MainCon, and its Boolean result is treated as
' success. The stock rebuilds stage totals in a RateM work table that SKCLEAR is called on first,
' then adjust or replace OfferRateMaster rows, so their statements must run in the order written.
Imports System.Data.OleDb
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub MnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuClear.Click
        BootYN = False
        ' From here on every runtime error is skipped and execution continues with the next
        ' statement, so closing file numbers that were never opened does not stop the handler, and
        ' neither does a failed statement.
        On Error Resume Next
        FileClose(1)
        FileClose(111)
        FileClose(2)
        FileClose(22)

        If MsgBox("Are Confirm Clear", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "S.Solsatro") = MsgBoxResult.Yes Then
            consett(False)
        End If
        ' Each row whose BillNo starts with SA (sales) or SR (returns) gets BillNo replaced by
        ' SEstNo; a failure shows a message but the later prompts still run.
        If MsgBox("Bill UpDate", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "S,Solsatro") = MsgBoxResult.Yes Then
            If SKCREATE("Update EstSales Set BillNo=SEstNo where Billno like 'SA%' ", BackCon) = True Then
            Else
                MsgBox("Failed Kindly ReTry")
            End If
            If SKCREATE("Update EstSalesReturn Set BillNo=SEstNo where Billno like 'SR%' ", BackCon) = True Then
            Else
                MsgBox("Failed Kindly ReTry")
            End If
        End If

        If MsgBox("Product UpDate", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "S,Solsatro") = MsgBoxResult.Yes Then
            ' Joins each stock row to subproduct on subcode and copies subproduct's procode only
            ' where the two differ, so rows already in step are left alone.
            SKCREATE("update Taged set procode=b.procode from Taged a," & MAINDB & ".dbo.subproduct b  where a.subcode = b.subcode  and a.procode<>b.procode", TranCon)
            SKCREATE("update NonTaged set procode=b.procode from NonTaged a," & MAINDB & ".dbo.subproduct b  where a.subcode = b.subcode  and a.procode<>b.procode", TranCon)

            If UCase(Trim(compcode)) = "SRR95" Then
                ' The database name joins a prefix to two numbers read from TRANDB's 6th–7th and
                ' 8th–9th characters; for a TRANDB of ABCDE2324 this yields SRR962324. Val drops
                ' leading zeros, so 05 becomes 5.
                SKCREATE("update SRR96" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.Taged set procode=b.procode from SRR96" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.Taged a," & MAINDB & ".dbo.subproduct b  where a.subcode = b.subcode  and a.procode<>b.procode", TranCon)
                SKCREATE("update SRR96" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.NonTaged set procode=b.procode from SRR96" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.NonTaged a," & MAINDB & ".dbo.subproduct b  where a.subcode = b.subcode  and a.procode<>b.procode", TranCon)

                SKCREATE("update SRR97" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.Taged set procode=b.procode from SRR97" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.Taged a," & MAINDB & ".dbo.subproduct b  where a.subcode = b.subcode  and a.procode<>b.procode", TranCon)
                SKCREATE("update SRR97" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.NonTaged set procode=b.procode from SRR97" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.NonTaged a," & MAINDB & ".dbo.subproduct b  where a.subcode = b.subcode  and a.procode<>b.procode", TranCon)

                SKCREATE("update SRRAJ" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.Taged set procode=b.procode from SRRAJ" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.Taged a," & MAINDB & ".dbo.subproduct b  where a.subcode = b.subcode  and a.procode<>b.procode", TranCon)
                SKCREATE("update SRRAJ" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.NonTaged set procode=b.procode from SRRAJ" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.NonTaged a," & MAINDB & ".dbo.subproduct b  where a.subcode = b.subcode  and a.procode<>b.procode", TranCon)

                SKCREATE("update SRRAS" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.Taged set procode=b.procode from SRRAS" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.Taged a," & MAINDB & ".dbo.subproduct b  where a.subcode = b.subcode  and a.procode<>b.procode", TranCon)
                SKCREATE("update SRRAS" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.NonTaged set procode=b.procode from SRRAS" & Val(Mid(TRANDB, 6, 2)) & Val(Mid(TRANDB, 8, 2)) & ".Dbo.NonTaged a," & MAINDB & ".dbo.subproduct b  where a.subcode = b.subcode  and a.procode<>b.procode", TranCon)


            End If
        End If

        If UCase(Trim(compcode)) = "SRR77" Or UCase(Trim(compcode)) = "SRR64" Then
            If MsgBox("Stock UpDate", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "S,Solsatro") = MsgBoxResult.Yes Then
                SKCLEAR("RateM", MainCon)
                ' Offer rows with no PPieces are flagged DE='Y' first, so neither the OPcs
                ' subquery nor the update below counts them.
                If SKCREATE("update OfferRateMaster set DE='Y' WHERE ISNULL(PPIECES,0)= 0", MainCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                ' Per EanCode, BalPcs is receipts minus issues from inventorytrans, and OPcs is
                ' the PPieces+RPieces-IPieces total of the EanCode's live offer rows.
                If SKCREATE("select SUM(case when RecIss='R' then pieces else -pieces end) BalPcs,Eancode,(select sum((isnull(PPieces,0)+isnull(RPieces,0))-isnull(IPieces,0)) from offerratemaster where eancode=D.EanCode and ISNULL(de,'')<>'Y') OPcs into RateM from " & TRANDB & ".Dbo.inventorytrans D where  ISNULL(de,'')<>'Y' group by EanCode", MainCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                ' Adding BalPcs-OPcs to RPieces makes a row's stock match the ledger: with PPieces
                ' 5, RPieces 3, IPieces 1 (OPcs 7) and BalPcs 10, RPieces becomes 6 and the total
                ' 10.
                If SKCREATE("update OfferRateMaster set RPieces=isnull(RPieces,0)+(isnull(B.BalPcs,0)-isnull(OPcs,0)) from OfferRateMaster A,RateM B where isnull(A.De,'')<>'Y' and A.EanCode=B.EanCode", MainCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                MsgBox("Finished")
            End If
        ElseIf UCase(Trim(compcode)) = "SRR90" Or UCase(Trim(compcode)) = "SRR91" Or UCase(Trim(compcode)) = "SRR92" Or UCase(Trim(compcode)) = "SRRAC" Or UCase(Trim(compcode)) = "SRRAD" Or UCase(Trim(compcode)) = "SRRB0" Or UCase(Trim(compcode)) = "SRRAE" Or UCase(Trim(compcode)) = "SRRAV" Or UCase(Trim(compcode)) = "SRRA9" Then
            If MsgBox("Stock UpDate", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "S,Solsatro") = MsgBoxResult.Yes Then
                SKCLEAR("RateM", MainCon)
                ' Same steps as the branch above, but only for rows of DefaultBranch, and RateM is
                ' keyed on EanCode, Branch and SubCode together.
                If SKCREATE("update OfferRateMaster set DE='Y' WHERE ISNULL(PPIECES,0)= 0 and isnull(Branch,0)=" & Val(DefaultBranch), MainCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                If SKCREATE("select SubCode,Branch,SUM(case when RecIss='R' then pieces else -pieces end) BalPcs,Eancode,(select sum((isnull(PPieces,0)+isnull(RPieces,0))-isnull(IPieces,0)) from offerratemaster where eancode=D.EanCode and SubCode=D.SubCode and ISNULL(de,'')<>'Y') OPcs into RateM from " & TRANDB & ".Dbo.inventorytrans D where  ISNULL(de,'')<>'Y'  and isnull(Branch,0)=" & Val(DefaultBranch) & " group by EanCode,Branch,SubCode", MainCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                ' The update must match on SubCode and Branch as well as EanCode, because RateM
                ' holds one row per combination of the three.
                If SKCREATE("update OfferRateMaster set RPieces=isnull(RPieces,0)+(isnull(B.BalPcs,0)-isnull(OPcs,0)) from OfferRateMaster A,RateM B where isnull(A.De,'')<>'Y' and A.SubCode=B.SubCode and isnull(a.Branch,0)=" & Val(DefaultBranch) & " and A.Branch=B.Branch and A.EanCode=B.EanCode", MainCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                MsgBox("Finished")
            End If
        ElseIf UCase(Trim(compcode)) = "SRR47" Then
            If MsgBox("Stock UpDate", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "S,Solsatro") = MsgBoxResult.Yes Then
                SKCLEAR("RateM", MainCon)
                SKCLEAR("RateM2", MainCon)
                ' Moves every offer row into DefaultBranch first, so the branch filters in the
                ' following statements cover the whole table.
                If SKCREATE("update OfferRateMaster set Branch=" & Val(DefaultBranch) & " where isnull(Branch,0)<>" & Val(DefaultBranch), MainCon) = True Then
                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                ' Groups ledger balances by every item attribute (size, colour, design, style,
                ' brand, MRP), treating nulls as 0, so each RateM row describes one distinct stock
                ' line.
                If SKCREATE("select SubCode,Branch,SUM(case when RecIss='R' then pieces else -pieces end) BalPcs,Eancode,(select sum((isnull(PPieces,0)+isnull(RPieces,0))-isnull(IPieces,0)) from offerratemaster where eancode=D.EanCode and SubCode=D.SubCode and ISNULL(de,'')<>'Y' and isnull(SizeCode,0)=isnull(D.SizeCode,0) and isnull(ColourCode,0)=isnull(D.ColourCode,0) and isnull(DesignCode,0)=isnull(D.DesignCode,0) and isnull(StyleCode,0)=isnull(D.StyleCode,0) and isnull(Brand,0)=isnull(D.Brand,0) and isnull(mrp,0)=isnull(D.mrp,0)) OPcs,isnull(SizeCode,0) SizeCode,isnull(ColourCode,0) ColourCode,isnull(DesignCode,0) DesignCode,isnull(StyleCode,0) StyleCode,isnull(Brand,0) Brand,isnull(mrp,0) MRP into RateM from " & TRANDB & ".Dbo.inventorytrans D where  ISNULL(de,'')<>'Y'  and isnull(Branch,0)=" & Val(DefaultBranch) & " group by EanCode,Branch,SubCode,isnull(SizeCode,0),isnull(ColourCode,0),isnull(DesignCode,0),isnull(StyleCode,0),isnull(Brand,0),isnull(mrp,0)", MainCon) = True Then
                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                ' Instead of adjusting counts, all live rows of the branch are retired with a
                ' timestamped DelReason; replacements are inserted below, so this must run after
                ' RateM is filled.
                If SKCREATE("update OfferRateMaster set DE='Y',DelReason='Stock UpDate " & Now.ToString("dd/MMM/yyyy hh:mm:ss tt") & "' WHERE isnull(de,'')<>'Y' and isnull(Branch,0)=" & Val(DefaultBranch), MainCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                ' Lines with zero or negative balance are dropped so that no offer row is created
                ' for stock that is not on hand.
                If SKCREATE("Delete from RateM where isnull(BalPcs,0)<= 0 ", MainCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                ' Runs on TranCon without a database prefix and writes into MAINDB, collecting the
                ' lowest purchase and sale rate from purchase receipts (btype PU) for each item
                ' combination.
                If SKCREATE("select branch,SizeCode,EanCode,ColourCode,DesignCode,StyleCode,brand,subcode,mrp,min(purrate) PurRate,min(salrate) SalRate into " & MAINDB & ".dbo.RateM2 from inventorytrans where isnull(de,'')<>'Y' and reciss='R' and btype='PU' group by branch,SizeCode,EanCode,ColourCode,DesignCode,StyleCode,brand,subcode,mrp", TranCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                ' New rows take BalPcs as RPieces and MRP as both rates for now, and are marked
                ' Active='X' so the next statement can find exactly these rows.
                If SKCREATE("insert into OfferRateMaster(SubCode,Branch,EanCode,RPieces,SizeCode,ColourCode,DesignCode,StyleCode,Brand,MRP,SalRate,PurRate,Active) select SubCode,Branch,EanCode,BalPcs,SizeCode,ColourCode,DesignCode,StyleCode,Brand,MRP,MRP SalRate,MRP PurRate,'X' from RateM ", MainCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                ' Replaces the MRP placeholders with the rates from RateM2 on a null-tolerant
                ' match of all attributes; rows with no purchase receipt keep MRP as their rates.
                If SKCREATE("update offerratemaster set PurRate=B.PurRate,SalRate=B.SalRate from offerratemaster A,RateM2 b where isnull(a.branch,0)=isnull(b.branch,0) and isnull(a.SizeCode,0)=isnull(b.SizeCode,0) and isnull(a.EanCode,'')=isnull(b.EanCode ,'') and isnull(a.ColourCode,0)=isnull(b.ColourCode,0) and isnull(a.designCode,0)=isnull(b.designCode,0) and isnull(a.StyleCode,0)=isnull(b.StyleCode,0) and isnull(a.brand,0)=isnull(b.brand,0) and isnull(a.subcode,0)=isnull(b.subcode ,0) and isnull(a.mrp,0)=isnull(b.mrp,0) and isnull(a.Active,'')='X'", MainCon) = True Then

                Else
                    MsgBox("Failed Kindly ReTry")
                    Exit Sub
                End If
                MsgBox("Finished")
            End If
        End If

    End Sub

End Class
