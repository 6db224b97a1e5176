' FrmSubscriptionAudit's load, close and ADD button.
Partial Public Class FrmSubscriptionAudit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills this node's branch and cash counter, as the subscription entry does, and starts a
    ''' new audit.
    ''' </summary>
    Private Sub FrmSubscriptionAudit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PICTPATH = SKPARAMCONTROL("PICTUREPATH", "PARAMTEXT")
        CboBranch.Items.Clear()
        CboCashCounter.Items.Clear()
        Using Con As New SqlClient.SqlConnection(MainStr)
            Con.Open()
            Dim Cmd As New SqlClient.SqlCommand("select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id=@NodeId and isnull(active,'')<>'N')", Con)
            Cmd.Parameters.AddWithValue("@NodeId", Trim(Node_Id))
            Dim Rdr As SqlClient.SqlDataReader = Cmd.ExecuteReader
            While Rdr.Read
                CboBranch.Items.Add(Trim(Rdr("Name") & "") & "`" & Val(Rdr("Code") & ""))
            End While
            Rdr.Close()
            Cmd.CommandText = "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id=@NodeId"
            Rdr = Cmd.ExecuteReader
            While Rdr.Read
                CboCashCounter.Items.Add(Trim(Rdr("Name") & "") & "`" & Trim(Rdr("Code") & ""))
            End While
            Rdr.Close()
        End Using
        If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        CmdAdd.PerformClick()
    End Sub

    ''' <summary>
    ''' Lets MainForm's menu open the audit again once this window is closed.
    ''' </summary>
    Private Sub FrmSubscriptionAudit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        VFrmSubscriptionAudit = False
        MainForm.Picture1.Visible = True
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' Starts a new audit, and resets the form after SAVE commits one: new-audit mode for SAVE,
    ''' the year list from BControl's YearControl down to 2019, both dates on the current day
    ''' session, the selected amount, member details and grid cleared, a lone cash counter
    ''' picked, and focus on the from date. Enter on the to date then lists the unaudited
    ''' collections.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        Dim I As Integer
        Dim YT As Integer
        Dim drS As SqlClient.SqlDataReader
        EntMode = 1
        YT = 2019
        drS = SKDATA("select YearControl from BControl", TranCon)
        If drS.Read Then YT = Val(drS("YearControl") & "")
        With CboYear
            .Items.Clear()
            For I = YT To 2019 Step -1
                .Items.Add(I)
            Next
            .Text = .Items(0)
        End With
        ' SAVE dates the audit on the latest day session, so the list starts on that day too.
        drS = SKDATA("Select Max(CurDate) Dates from DateSession where ProjectCode=3", TranCon)
        If drS.Read Then
            If Not Trim(drS("Dates") & "") = "" Then
                Me.DtpTranDate.Value = Format(drS("Dates"), "dd/MMM/yyyy")
            Else
                MsgBox("Date Session Failed")
                Me.Close()
                Exit Sub
            End If
        Else
            MsgBox("Date Session Failed")
            Me.Close()
            Exit Sub
        End If
        Me.DtpToDate.Value = Me.DtpTranDate.Value

        TxtNo.Text = ""
        LstName.Clear()
        emp()

        ' A single cash counter is picked automatically. With several, the user must choose.
        If Trim(CboCashCounter.Text) = "" And CboCashCounter.Items.Count = 1 Then
            CboCashCounter.Text = CboCashCounter.Items(0)
        End If
        Me.DtpTranDate.Focus()
    End Sub
End Class
