Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms.CheckBox
Imports System.Math

Partial Public Class FrmSubscriptionStatusReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the report grid in four stages: it reads matching customers, calls GenData once for
    ''' each customer and each entry in CboYear, optionally builds a per-node amount table, and then
    ''' binds a query to Msf. That query returns one row per customer plus one header row per area.
    ''' </summary>
    Private Sub FillDatas()
        Call emp()

        Dim oDataAdapter As SqlDataAdapter
        Dim oSqlCommandBuilder As New SqlCommandBuilder
        oDataAdapter = New SqlDataAdapter
        Dim SdaMain As SqlDataAdapter
        Dim SQ As String
        Dim ObjDataTab As New DataTable
        Dim Con As SqlConnection

        Con = New SqlConnection
        Con.ConnectionString = MainStr
        Con.Open()

        Dim SK As String
        Dim strReason As String

        ' The @EmpNo clause is added only when TxtNo has text, but the parameter is always
        ' supplied at the Fill below, so an unused parameter is harmless.
        SQ = "Select * from Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'')<>'' "

        If Trim(TxtNo.Text) <> "" Then
            SQ = SQ & " and isnull(EmployeeNo,'')=@EmpNo "
        End If

        Dim StrReason1 As String = ""
        Dim Filters As String = ""

        Filters = ""
        Dim CashAc As String = ""
        ' When item 0 is checked, the amount expression is just Amount. Otherwise it adds up the
        ' columns named before the backtick in each checked item. For example, checked items
        ' "Fine`1" and "Fee`2" give "isnull(Fine,0)+isnull(Fee,0)".
        With LstType
            If .Items(0).Checked = True Then
                CashAc = "isnull(Amount,0)"

            Else
                For R = 1 To .Items.Count - 1
                    If .Items(R).Checked = True Then
                        If Trim(CashAc) <> "" Then CashAc = CashAc & "+"

                        CashAc = CashAc & "isnull(" & Trim(Mid(Trim(.Items(R).Text), 1, InStr(Trim(.Items(R).Text), "`") - 1)) & ",0)"
                    End If
                Next
            End If
        End With


        ' "XXX" marks "no reason filter". It stays when the list is empty or item 0 ("all") is
        ' checked.
        strReason1 = "XXX"
        With LstBadDebtsRemarks
            If .Items.Count > 0 Then
                If .Items(0).Checked = True Then
                Else
                    strReason1 = ""
                    If .CheckedItems.Count > 0 Then
                        For R = 1 To .Items.Count - 1
                            If .Items(R).Checked = True Then
                                ' Each checked reason is quoted, with apostrophes doubled, and
                                ' followed by a comma. For example, "Died`2" and "Left`5" give
                                ' "'Died','Left',".
                                strReason1 = strReason1 & "'" & Replace(Trim(Mid(.Items(R).Text, 1, InStr(Trim(.Items(R).Text), "`") - 1)), "'", "''") & "',"
                            End If
                        Next
                    End If
                End If
            End If
        End With

        ' Only a list ending in a comma becomes an IN filter, after that comma is removed. The
        ' sentinel or an empty list adds nothing. Filters is reused inside each later Customer
        ' subquery, so it may only refer to Customer columns.
        If Trim(strReason1) = "XXX" Then
            Filters = Filters & " "
        ElseIf Trim(strReason1) = "0" Or Trim(strReason1) = "" Then
            Filters = Filters & " "
        ElseIf Mid(Trim(strReason1), Len(Trim(strReason1)), 1) = "," Then
            strReason1 = Mid(RTrim(strReason1), 1, Len(RTrim(strReason1)) - 1)
            Filters = Filters & " and isnull(BadDebtsReason,'') in(" & Trim(strReason1) & ") "
        Else
            Filters = Filters & " "
        End If



        SQ = SQ & Filters & " Order by CusName "

        LblProcess.Visible = True
        LblProcess.Text = "Processing Start..."

        ObjDataTab = New DataTable

        ' Con is already open, so Fill uses it as is. It is closed right after, and the loop below
        ' works only on the in-memory ObjDataTab.
        oDataAdapter = New SqlDataAdapter(SQ, Con)
        oDataAdapter.SelectCommand.Parameters.AddWithValue("@EmpNo", Trim(TxtNo.Text))
        oSqlCommandBuilder = New SqlCommandBuilder(oDataAdapter)
        oDataAdapter.Fill(ObjDataTab)
        Con.Close()
        Dim Cuscode As Double
        Dim Dated As String
        Dim Y As Integer
        ' GenData runs once for each customer and each year, so the work grows with both counts.
        ' Refreshing the label keeps the progress visible, because the loop holds the UI thread.
        For R = 0 To ObjDataTab.Rows.Count - 1
            LblProcess.Text = "Processing " & R + 1 & " Out Of " & ObjDataTab.Rows.Count & " Name : " & Trim(ObjDataTab.Rows(R).Item("CusName") & "")
            LblProcess.Refresh()
            ' Val turns a blank or non-numeric CusCode into 0, and those rows are skipped.
            Cuscode = Val(ObjDataTab.Rows(R).Item("CusCode") & "")
            If Cuscode <> 0 Then
                Dated = ""
                If Trim(ObjDataTab.Rows(R).Item("MemberJDate") & "") <> "" Then
                    Dated = Format(ObjDataTab.Rows(R).Item("MemberJDate"), "dd/MMM/yyyy")
                End If
                For Y = 0 To CboYear.Items.Count - 1
                    LblProcess.Refresh()
                    Call GenData(Val(ObjDataTab.Rows(R).Item("CusCode") & ""), Dated, Trim(CboYear.Items(Y)))
                Next
            End If
        Next

        LblProcess.Visible = False

        With Msf
            ' VisibleYN is False while the grid is rebuilt and set back to True at the end. The
            ' Exit Sub after a create error returns while it is still False.
            VisibleYN = False

            Dim Style As C1.Win.C1FlexGrid.CellStyle
            Dim Index As Integer
            Index = 0

            Style = Nothing
            Style = .Styles.Add("SmallFont")
            Dim F2 As Font = New Font("BebasNeue-Bold", 10, FontStyle.Regular)
            Style.Font = F2
            Style.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            ' The per-node table is recreated with SELECT ... INTO, which needs the name to be
            ' free, so it is cleared on every run, even when the amount filter is off.
            Call SKCLEAR("SKCofRegAmt" & Trim(Node_Id), RepTranCon)
            Dim CheckCnt As Integer = 0
            ' The amount-per-year check runs only for a nonzero TxtAmtPerYear. CheckCnt is the
            ' number of distinct YearControl values among non-deleted register rows in the date
            ' range.
            If Val(TxtAmtPerYear.Text) <> 0 Then
                SQ = "select count(distinct YearControl) Cnt from CofRegister where RDate " _
                    & "between '" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' and ISNULL(de,'')<>'Y'"
                RS = SKDATA(SQ, TranCon)
                If RS.Read Then
                    CheckCnt = Val(RS.Item("Cnt") & "")
                End If

                ' This builds one row per year and customer. Cnt is 1 when the amounts adjusted
                ' before B.RDate reach TxtAmtPerYear. For example, with 1200 per year, payments of
                ' 600 and 600 adjusted before the cutoff give Cnt 1, and a single 600 gives 0.
                ' CntChk stores CheckCnt on every row.
                SQ = "select " & Val(CheckCnt) & " CntChk,D.YearControl,SUM(" & CashAc & ") Amount,D.CusCode,(Case when SUM(case " _
                    & "when AdjtDated<B.RDate then " & CashAc & " else 0 end)>=" & Val(TxtAmtPerYear.Text) & " then 1 else 0 end) Cnt into " & RepTranDB & ".Dbo.SKCofRegAmt" & Trim(Node_Id) & " " _
                    & "from cofregister D "
                ' For each year and customer, B.RDate is one month after the latest RDate in
                ' range. This gives a late payment one month of grace before the cutoff.
                SQ = SQ & " Inner Join (select YearControl,CusCode,DATEADD(M,1,max(RDate)) RDate from cofregister "
                SQ = SQ & " where ISNULL(de,'')<>'Y' "
                SQ = SQ & " and RDate between '" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' "
                SQ = SQ & " and CusCode in(Select CusCode from " & MAINDB & ".Dbo.Customer where isnull(de,'')<>'Y' "
                If Trim(TxtNo.Text) <> "" Then
                    SQ = SQ & " and isnull(EmployeeNo,'')='" & Replace(Trim(TxtNo.Text), "'", "''") & "' "
                End If
                SQ = SQ & Filters
                If chkBadDebts.Checked = False Then
                    SQ = SQ & " and isnull(baddebts,'')<>'Y' "
                End If
                SQ = SQ & " )"
                SQ = SQ & " group by YearControl,CusCode) B on B.CusCode=D.CusCode and B.YearControl=D.YearControl "


                ' The outer rows get the same date, customer, reason and bad-debt limits as B, so
                ' the join pairs only rows from the same filtered set.
                SQ = SQ & " where ISNULL(de,'')<>'Y' "
                SQ = SQ & " and D.RDate between '" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' "
                SQ = SQ & " and D.CusCode in(Select CusCode from " & MAINDB & ".Dbo.Customer where isnull(de,'')<>'Y' "
                If Trim(TxtNo.Text) <> "" Then
                    SQ = SQ & " and isnull(EmployeeNo,'')='" & Replace(Trim(TxtNo.Text), "'", "''") & "' "
                End If
                SQ = SQ & Filters
                If chkBadDebts.Checked = False Then
                    SQ = SQ & " and isnull(baddebts,'')<>'Y' "
                End If
                SQ = SQ & " )"
                SQ = SQ & " group by D.YearControl,D.CusCode,B.RDate "

                ' SKCREATE returning False stops the method before the grid is touched, so the
                ' grid keeps its previous contents.
                If SKCREATE(SQ, TranCon) = False Then
                    MsgBox("Create Error, Kindly ReTry")
                    Exit Sub
                End If
            End If

            Dim strsql As String

            Dim SdaTran As SqlDataAdapter
            Dim ObjDataSet As DataSet

            Dim RepCon As New SqlConnection
            RepCon.ConnectionString = TranStr
            RepCon.Open()

            ' Sno is the constant 1 on customer rows. It later tells them apart from area header
            ' rows, whose Sno is Null.
            strsql = "select D.CusCode,1 Sno,"
            strsql = strsql & " (Select Top 1 EmployeeNo from " & MAINDB & ".Dbo.Customer where Cuscode=D.CusCode) MemberNo,"

            ' ChkTamil switches name, address, area and city to the CustomerT table; member
            ' number, cell and join date always come from Customer.
            If ChkTamil.Checked = True Then
                strsql = strsql & " (Select Top 1 CusNameT from " & MAINDB & ".Dbo.CustomerT where Cuscode=D.CusCode) MemberName,"
            Else
                strsql = strsql & " (Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where Cuscode=D.CusCode) MemberName,"
            End If

            ' Pending counts the customer's in-range register rows whose AdjtDated is empty.
            ' LastPaid is the latest AdjtDated over all of that customer's rows, not only those in
            ' range, formatted with style 103 as dd/mm/yyyy.
            strsql = strsql & " sum(case when ISNULL(AdjtDated,'')='' then 1 else 0 end) Pending,CONVERT(VARCHAR,(select Max(AdjtDated) from CofRegister where CusCode=D.CusCode),103) LastPaid,"

            strsql = strsql & " (Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where Cuscode=D.CusCode) Cell,"

            If ChkTamil.Checked = True Then
                strsql = strsql & " (Select Top 1 ltrim(isnull(DoorNoT,'') + ' ' + ISNULL(Add1T,'') + ' ' + ISNULL(Add2T,'') + ' ' + ISNULL(Add3T,'')) from " & MAINDB & ".Dbo.CustomerT where Cuscode=D.CusCode) Address,"
                strsql = strsql & " (Select Top 1 AreaT from " & MAINDB & ".Dbo.CustomerT where Cuscode=D.CusCode) Area,"
                strsql = strsql & " (Select Top 1 CityT from " & MAINDB & ".Dbo.CustomerT where Cuscode=D.CusCode) City"
            Else
                strsql = strsql & " (Select Top 1 ltrim(isnull(DoorNo,'') + ' ' + ISNULL(Add1,'') + ' ' + ISNULL(Add2,'') + ' ' + ISNULL(Add3,'')) from " & MAINDB & ".Dbo.Customer where Cuscode=D.CusCode) Address,"
                strsql = strsql & " (Select Top 1 Area from " & MAINDB & ".Dbo.Customer where Cuscode=D.CusCode) Area,"
                strsql = strsql & " (Select Top 1 City from " & MAINDB & ".Dbo.Customer where Cuscode=D.CusCode) City"
            End If

            strsql = strsql & ",(Select Top 1 MemberJDate from " & MAINDB & ".Dbo.Customer where Cuscode=D.CusCode) MemberJDate"

            strsql = strsql & ",(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=isnull(C.AreaCode,'')) AreaT,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=isnull(C.AreaCode,'')) Areas"

            ' CusOrder casts EmployeeNo to int so members sort numerically (2 before 10). Every
            ' EmployeeNo reaching this query must convert to int.
            strsql = strsql & ",cast(C.EmployeeNo as int) CusOrder"

            strsql = strsql & " from CofRegister D inner join " & MAINDB & ".Dbo.Customer C on C.CusCode=D.CusCode where ISNULL(D.de,'')<>'Y'"

            strsql = strsql & " and RDate between '" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' "
            strsql = strsql & " and D.CusCode in(Select CusCode from " & MAINDB & ".Dbo.Customer where isnull(de,'')<>'Y'  and isnull(EmployeeNo,'')<>'' "

            If Trim(TxtNo.Text) <> "" Then
                strsql = strsql & " and isnull(EmployeeNo,'')=@EmpNo "
            End If

            strsql = strsql & Filters

            If chkBadDebts.Checked = False Then
                strsql = strsql & " and isnull(baddebts,'')<>'Y' "
            End If

            strsql = strsql & " )"

            ' With the amount filter on, "received" keeps customers whose Cnt total reaches
            ' CheckCnt, so every counted year must qualify. For example, with CheckCnt 3, Cnt
            ' values 1, 1 and 0 add up to 2, so that customer is listed only as not received.
            If Val(TxtAmtPerYear.Text) <> 0 Then
                strsql = strsql _
                    & " and D.CusCode in(Select CusCode from " & RepTranDB & ".Dbo.SKCofRegAmt" & Trim(Node_Id) & " group by CusCode "
                If RadioReceived.Checked = True Then
                    strsql = strsql _
                    & " having isnull(sum(isnull(Cnt,0)),0)>=" & Val(CheckCnt)
                Else
                    strsql = strsql _
                     & " having isnull(sum(isnull(Cnt,0)),0)<" & Val(CheckCnt)
                End If
                strsql = strsql & ")"
            End If


            ' Grouping by CusCode, area and EmployeeNo gives one row per customer. The area is
            ' kept in the group so the AreaT and Areas subqueries can use it.
            strsql = strsql & " Group By D.CusCode,isnull(C.AreaCode,''),C.EmployeeNo "

            ' The second half of the union adds one row per area. It puts the area name in
            ' MemberName and Null in the customer columns, so it acts as a group header.
            strsql = strsql & " union all select Null CusCode,Null Sno,Null MemberNo,"
            If ChkTamil.Checked = True Then
                strsql = strsql & "(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=isnull(C.AreaCode,'')) MemberName,"
            Else
                strsql = strsql & "(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=isnull(C.AreaCode,'')) MemberName,"
            End If
            strsql = strsql & "Null Pending,Null LastPaid,Null Cell,Null Address,Null Area,Null City,Null MemberJDate,(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=isnull(C.AreaCode,'')) AreaT,(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=isnull(C.AreaCode,'')) Areas,Null CusOrder"

            strsql = strsql & " from CofRegister D  inner join " & MAINDB & ".Dbo.Customer C on C.CusCode=D.CusCode "
            strsql = strsql & " and RDate between '" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' "
            ' These filters repeat those of the first half, so a header appears only for areas
            ' that have at least one listed member.
            strsql = strsql & " and D.CusCode in(Select CusCode from " & MAINDB & ".Dbo.Customer where isnull(de,'')<>'Y'  and isnull(EmployeeNo,'')<>'' "

            If Trim(TxtNo.Text) <> "" Then
                strsql = strsql & " and isnull(EmployeeNo,'')=@EmpNo "
            End If


            strsql = strsql & Filters

            If chkBadDebts.Checked = False Then
                strsql = strsql _
                    & " and isnull(baddebts,'')<>'Y' "
            End If

            strsql = strsql & " )"

            If Val(TxtAmtPerYear.Text) <> 0 Then
                strsql = strsql _
                    & " and D.CusCode in(Select CusCode from " & RepTranDB & ".Dbo.SKCofRegAmt" & Trim(Node_Id) & " group by CusCode "
                If RadioReceived.Checked = True Then
                    strsql = strsql _
                    & " having isnull(sum(isnull(Cnt,0)),0)>=" & Val(CheckCnt)
                Else
                    strsql = strsql _
                     & " having isnull(sum(isnull(Cnt,0)),0)<" & Val(CheckCnt)
                End If
                strsql = strsql & ")"
            End If

            strsql = strsql & " Group By isnull(C.AreaCode,'') "

            ' In SQL Server, Nulls sort first in ascending order. Within each area, the header row
            ' (Sno Null) therefore comes before that area's members, which follow in CusOrder.
            strsql = strsql & "Order by Areas,Sno,CusOrder"

            SdaTran = New SqlDataAdapter(strsql, RepCon)
            ' One parameter serves both @EmpNo placeholders in the union.
            SdaTran.SelectCommand.Parameters.AddWithValue("@EmpNo", Trim(TxtNo.Text))
            ObjDataSet = New DataSet
            SdaTran.Fill(ObjDataSet, "SKPendDuesMem" & Node_Id)
            RepCon.Close()
            With Msf
                ' The DataSource is cleared before the new table is bound, so the grid rebinds
                ' even when the table name matches the previous run.
                .DataSource = Nothing
                .DataSource = ObjDataSet.Tables("SKPendDuesMem" & Node_Id)
                .Cols(0).Visible = False
                .Refresh()
            End With

            Dim Row As Integer
            Dim Style1 As C1.Win.C1FlexGrid.CellStyle
            Dim Style2 As C1.Win.C1FlexGrid.CellStyle
            Dim ColIndex As Integer
            Dim SNo As Integer
            SNo = 0

            Style1 = Nothing
            Style1 = .Styles.Add("Green")
            Style1.BackColor = Color.LimeGreen

            ' Row 0 is the heading, so scanning starts at 1. Member rows are renumbered 1, 2, 3
            ' and so on through the whole grid, not restarting per area. Header rows, whose Null
            ' Sno gives Val 0, are painted LimeGreen in every column.
            For Row = 1 To .Rows.Count - 1
                If Val(.Item(Row, "Sno") & "") = 1 Then
                    SNo = SNo + 1
                    .Item(Row, "Sno") = SNo
                Else
                    For ColIndex = 0 To .Cols.Count - 1
                        .SetCellStyle(Row, ColIndex, Style1)
                    Next
                End If
            Next

            ' These columns are hidden by position, so the choice depends on the column order of
            ' the select above. Adding or moving a select column changes which columns are hidden.
            .Cols(10).Visible = False
            .Cols(11).Visible = False
            .Cols(12).Visible = False
            .Cols(13).Visible = False

            .Focus()
        End With

        VisibleYN = True
    End Sub
    ''' <summary>
    ''' Str is late-bound, so any control with BackColor and ForeColor works. Pattern 1 gives the
    ''' focus highlight with black text. Any other value resets only the background to white.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)

        If Pattern = 1 Then
            Str.BackColor = Color.FromArgb(255, 224, 192)
            Str.ForeColor = Color.Black
        Else
            Str.BackColor = Color.White
        End If
    End Sub

    Private Sub CboYear_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboYear.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboYear_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboYear.KeyDown
        ' A blank year shows a message and keeps the focus on CboYear. Otherwise Enter moves on to
        ' TxtNo.
        If e.KeyCode = Keys.Enter Then
            If Trim(CboYear.Text) = "" Then
                MsgBox("Invalid Year", MsgBoxStyle.Information, "A.Sample")
                Exit Sub
            End If

            TxtNo.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub CboYear_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboYear.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtNo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtNo.Enter
        BackColorSk(sender, 1)
    End Sub

End Class
