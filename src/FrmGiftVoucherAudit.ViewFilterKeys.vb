' Handles the keyboard for the audit form's filter controls. Enter moves focus in a fixed chain:
' party, date from, date to, node, user, bill number from and to, then amount from and to. Most
' steps first refresh the grid through CmdView_Click. Party items are stored as "name`code", and
' F1 reloads them. Enter or a new selection reads the code after the backtick and lists that
' customer's details in LstName. The handlers share the counter R, the connection MainCon and
' MainForm's command and reader.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On Enter, shows the chosen party's details and moves to the start date. On F1, reloads the
    ''' party list.
    ''' </summary>
    Private Sub CmbParty1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty1.KeyDown
        Dim rsCus1 As SqlDataReader
        Dim Msg As String = ""
        rsCus1 = Nothing
        If e.KeyCode = Keys.Enter Then
            With Me.LstName
                .Items.Clear()
                ' Items.Clear removes only the rows, while Clear also drops the columns, so the
                ' name header from the previous party does not stay.
                .Clear()
                ' Takes the code after the backtick, so "Name`105" gives InStr 5, Mid from 6,
                ' "105" and Val 105. With no backtick InStr is 0, so the whole text goes to Val,
                ' which gives 0 for text starting with letters. DealerSeal comes from the first
                ' matching AcHeadMaster row in the TRANDB database.
                rsCus1 = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1))) & "", MainCon)
                R = 0
                Do While rsCus1.Read
                    ' Clearing inside the loop means that if several rows match, only the last
                    ' row's header and lines remain.
                    .Clear()
                    ' The customer name becomes the only column header, 500 pixels wide, and each
                    ' detail below becomes one row under it.
                    .Columns.Add(IIf((rsCus1.Item("cusname") & "") = "", "", rsCus1.Item("cusname")), 500, HorizontalAlignment.Left)
                    Msg = ""
                    Msg = IIf((rsCus1.Item("DealerSeal") & "") = "", "", rsCus1.Item("DealerSeal"))
                    ' A field is added only when it is non-blank after trimming, so missing parts
                    ' of the address leave no empty lines.
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    Msg = ""
                    Msg = IIf((rsCus1.Item("sof") & "") = "", "", rsCus1.Item("sof"))
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    Msg = ""
                    Msg = IIf((rsCus1.Item("cof") & "") = "", "", rsCus1.Item("cof"))
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    Msg = ""
                    Msg = IIf((rsCus1.Item("doorno") & "") = "", "", rsCus1.Item("doorno"))
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    Msg = ""
                    Msg = IIf((rsCus1.Item("add1") & "") = "", "", rsCus1.Item("add1"))
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    Msg = ""
                    Msg = IIf((rsCus1.Item("add2") & "") = "", "", rsCus1.Item("add2"))
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    Msg = ""
                    Msg = IIf((rsCus1.Item("add3") & "") = "", "", rsCus1.Item("add3"))
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    Msg = ""
                    Msg = IIf((rsCus1.Item("area") & "") = "", "", rsCus1.Item("area"))
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    Msg = ""
                    ' City and pincode share one line, joined by three spaces. If only one is
                    ' present, Trim removes the spaces, and if both are empty nothing is added.
                    Msg = IIf((rsCus1.Item("city") & "") = "", "", rsCus1.Item("city")) & "   " & IIf((rsCus1.Item("pincode") & "") = "", "", rsCus1.Item("pincode"))
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    Msg = ""
                    Msg = IIf((rsCus1.Item("phone") & "") = "", "", rsCus1.Item("phone"))
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    Msg = ""
                    Msg = IIf((rsCus1.Item("cell") & "") = "", "", rsCus1.Item("cell"))
                    If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                    R = R + 1
                Loop
                rsCus1.Close()
                ' Refreshes the grid for the new party before moving focus to the start date.
                CmdView_Click(CmdView, SKClick)
                DtpView.Focus()

            End With
        ElseIf e.KeyCode = Keys.F1 Then


            With Me.CmbParty1
                .Items.Clear()
                ' Lists only customers whose de flag is not 'Y'; a null flag counts as not 'Y'.
                MainForm.StrSql = New SqlCommand("select CusName,CusCode from customer where isnull(de,'')<>'Y' Order By CusName", MainCon)
                ' The shared connection is closed first if it is in any state other than Closed,
                ' so that Open starts from a closed connection.
                If MainForm.StrSql.Connection.State <> ConnectionState.Closed Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.StrSql.ExecuteNonQuery()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                R = 0
                Do While MainForm.RSS.Read
                    ' Builds "name`code", the format the Enter handler splits at the backtick. A
                    ' blank name gives an empty item.
                    .Items.Add(IIf(Trim(MainForm.RSS("CusName") & "") = "", "", Trim(MainForm.RSS("CusName") & "") & "`" & IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode") & "")))
                    R = R + 1
                Loop
                MainForm.RSS.Close()
                ' Shows the first party when any were loaded; otherwise the user is told the list
                ' is empty.
                If R > 0 Then
                    .Text = CStr(.Items(0))
                    .Focus()
                Else
                    MsgBox("Party Name Empty")
                End If


            End With
        End If


    End Sub
    ''' <summary>
    ''' The start date only passes focus on, without refreshing; the refresh comes after the end
    ''' date.
    ''' </summary>
    Private Sub DtpView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpView.KeyDown
        If e.KeyCode = Keys.Enter Then DtpViewTo.Focus()
    End Sub
    Private Sub DtpViewTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpViewTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Refreshes with the completed date range before moving to the node filter.
            CmdView_Click(CmdView, SKClick)
            CboNode.Focus()
        End If
    End Sub
    Private Sub CboNode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboNode.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Refreshes the grid, then moves focus on to the user filter.
            CmdView_Click(CmdView, SKClick)
            cbouser.Focus()
        End If
    End Sub
    Private Sub cbouser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbouser.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView_Click(CmdView, SKClick)
            TxtSearchBillNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 refills the user list with operators whose active flag is not 'N'; a null flag
            ' counts as active.
            cbouser = FillComboBox1(cbouser, "select OperName Name,Oper_Code code from Operator where isnull(active,'')<>'N' order by OperName", MainCon, "ALL", 1)
        End If
    End Sub
    Private Sub CboNode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboNode.SelectedIndexChanged
    End Sub

    Private Sub TxtSearchBillNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Copies the start bill number into the end field, so pressing Enter once searches a
            ' single bill, and the user can still widen the range in the next field.
            Me.TxtSearchBillNoTo.Text = Me.TxtSearchBillNo.Text
            CmdView_Click(CmdView, SKClick)
            TxtSearchBillNoTo.Focus()
        End If
    End Sub

    Private Sub TxtSearchBillNoTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNoTo.KeyDown
        ' Refreshes with the bill range, then moves to the amount filter.
        If e.KeyCode = Keys.Enter Then CmdView_Click(CmdView, SKClick) : TxtFrAmt.Focus()
    End Sub

    Private Sub TxtFrAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFrAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Copies the start amount into the end field, so the default range is one exact amount
            ' until the end is edited.
            Me.TxtToAmt.Text = Me.TxtFrAmt.Text
            CmdView_Click(CmdView, SKClick)
            TxtToAmt.Focus()
        End If
    End Sub

    Private Sub TxtToAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtToAmt.KeyDown
        ' Last field in the chain: refreshes the grid and leaves focus where it is.
        If e.KeyCode = Keys.Enter Then CmdView_Click(CmdView, SKClick)
    End Sub

    ''' <summary>
    ''' Repeats the Enter handler's lookup and refresh whenever the selection changes, but keeps
    ''' focus on the combo.
    ''' </summary>
    Private Sub CmbParty1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty1.SelectedIndexChanged
        Dim rsCus1 As SqlDataReader
        Dim Msg As String = ""
        rsCus1 = Nothing
        With Me.LstName
            .Items.Clear()
            .Clear()
            rsCus1 = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1))) & "", MainCon)
            R = 0
            Do While rsCus1.Read
                ' As in the Enter handler, clearing here keeps only the last matching row's header
                ' and lines.
                .Clear()
                .Columns.Add(IIf((rsCus1.Item("cusname") & "") = "", "", rsCus1.Item("cusname")), 500, HorizontalAlignment.Left)
                Msg = ""
                Msg = IIf((rsCus1.Item("DealerSeal") & "") = "", "", rsCus1.Item("DealerSeal"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                Msg = ""
                Msg = IIf((rsCus1.Item("sof") & "") = "", "", rsCus1.Item("sof"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                Msg = ""
                Msg = IIf((rsCus1.Item("cof") & "") = "", "", rsCus1.Item("cof"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                Msg = ""
                Msg = IIf((rsCus1.Item("doorno") & "") = "", "", rsCus1.Item("doorno"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                Msg = ""
                Msg = IIf((rsCus1.Item("add1") & "") = "", "", rsCus1.Item("add1"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                Msg = ""
                Msg = IIf((rsCus1.Item("add2") & "") = "", "", rsCus1.Item("add2"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                Msg = ""
                Msg = IIf((rsCus1.Item("add3") & "") = "", "", rsCus1.Item("add3"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                Msg = ""
                Msg = IIf((rsCus1.Item("area") & "") = "", "", rsCus1.Item("area"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                Msg = ""
                Msg = IIf((rsCus1.Item("city") & "") = "", "", rsCus1.Item("city")) & "   " & IIf((rsCus1.Item("pincode") & "") = "", "", rsCus1.Item("pincode"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                Msg = ""
                Msg = IIf((rsCus1.Item("phone") & "") = "", "", rsCus1.Item("phone"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                Msg = ""
                Msg = IIf((rsCus1.Item("cell") & "") = "", "", rsCus1.Item("cell"))
                If Trim(Msg) <> "" Then .Items.Add(Trim(Msg))
                R = R + 1
            Loop
            rsCus1.Close()
            CmdView_Click(CmdView, SKClick)

        End With
    End Sub
End Class
