' Builds a drug register of scheduled-product sales for a chosen branch, schedule and date range.
' CmdView_Click assembles a SELECT INTO over Sales that pulls product, prescriber and manufacturer
' details from the main database. It creates a table named SKSchRep plus conset.Node_Id, copies
' that into a table named plain SKSchRep, and then drives RepStockReport to display it. Load and
' the F1 keys fill the combo boxes, Enter steps focus from branch to schedule to the dates and the
' view button, and BackColorSk shades whichever combo box has focus.
Imports System.Data.SqlClient
Public Class FrmScheduleReport
    Dim R As Integer, ValChange As Boolean
    Dim EntMode As Integer
    Dim SkChk As Boolean
    Dim DefaultWt As Double
    Dim StrColumn As String
    Dim StrInsert As String
    Dim TRANS As SqlTransaction
    Dim MAINS As SqlTransaction
    Dim RowSet As Integer
    Private Sub FrmScheduleReport_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.KeyPreview = True
    End Sub

    ''' <summary>
    ''' Clearing conset.VFrmScheduleReport and calling MainForm.ViewSet happens only on a real
    ''' close, not on CmdExit.
    ''' </summary>
    Private Sub FrmScheduleReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        conset.VFrmScheduleReport = False : MainForm.ViewSet()
    End Sub


    Private Sub FrmScheduleReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.KeyPreview = True
        ' For this fixed list of company codes only BranchCode 2 is offered and no "ALL" entry is
        ' passed; every other company sees all active branches plus "ALL".
        If UCase(Trim(conset.compcode)) = "SRR64" Or UCase(Trim(conset.compcode)) = "SRR65" Or UCase(Trim(conset.compcode)) = "SRR77" Or UCase(Trim(conset.compcode)) = "SRR78" Or UCase(Trim(conset.compcode)) = "SRR01" Or UCase(Trim(conset.compcode)) = "CCCCC" Then
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where BranchCode=2 and isnull(Active,'')<>'N' ", conset.MainCon, "")
        Else
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", conset.MainCon, "ALL")
        End If
        ' Preselecting the first item keeps CboBranch.Text filled for CmdView_Click; with no
        ' branches the method returns before SKTimer is enabled.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty") : CboBranch.Focus() : Exit Sub
        End If
        SKTimer.Enabled = True
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' The form is only minimized here, so FormClosed and its flag reset do not run.
        MainForm.Picture1.Visible = True : Me.WindowState = FormWindowState.Minimized : MainForm.ViewSet()
    End Sub

    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim CmdTxt As String = ""
        If UCase(Trim(conset.compcode)) = "SRR64" Or UCase(Trim(conset.compcode)) = "SRR65" Or UCase(Trim(conset.compcode)) = "SRR77" Or UCase(Trim(conset.compcode)) = "SRR78" Or UCase(Trim(conset.compcode)) = "SRR01" Or UCase(Trim(conset.compcode)) = "CCCCC" Then
            ' The branch code is read from the text after the backtick, e.g. "Main`2" gives Mid
            ' "2" and Val 2, which passes. Text with no backtick makes InStr return 0, so Mid
            ' starts at 1 and Val parses the whole name, usually to 0, which is rejected.
            If Val(Trim(Mid(CboBranch.Text, InStr(CboBranch.Text, "`") + 1))) <> 2 Then
                MsgBox("Invalid Branch") : Exit Sub
            End If
        End If

        If Trim(CboSchedule.Text) <> "" Then
            ' Each lookup is a correlated TOP 1 subquery on the grouped row's key, so a missing
            ' customer or product yields NULL for that column instead of dropping the sale.
            CmdTxt = "select RecIssNo BillNo,(select Top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=D.SalesMan and isnull(de,'')<>'Y') PrescriberName,"
            CmdTxt = CmdTxt & " Remarks PatientName,(select top 1 Schedule from " & conset.MAINDB & ".Dbo.SubProduct where SubCode =d.SubCode) Sche,"
            CmdTxt = CmdTxt & " cast((select top 1 SubProName from " & conset.MAINDB & ".Dbo.SubProduct where SubCode=D.SubCode) as varchar(50)) "
            ' The piece count is appended to the product name, then " s": name "Tab X" with pieces
            ' 10 gives "Tab X10 s". Null or zero pieces add an empty string.
            CmdTxt = CmdTxt & " + CAST((select top 1 (case when isnull(Pieces,0)= 0 then '' else cast(FLOOR(pieces) as varchar(10)) end) from " & conset.MAINDB & ".Dbo.SubProduct where SubCode=D.SubCode) as Varchar(10))   + ' s' MedicineName,"
            CmdTxt = CmdTxt & " (select top 1 Type from " & conset.MAINDB & ".Dbo.TagType where TagTypeCode=(select top 1 TagType from " & conset.MAINDB & ".Dbo.SubProduct where SubCode=D.SubCode)) Mfr,"
            ' EAnCode can hold batch and expiry joined by '@'. For "B12@03/2026" Batch is "B12"
            ' and ExpOn is up to 7 characters after '@', "03/2026". Without '@' both columns
            ' repeat the whole code.
            CmdTxt = CmdTxt & " sum(Pieces) Qty,EAnCode,(case when D.eancode like '%@%' then substring(D.eancode,1,CHARINDEX('@',D.eancode)-1) else D.eancode end) Batch,"
            CmdTxt = CmdTxt & " (case when D.eancode like '%@%' then substring(D.eancode,CHARINDEX('@',D.eancode)+1,7) else D.eancode end) ExpOn, Null Signature,RDate "
            ' The base filter keeps only products with a non-empty schedule and rows not marked
            ' De='Y'. The dates are written with a month abbreviation rather than a month number.
            CmdTxt = CmdTxt & " INTO SKSchRep" & conset.Node_Id & " from Sales D where subcode in(select subcode from " & conset.MAINDB & ".Dbo.subproduct where isnull(schedule,'')<>'') and isnull(De,'')<>'Y' and RDate Between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' "
            ' "ALL" skips the schedule filter. Single quotes are doubled so the schedule name
            ' stays one SQL literal.
            If Trim(CboSchedule.Text) <> "ALL" And Trim(CboSchedule.Text) <> "" Then
                CmdTxt = CmdTxt & " and D.subcode in(select SubCode from " & conset.MAINDB & ".Dbo.SubProduct where Schedule='" & Replace(Trim(CboSchedule.Text), "'", "''") & "') "
            End If
            If Trim(CboBranch.Text) <> "ALL" And Trim(CboBranch.Text) <> "" Then
                CmdTxt = CmdTxt & " and D.Branch = " & Val(Trim(Mid(CboBranch.Text, InStr(CboBranch.Text, "`") + 1))) & " "
            End If
            ' Every non-aggregated key is grouped, so Qty sums Pieces per bill, salesman, remarks,
            ' product, batch code and date.
            CmdTxt = CmdTxt & " group by recissno,salesman,remarks,subcode,eancode,RDate "

            ' SKCLEAR runs on the target name first because SELECT INTO creates its table and
            ' fails if the table already exists.
            SKCLEAR("SKSchRep" & conset.Node_Id, conset.TranCon)
            If Not SKCREATE(CmdTxt, conset.TranCon) Then
                MsgBox("Report Generate Problem Kindly Retry")
                Exit Sub
            End If
            SKCLEAR("SKSchRep", conset.TranCon)
            ' The node-specific result is copied into the fixed name SKSchRep, and SKCLEAR runs on
            ' that name just before the copy.
            CmdTxt = "Select * into SKSchRep from SKSchRep" & conset.Node_Id
            If Not SKCREATE(CmdTxt, conset.TranCon) Then
                MsgBox("Report Generate Problem Kindly Retry")
                Exit Sub
            End If
            conset.StockFilter = "SCHEDULEREPORT"
            ' The report form is closed and reopened, its labels and the conset filter and order
            ' are set, and then its report button handler is called directly with conset.E1 as the
            ' event arguments.
            RepStockReport.Close() : RepStockReport.Show() : RepStockReport.LblHead.Text = "Invoice entered time from 00:00 to 23:59"
            RepStockReport.LblReportName.Text = Trim(CboSchedule.Text) & " SCHEDULE REPORT"
            conset.ReportOrder = " order by RDate,BillNo "
            RepStockReport.LblDate.Text = "Drug Register for the period " & Format(DtpFrDate.Value, "dd/MM/yyyy") & " to " & Format(DtpToDate.Value, "dd/MM/yyyy")
            RepStockReport.LblVehicle.Text = UCase(Trim(conset.COM) & "-" & conset.city)
            RepStockReport.CmdReport_Click(RepStockReport.CmdReport, conset.E1)
        Else
            MsgBox("Invalid Schedule")
        End If
    End Sub

    Private Sub CboBranch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranch.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 reloads the branches with the same company rule as Load. Unlike Load, an empty
            ' result gives no message.
            If UCase(Trim(conset.compcode)) = "SRR64" Or UCase(Trim(conset.compcode)) = "SRR65" Or UCase(Trim(conset.compcode)) = "SRR77" Or UCase(Trim(conset.compcode)) = "SRR78" Or UCase(Trim(conset.compcode)) = "SRR01" Or UCase(Trim(conset.compcode)) = "CCCCC" Then
                CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where BranchCode=2 and isnull(Active,'')<>'N' ", conset.MainCon, "")
            Else
                CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", conset.MainCon, "ALL")
            End If
            If CboBranch.Items.Count > 0 Then
                CboBranch.Text = CboBranch.Items(0)
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            CboSchedule.Focus()
        End If
    End Sub

  
    ''' <summary>
    ''' Enter moves focus from the from-date to the to-date, and the next handler moves it on to
    ''' CmdView.
    ''' </summary>
    Private Sub DtpFrDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpFrDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpToDate.Focus()
        End If
    End Sub

    Private Sub DtpToDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpToDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView.Focus()
        End If
    End Sub

    Private Sub CboBranch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranch.Leave
        BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Str is typed Object, so backcolor is resolved late at run time on whatever control is
    ''' passed. Pattern 1 gives aqua for focus; any other value gives white.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        Else
            Str.backcolor = Color.White
        End If
    End Sub

    Private Sub CboSchedule_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSchedule.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter refuses a blank schedule. F1 loads the distinct non-empty schedules of active products
    ''' with "ALL", selects the first one and sends F4 to drop the list open.
    ''' </summary>
    Private Sub CboSchedule_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboSchedule.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboSchedule.Text) = "" Then
                MsgBox("Invalid Schedule") : Exit Sub
            End If
            DtpFrDate.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboSchedule = FillComboBoxNormal(CboSchedule, "Select distinct Schedule Name from SubProduct where isnull(Schedule,'')<>'' and isnull(Active,'')<>'N' Order by Schedule", conset.MainCon, "ALL")
            If CboSchedule.Items.Count > 0 Then
                CboSchedule.Text = CboSchedule.Items(0)
            End If
            SendKeys.Send("{F4}")
        End If
    End Sub

   
    Private Sub CboSchedule_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSchedule.Leave
        BackColorSk(sender, 0)
    End Sub


    Private Sub CboSchedule_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboSchedule.SelectedIndexChanged
      
    End Sub

   
    Private Sub CboBranch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBranch.SelectedIndexChanged

    End Sub
End Class
