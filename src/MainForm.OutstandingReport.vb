Imports Microsoft.Win32
Imports LORVAREL.CLS
Imports LORVAREL.OrderProcess
Imports LORVAREL.clsProcess
Imports LORVAREL.ClsTax
Imports System.Text.RegularExpressions
Imports System.Math
Imports C1.Win.C1FlexGrid
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the outstanding grid in one of several modes: all parties or one party,
    ''' per-transaction or per-bill, optional openings, bill-date filter, customer summary. It then
    ''' sets the credit, debit and balance totals.
    ''' </summary>
    Public Sub FillOutStandings(ByVal StrBillDateFilter As String)
        Dim crs As SqlClient.SqlDataReader = Nothing
        Dim BillNo As String
        Dim BillDate, RDate As Date
        Dim StrSql As String
        Dim StrFilter As String
        Dim StrOpnFilter As Boolean = False
        StrSql = ""
        ' The totals are built up with Val(Text) as rows are read, so they must start empty.
        TxtTotCr.Text = "" : TxtTotDr.Text = "" : TxtTotBal.Text = ""
        ' The party code is the text after the backtick; for example, "ABC`125" gives 125. With no
        ' selection, or text that gives 0, all parties are reported.
        If Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            StrFilter = ""
            ' For these company codes, the category list is reduced to VENDOR alone whenever no
            ' single party is chosen.
            If (UCase(Trim(compcode)) = "SRR61" Or UCase(Trim(compcode)) = "SRR62" Or UCase(Trim(compcode)) = "SRR63") Then
                Me.CboCategory.Items.Clear()
                Me.CboCategory.Items.Add("VENDOR")
                Me.CboCategory.Text = "VENDOR"
            End If
            If Trim(CboCategory.Text) = "" Or Trim(CboCategory.Text) = "ALL" Then
            Else
                ' Single quotes in the category are doubled so the value stays one SQL string
                ' literal.
                StrFilter = StrFilter & " and O.cuscode in(Select cuscode from " & MAINDB & ".Dbo.customer where isnull(category,'')='" & Replace(Trim(CboCategory.Text), "'", "''") & "') "
            End If
            If Not Trim(Mid(CboAreaMaster.Text, InStr(CboAreaMaster.Text, "`") + 1)) = "" Then
                StrFilter = StrFilter & " and O.cuscode in(select distinct cuscode from " & MAINDB & ".Dbo.Customer where isnull(AreaCode,'')='" & Replace(Trim(Mid(CboAreaMaster.Text, InStr(CboAreaMaster.Text, "`") + 1)), "'", "''") & "')"
            End If
            If ChkTransaction.Checked Then
                ' Asked only in transaction mode. Yes adds one opening-balance row per customer
                ' ahead of the dated entries.
                If MsgBox("With Opening", MsgBoxStyle.YesNo, "S.Solsatro") = MsgBoxResult.Yes Then
                    StrOpnFilter = True
                End If
                If Trim(CboCategory.Text) = "" Or Trim(CboCategory.Text) = "ALL" Then
                    If StrOpnFilter Then
                        StrSql = "Select 0 Sno,o.cuscode,0 RecIssNo,'' BillNo,'' invoiceno,'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' rdate,(case when sum(case when o.reciss='R' then o.amount else -o.amount end)>0 then 'R' else 'I' end) reciss,(case when sum(case when o.reciss='R' then o.amount else -o.amount end)>0 then sum(case when o.reciss='R' then o.amount else -o.amount end) else sum(case when o.reciss='R' then o.amount else -o.amount end)*-1 end) Amount,C.CusName CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName,'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' BillDate from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where rdate <'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y' and isnull(Billno,'')<>'' " & StrFilter & " "
                        If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                        ' The having clause drops customers whose opening nets to zero, so only
                        ' non-zero openings are added.
                        StrSql = StrSql & " group by C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,o.cuscode,C.AreaCode having isnull(sum(case when o.reciss='R' then o.amount else -o.amount end),0)<>0 "
                        StrSql = StrSql & " union all"
                    End If
                    ' Openings use rdate strictly before the from-date and details use between
                    ' from and to, inclusive at both ends. No entry is counted in both parts of
                    ' the union.
                    StrSql = StrSql & " Select 1 Sno,o.cuscode,o.RecIssNo,o.BillNo,o.invoiceno,o.rdate,o.reciss,o.amount,C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName,o.BillDate from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where rdate between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' and isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y'  and isnull(Billno,'')<>''  " & StrFilter & " "
                    If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                    If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                    StrSql = StrSql & " Order by  Cusname,Sno,RDate,BillNo"
                Else
                    If StrOpnFilter Then
                        StrSql = "Select 0 Sno,o.cuscode,0 RecIssNo,'' BillNo,'' invoiceno,'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' rdate,(case when sum(case when o.reciss='R' then o.amount else -o.amount end)>0 then 'R' else 'I' end) reciss,(case when sum(case when o.reciss='R' then o.amount else -o.amount end)>0 then sum(case when o.reciss='R' then o.amount else -o.amount end) else sum(case when o.reciss='R' then o.amount else -o.amount end)*-1 end) Amount,C.CusName CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName,'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' BillDate from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where rdate <'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y' and isnull(Billno,'')<>''   " & StrFilter & " "
                        If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                        StrSql = StrSql & " group by C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,o.cuscode,C.AreaCode having isnull(sum(case when o.reciss='R' then o.amount else -o.amount end),0)<>0 "
                        StrSql = StrSql & " union all "
                    End If
                    StrSql = StrSql & " Select 1 Sno,o.cuscode,o.RecIssNo,o.BillNo,o.invoiceno,o.rdate,o.reciss,o.amount,C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName,o.BillDate from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where rdate between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' and isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y' and isnull(Billno,'')<>''  " & StrFilter & " "
                    If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                    If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                    StrSql = StrSql & " Order by  Cusname,Sno,RDate,BillNo"
                End If
            Else
                If UCase(Trim(compcode)) = "SRR77" Then
                Else
                    ' A "Y" argument switches to bill-date mode, except for the SRR77 company
                    ' code: only unsettled bills whose earliest entry falls inside the date range
                    ' are listed.
                    If StrBillDateFilter = "Y" Then StrOpnFilter = True
                End If
                If Trim(CboCategory.Text) = "" Or Trim(CboCategory.Text) = "ALL" Then
                    If StrOpnFilter Then
                        StrSql = "Select *,C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y' and Billno in(select BillNo from outstanding D where isnull(de,'')<>'Y' "
                        ' Project and branch are applied twice. The subquery filter decides which
                        ' bills count as unsettled within that project or branch, and the outer
                        ' filter decides which of their rows are shown.
                        If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(D.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(D.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                        StrSql = StrSql & " group by billno,CusCode having sum(Case when RecIss='I' then Amount else -Amount end)<>0 and MIN(RDate) Between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "') and isnull(Billno,'')<>''  " & StrFilter & " "
                        If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                        StrSql = StrSql & " Order by  C.CusName,BillNo,RDate"
                    Else
                        ' RDates is the earliest live entry date of each bill for that customer.
                        ' It is used only to order a customer's bills by when they started.
                        StrSql = "Select (select Min(RDate) from Outstanding where BillNo=O.BillNo and ISNULL(de,'')<>'Y' and Cuscode=O.Cuscode) RDates,*,C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y' and Billno in(Select distinct Billno from outstanding where isnull(de,'')<>'Y' "
                        If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                        StrSql = StrSql & " group by billno,cuscode having sum(case when reciss='R' then amount else -amount end)<>0) and isnull(Billno,'')<>''  " & StrFilter & " "
                        If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                        ' With areas shown, rows group by area first; otherwise each customer's
                        ' bills are listed in order of their first entry.
                        If ChkAreaShow.Checked Then StrSql = StrSql & " Order by  AreaName,C.CusName,BillNo,RDate" Else StrSql = StrSql & " Order by  C.CusName,RDates,BillNo,RDate"
                    End If
                Else
                    If StrOpnFilter Then
                        StrSql = "Select *,C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y' and Billno in(select BillNo from outstanding D where isnull(de,'')<>'Y' "
                        If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(D.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(D.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                        StrSql = StrSql & " group by billno,CusCode having sum(Case when RecIss='I' then Amount else -Amount end)<>0 and MIN(RDate) Between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "') and isnull(Billno,'')<>''  " & StrFilter & " "
                        If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                        StrSql = StrSql & " Order by  C.CusName,BillNo,RDate"
                    Else
                        StrSql = "Select *,C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y' and Billno in(Select distinct Billno from outstanding where isnull(de,'')<>'Y' "
                        If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                        StrSql = StrSql & " group by billno,cuscode having sum(case when reciss='R' then amount else -amount end)<>0) and isnull(Billno,'')<>'' " & StrFilter & " "
                        If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                        If ChkAreaShow.Checked Then StrSql = StrSql & " Order by  AreaName,C.CusName,BillNo,RDate" Else StrSql = StrSql & " Order by  C.CusName,BillNo,RDate"
                    End If
                End If
            End If
        Else
            If ChkTransaction.Checked Then
                If MsgBox("With Opening", MsgBoxStyle.YesNo, "S.Solsatro") = MsgBoxResult.Yes Then
                    StrOpnFilter = True
                End If
                If StrOpnFilter Then
                    ' The opening row is labelled 'Opening' in the name column instead of the
                    ' customer name.
                    StrSql = "Select 0 Sno,o.cuscode,0 RecIssNo,'' BillNo,'' invoiceno,'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' rdate,(case when sum(case when o.reciss='R' then o.amount else -o.amount end)>0 then 'R' else 'I' end) reciss,(case when sum(case when o.reciss='R' then o.amount else -o.amount end)>0 then sum(case when o.reciss='R' then o.amount else -o.amount end) else sum(case when o.reciss='R' then o.amount else -o.amount end)*-1 end) Amount,'Opening' CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName,'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' BillDate from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where rdate <'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y' and o.CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & " and isnull(Billno,'')<>'' "
                    If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                    If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                    ' No having clause here: a single party whose earlier entries net to zero
                    ' still gets an opening row, shown as 'I' with amount 0.
                    StrSql = StrSql & " group by C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,o.cuscode,C.AreaCode "
                    StrSql = StrSql & " union all "
                End If
                ' With a party selected, the category and area filters (StrFilter) are not
                ' applied; only party, project and branch restrict rows.
                StrSql = StrSql & " Select 1 Sno,o.cuscode,o.RecIssNo,o.BillNo,o.invoiceno,o.rdate,o.reciss,o.amount,C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName,o.BillDate from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where rdate between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' and isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y' and o.CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & " and isnull(Billno,'')<>''"
                If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                ' The opening row carries the from-date and an empty BillNo. It sorts ahead of any
                ' entry dated the same day.
                StrSql = StrSql & " Order by  RDate,BillNo"
            Else
                StrSql = "Select *,C.CusName,C.DoorNo,C.Add1,C.Add2,C.Add3,C.Area,C.City,C.Pincode,C.Phone,C.Cell,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=C.AreaCode) AreaName from Outstanding o left join " & MAINDB & ".Dbo.Customer C on C.Cuscode=O.Cuscode Where isnull(o.de,'')<>'Y' and isnull(c.de,'')<>'Y' and o.CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & " and Billno in(Select distinct Billno from outstanding where isnull(de,'')<>'Y'  and CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & " "
                If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                ' Grouping by bill number alone is enough here because the subquery is already
                ' limited to one customer.
                StrSql = StrSql & " group by billno having sum(case when reciss='R' then amount else -amount end)<>0) and isnull(Billno,'')<>'' "
                If Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.ProjectCode,0)=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1)))
                If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) > 0 Then StrSql = StrSql & " and isnull(O.Branch,0)=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
                StrSql = StrSql & " Order by  BillNo,RDate"
            End If
        End If
        crs = SkDATA(StrSql, TranCon)
        With Msf
            .Visible = True
            .Clear()
            ' The grid always has 15 columns. Column 11 holds the grid row number, column 13 is
            ' hidden and column 14 holds BDays.
            .Rows.Count = 1 : .Cols.Count = 15
            .Top = 365 : .Height = 340
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "RDate"
            .Item(.Row, 1) = "CusCode"
            .Item(.Row, 2) = "Name"
            .Item(.Row, 3) = "Payment"
            .Item(.Row, 4) = "Receipt"
            .Item(.Row, 5) = "Pending"
            .Item(.Row, 6) = "Days"
            .Item(.Row, 7) = "BillNo"
            .Item(.Row, 8) = "InvNo"
            .Item(.Row, 9) = "Cell"
            .Item(.Row, 10) = "Address"
            .Item(.Row, 11) = "Rno"
            .Item(.Row, 12) = "Area"
            .Cols(13).Visible = False
            .Item(.Row, 14) = "BDays"
            ' The area column appears only when area display is chosen.
            If ChkAreaShow.Checked = False Then .Cols(12).Visible = False
            .Cols(0).Width = 85
            ' A width of 0 hides a column but keeps its value, which the scratch-table copy below
            ' reads back.
            .Cols(1).Width = 0
            .Cols(2).Width = 320
            .Cols(3).Width = 0
            .Cols(4).Width = 0
            .Cols(5).Width = 100
            .Cols(6).Width = 45
            .Cols(7).Width = 0
            .Cols(8).Width = 100
            .Cols(9).Width = 0
            .Cols(10).Width = 0
            .Cols(11).Width = 45
            .Cols(14).Width = 45
            BillNo = ""

            ' Transaction mode without summary gives one grid row per ledger entry with no merging
            ' and no blanking of zeros.
            If ChkTransaction.Checked = True And ChkSummary.Checked = False Then
                Do While crs.Read
                    RDate = Format(crs!Rdate, "dd/MMM/yyyy")
                    BillDate = Format(crs!Billdate, "dd/MMM/yyyy")
                    .Rows.Count = .Rows.Count + 1 : .Row = .Rows.Count - 1
                    RDate = Format(crs!Rdate, "dd/MMM/yyyy")
                    BillNo = crs!BillNo & ""
                    ' For these company codes the first column shows the bill date instead of the
                    ' entry date.
                    If UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Then
                        .Item(.Row, 0) = Format(crs!BillDate, "dd/MMM/yyyy")
                    Else
                        .Item(.Row, 0) = Format(crs!RDate, "dd/MMM/yyyy")
                    End If
                    ' Bill and invoice numbers are cut to 30 characters, the name and contact to
                    ' 49 and the address to 499, to fit the scratch-table columns.
                    .Item(.Row, 7) = Mid(crs!BillNo & "", 1, 30)
                    ' The invoice column falls back to the receipt/issue number when the invoice
                    ' number is blank.
                    .Item(.Row, 8) = Mid(IIf(Trim(crs!InvoiceNo & "") = "", Trim(crs!recissno & ""), Trim(crs!InvoiceNo & "")), 1, 30)
                    .Item(.Row, 2) = Mid(crs!CusName & "", 1, 49)
                    .Item(.Row, 9) = Mid(Trim(crs!Cell & " ") & Trim(crs!Phone & " "), 1, 49)
                    .Item(.Row, 10) = Mid(Trim(crs!DoorNo & " ") & Trim(crs!Add1 & " ") & Trim(crs!Add2 & " ") & Trim(crs!Add3 & " ") & Trim(crs!Area & " ") & Trim(crs!City & " ") & Trim(crs!Pincode & " "), 1, 499)
                    .Item(.Row, 1) = crs!CusCode & ""
                    .Item(.Row, 11) = .Row
                    .Item(.Row, 12) = Trim(crs!AreaNAme & "")
                    ' 'R' entries add to Receipt and the credit total; every other value adds to
                    ' Payment and the debit total.
                    If UCase(Trim(crs!RecIss & "")) = "R" Then
                        .Item(.Row, 4) = Format(Val(.Item(.Row, 4)) + (Val(crs!Amount & "")), "0.00")
                        TxtTotCr.Text = Format(Val(TxtTotCr.Text) + Val(crs!Amount & ""), "0.00")
                    Else
                        .Item(.Row, 3) = Format(Val(.Item(.Row, 3)) + (Val(crs!Amount & "")), "0.00")
                        TxtTotDr.Text = Format(Val(TxtTotDr.Text) + Val(crs!Amount & ""), "0.00")
                    End If
                    ' Pending is Receipt minus Payment, for example 1000 - 400 = 600, so a
                    ' positive value means more received than paid.
                    .Item(.Row, 5) = Format(Val(.Item(.Row, 4)) - (Val(.Item(.Row, 3))), "0.00")
                    ' Days counts from the entry date and BDays from the bill date, both up to the
                    ' transaction date picker.
                    .Item(.Row, 6) = DateDiff(DateInterval.Day, RDate, DtpTranDate.Value)
                    .Item(.Row, 14) = DateDiff(DateInterval.Day, BillDate, DtpTranDate.Value)
                Loop
            Else
                Do While crs.Read
                    If ChkSummary.Checked = False Then
                        ' Consecutive rows with the same bill number (trimmed, case-insensitive)
                        ' add into one grid row. This only merges correctly because every query
                        ' here orders rows so each bill's entries are adjacent.
                        If Not UCase(Trim(BillNo)) = UCase(Trim(crs!BillNo & "")) Then
                            RDate = Format(crs!Rdate, "dd/MMM/yyyy")
                            BillDate = Format(crs!Billdate, "dd/MMM/yyyy")
                            .Rows.Count = .Rows.Count + 1 : .Row = .Rows.Count - 1
                            RDate = Format(crs!Rdate, "dd/MMM/yyyy")
                            BillNo = crs!BillNo & ""
                            If UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Then
                                .Item(.Row, 0) = Format(crs!BillDate, "dd/MMM/yyyy")
                            Else
                                .Item(.Row, 0) = Format(crs!RDate, "dd/MMM/yyyy")
                            End If
                            .Item(.Row, 7) = crs!BillNo & ""
                            .Item(.Row, 8) = IIf(Trim(crs!InvoiceNo & "") = "", Trim(crs!recissno & ""), Trim(crs!InvoiceNo & ""))
                            .Item(.Row, 2) = crs!CusName & ""
                            .Item(.Row, 9) = Trim(crs!Cell & " ") & Trim(crs!Phone & " ")
                            .Item(.Row, 10) = Trim(crs!DoorNo & " ") & Trim(crs!Add1 & " ") & Trim(crs!Add2 & " ") & Trim(crs!Add3 & " ") & Trim(crs!Area & " ") & Trim(crs!City & " ") & Trim(crs!Pincode & " ")
                            .Item(.Row, 1) = crs!CusCode & ""
                            .Item(.Row, 11) = .Row
                            .Item(.Row, 12) = Trim(crs!AreaName & "")
                        End If
                    Else
                        ' In summary mode the BillNo variable holds the last customer code, so
                        ' consecutive rows for one customer merge into a single grid row. This
                        ' relies on the query ordering rows by customer.
                        If Not UCase(Trim(BillNo)) = UCase(Trim(crs!CusCode & "")) Then
                            RDate = Format(crs!Rdate, "dd/MMM/yyyy")
                            ' When the bill date is blank, the entry date is used so BDays still
                            ' has a start date.
                            If Not Trim(crs!Billdate & "") = "" Then
                                BillDate = Format(crs!Billdate, "dd/MMM/yyyy")
                            Else
                                BillDate = Format(crs!Rdate, "dd/MMM/yyyy")
                            End If
                            .Rows.Count = .Rows.Count + 1 : .Row = .Rows.Count - 1
                            RDate = Format(crs!Rdate, "dd/MMM/yyyy")
                            BillNo = crs!CusCode & ""
                            If UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Then
                                .Item(.Row, 0) = Format(crs!BillDate, "dd/MMM/yyyy")
                            Else
                                .Item(.Row, 0) = Format(crs!RDate, "dd/MMM/yyyy")
                            End If
                            .Item(.Row, 2) = crs!CusName & ""
                            .Item(.Row, 9) = Trim(crs!Cell & " ") & Trim(crs!Phone & " ")
                            .Item(.Row, 10) = Trim(crs!DoorNo & " ") & Trim(crs!Add1 & " ") & Trim(crs!Add2 & " ") & Trim(crs!Add3 & " ") & Trim(crs!Area & " ") & Trim(crs!City & " ") & Trim(crs!Pincode & " ")
                            .Item(.Row, 1) = crs!CusCode & ""
                            .Item(.Row, 11) = .Row
                            .Item(.Row, 12) = Trim(crs!AreaName & "")
                        End If
                    End If
                    If UCase(Trim(crs!RecIss & "")) = "R" Then
                        .Item(.Row, 4) = Format(Val(.Item(.Row, 4)) + (Val(crs!Amount & "")), "0.00")
                        TxtTotCr.Text = Format(Val(TxtTotCr.Text) + Val(crs!Amount & ""), "0.00")
                    Else
                        .Item(.Row, 3) = Format(Val(.Item(.Row, 3)) + (Val(crs!Amount & "")), "0.00")
                        TxtTotDr.Text = Format(Val(TxtTotDr.Text) + Val(crs!Amount & ""), "0.00")
                    End If
                    .Item(.Row, 5) = Format(Val(.Item(.Row, 4)) - (Val(.Item(.Row, 3))), "0.00")
                    ' Zero amounts are blanked only after Pending is computed. Val("") is 0, so
                    ' the next row of the same bill still adds onto a blanked cell correctly.
                    If Val(.Item(.Row, 5)) = 0 Then .Item(.Row, 5) = ""
                    If Val(.Item(.Row, 4)) = 0 Then .Item(.Row, 4) = ""
                    If Val(.Item(.Row, 3)) = 0 Then .Item(.Row, 3) = ""
                    .Item(.Row, 6) = DateDiff(DateInterval.Day, RDate, DtpTranDate.Value)
                    .Item(.Row, 14) = DateDiff(DateInterval.Day, BillDate, DtpTranDate.Value)
                Loop
                ' Balance is the credit total minus the debit total; for example, 1500 - 900 gives
                ' 600.
                TxtTotBal.Text = Format(Val(TxtTotCr.Text) - Val(TxtTotDr.Text), "0.00")

                If ChkSummary.Checked = False Then
                    Dim RNo As Long = 0
                    ' The scratch table name carries Node_Id so each node keeps its own copy. It
                    ' is rebuilt on every run.
                    Call SKCLEAR("OutStand" & Trim(Node_Id), TranCon)
                    ' The column widths here cap what can be stored: bill and invoice 30, name and
                    ' cell 50, address 500 characters.
                    Call SKCREATE("Create Table OutStand" & Trim(Node_Id) & "(Rno int identity(1,1),RDate smalldatetime,BillNo varchar(30),InvoiceNo varchar(30),CusName varchar(50),Cell Varchar(50),Address varchar(500),CusCode Decimal(20,5),Credit Decimal(15,2),Debit Decimal(15,2),Balance Decimal(15,2),Days int,BDays int,AreaName varchar(100))", TranCon)
                    Dim StrInsFields As String
                    Dim StrInsVal As String
                    With Msf
                        ' Row 0 is the header, so copying starts at row 1.
                        For RNo = 1 To .Rows.Count - 1
                            .Row = RNo
                            StrInsFields = "RDate,"
                            ' The date is inserted as the dd/MMM/yyyy text already shown in column
                            ' 0.
                            StrInsVal = "'" & Trim(.Item(.Row, 0)) & "',"
                            StrInsFields = StrInsFields & "BillNo,"
                            StrInsVal = StrInsVal & "'" & Replace(Trim(.Item(.Row, 7)), "'", "''") & "',"
                            StrInsFields = StrInsFields & "InvoiceNo,"
                            StrInsVal = StrInsVal & "'" & Replace(Trim(.Item(.Row, 8)), "'", "''") & "',"
                            StrInsFields = StrInsFields & "CusName,"
                            StrInsVal = StrInsVal & "'" & Replace(Trim(.Item(.Row, 2)), "'", "''") & "',"
                            StrInsFields = StrInsFields & "Cell,"
                            StrInsVal = StrInsVal & "'" & Replace(Trim(.Item(.Row, 9)), "'", "''") & "',"
                            StrInsFields = StrInsFields & "Address,"
                            StrInsVal = StrInsVal & "'" & Replace(Trim(.Item(.Row, 10)), "'", "''") & "',"
                            StrInsFields = StrInsFields & "CusCode,"
                            StrInsVal = StrInsVal & Val(Trim(.Item(.Row, 1))) & ","
                            StrInsFields = StrInsFields & "Credit,"
                            ' The Credit column stores the grid's Payment (col 3) and Debit stores
                            ' Receipt (col 4). The re-read at 363 maps them back the same way, so
                            ' the round trip keeps each amount in its column; swapping only one
                            ' side would invert the report.
                            StrInsVal = StrInsVal & Format(Val(.Item(.Row, 3)), "0.00") & ","
                            StrInsFields = StrInsFields & "Debit,"
                            StrInsVal = StrInsVal & Format(Val(.Item(.Row, 4)), "0.00") & ","
                            StrInsFields = StrInsFields & "Balance,"
                            ' Balance is Receipt minus Payment, the same rule as the Pending
                            ' column; for example, 1000 - 400 stores 600.
                            StrInsVal = StrInsVal & Format(Val(.Item(.Row, 4)) - Val(.Item(.Row, 3)), "0.00") & ","
                            StrInsFields = StrInsFields & "Days,"
                            StrInsVal = StrInsVal & Val(Trim(.Item(.Row, 6))) & ","
                            StrInsFields = StrInsFields & "BDays,"
                            StrInsVal = StrInsVal & Val(Trim(.Item(.Row, 14))) & ","
                            StrInsFields = StrInsFields & "AreaName"
                            StrInsVal = StrInsVal & "'" & Replace(Trim(.Item(.Row, 12)), "'", "''") & "'"
                            ' On a failed insert the method stops. The grid keeps the first-pass
                            ' rows and totals, and the scratch table keeps the rows inserted so
                            ' far.
                            If Not SKCREATE("Insert into OutStand" & Trim(Node_Id) & "(" & StrInsFields & ") values (" & StrInsVal & ")", TranCon) Then
                                MsgBox("Error Occured Kindly Retry")
                                Exit Sub
                            End If
                        Next
                    End With
                    ' The totals are cleared because they are accumulated again from the scratch
                    ' table.
                    TxtTotCr.Text = "" : TxtTotDr.Text = "" : TxtTotBal.Text = ""
                    StrSql = "Select * from Outstand" & Trim(Node_Id) & " "
                    ' The final grid is ordered by date across all customers, unlike the
                    ' per-customer order of the first pass.
                    StrSql = StrSql & "  Order by  RDate,BillNo"
                    crs = SkDATA(StrSql, TranCon)
                    Dim Mb As CellStyle
                    With Msf
                        .Clear()
                        .Rows.Count = 1 : .Cols.Count = 15
                        .Row = .Rows.Count - 1
                        .Item(.Row, 0) = "RDate"
                        .Item(.Row, 1) = "CusCode"
                        .Item(.Row, 2) = "Name"
                        .Item(.Row, 3) = "Payment"
                        .Item(.Row, 4) = "Receipt"
                        .Item(.Row, 5) = "Pending"
                        .Item(.Row, 6) = "Days"
                        .Item(.Row, 7) = "BillNo"
                        .Item(.Row, 8) = "InvNo"
                        .Item(.Row, 9) = "Cell"
                        .Item(.Row, 10) = "Address"
                        .Item(.Row, 11) = "Rno"
                        .Item(.Row, 12) = "Area"
                        .Cols(13).Visible = False
                        .Item(.Row, 14) = "BDays"
                        If ChkAreaShow.Checked = False Then .Cols(12).Visible = False
                        .Cols(1).Width = 0
                        .Cols(3).Width = 0
                        .Cols(4).Width = 0
                        .Cols(2).Width = 325
                        .Cols(5).Width = 100
                        .Cols(6).Width = 50
                        .Cols(7).Width = 0
                        .Cols(9).Width = 0
                        .Cols(10).Width = 0
                        .Cols(11).Width = 60
                        BillNo = ""
                        Do While crs.Read
                            ' Rows are merged again by bill number, but after ordering by RDate,
                            ' entries of one bill are adjacent only when no other bill falls
                            ' between them.
                            If Not UCase(Trim(BillNo)) = UCase(Trim(crs!billno & "")) Then
                                RDate = Format(crs!Rdate, "dd/MMM/yyyy")
                                .Rows.Count = .Rows.Count + 1 : .Row = .Rows.Count - 1
                                RDate = Format(crs!Rdate, "dd/MMM/yyyy")
                                BillNo = crs!BillNo & ""
                                .Item(.Row, 0) = Format(crs!RDate, "dd/MMM/yyyy")
                                .Item(.Row, 7) = Trim(crs!BillNo & "")
                                .Item(.Row, 8) = Trim(crs!InvoiceNo & "")
                                .Item(.Row, 2) = Trim(crs!CusName & "")
                                .Item(.Row, 9) = Trim(crs!Cell & " ")
                                .Item(.Row, 10) = Trim(crs!Address & " ")
                                .Item(.Row, 1) = Val(crs!CusCode & "")
                                .Item(.Row, 11) = .Row
                                .Item(.Row, 12) = Trim(crs!AreaName & " ")
                            End If
                            .Item(.Row, 4) = Format(Val(.Item(.Row, 4)) + (Val(crs!Debit & "")), "0.00")
                            TxtTotCr.Text = Format(Val(TxtTotCr.Text) + Val(crs!Debit & ""), "0.00")
                            .Item(.Row, 3) = Format(Val(.Item(.Row, 3)) + (Val(crs!Credit & "")), "0.00")
                            TxtTotDr.Text = Format(Val(TxtTotDr.Text) + Val(crs!Credit & ""), "0.00")
                            .Item(.Row, 5) = Format(Val(.Item(.Row, 4)) - (Val(.Item(.Row, 3))), "0.00")
                            If Val(.Item(.Row, 5)) = 0 Then .Item(.Row, 5) = ""
                            If Val(.Item(.Row, 4)) = 0 Then .Item(.Row, 4) = ""
                            If Val(.Item(.Row, 3)) = 0 Then .Item(.Row, 3) = ""
                            ' Days and BDays are taken from the stored values, not recomputed
                            ' against the transaction date.
                            .Item(.Row, 6) = Val(crs!days & "")
                            .Item(.Row, 14) = Val(crs!bdays & "")
                        Loop
                        ' The total row is appended after the data rows, and its Pending is
                        ' computed the same way as the bill rows.
                        .Rows.Count = .Rows.Count + 1 : .Row = .Rows.Count - 1
                        .Item(.Row, 2) = "Total"
                        .Item(.Row, 11) = .Row
                        .Item(.Row, 4) = Format(Val(TxtTotCr.Text), "0.00")
                        .Item(.Row, 3) = Format(Val(TxtTotDr.Text), "0.00")
                        .Item(.Row, 5) = Format(Val(.Item(.Row, 4)) - (Val(.Item(.Row, 3))), "0.00")
                        If Val(.Item(.Row, 5)) = 0 Then .Item(.Row, 5) = ""
                        If Val(.Item(.Row, 4)) = 0 Then .Item(.Row, 4) = ""
                        If Val(.Item(.Row, 3)) = 0 Then .Item(.Row, 3) = ""
                        Mb = Nothing
                        Mb = Nothing
                        ' Every cell of the last row is painted cyan to set the total apart.
                        Mb = Msf.Styles.Add("Cyan")
                        Mb.BackColor = Color.Cyan
                        Dim i As Integer
                        For i = 0 To Msf.Cols.Count - 1
                            Msf.SetCellStyle(Msf.Rows.Count - 1, i, Mb)
                        Next
                        ' Selects the first data row so the cursor does not rest on the total.
                        .Row = 1
                    End With
                    TxtTotBal.Text = Format(Val(TxtTotCr.Text) - Val(TxtTotDr.Text), "0.00")
                Else
                    Dim Mb As CellStyle
                    With Msf
                        ' Summary mode adds its total row directly, without the scratch-table
                        ' pass.
                        .Rows.Count = .Rows.Count + 1 : .Row = .Rows.Count - 1
                        .Item(.Row, 2) = "Total"
                        .Item(.Row, 11) = .Row
                        .Item(.Row, 4) = Format(Val(TxtTotCr.Text), "0.00")
                        .Item(.Row, 3) = Format(Val(TxtTotDr.Text), "0.00")
                        .Item(.Row, 5) = Format(Val(.Item(.Row, 4)) - (Val(.Item(.Row, 3))), "0.00")
                        If Val(.Item(.Row, 5)) = 0 Then .Item(.Row, 5) = ""
                        If Val(.Item(.Row, 4)) = 0 Then .Item(.Row, 4) = ""
                        If Val(.Item(.Row, 3)) = 0 Then .Item(.Row, 3) = ""
                        Mb = Nothing
                        Mb = Nothing
                        Mb = Msf.Styles.Add("Cyan")
                        Mb.BackColor = Color.Cyan
                        Dim i As Integer
                        For i = 0 To Msf.Cols.Count - 1
                            Msf.SetCellStyle(Msf.Rows.Count - 1, i, Mb)
                        Next
                    End With
                End If
            End If

        End With
        ' The balance is recomputed here so every path gets it, including transaction mode, which
        ' skips the earlier assignment.
        TxtTotBal.Text = Format(Val(TxtTotCr.Text) - Val(TxtTotDr.Text), "0.00")
        Msf.Visible = True
    End Sub
End Class
