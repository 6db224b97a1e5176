' Loads a chosen member's details into the receipt form and drives keyboard navigation and focus
' marking across its fields. The party combo's text carries a numeric customer code after a
' backtick. CmbParty_KeyDown and CmbParty_SelectedIndexChanged both check that code and then call
' FillDetails. FillDetails queries the Customer table, with a DealerSeal lookup in the database
' named by TRANDB, fills LstName, and sets the shared SMS fields and the member and cell text
' boxes. ViewState is cleared while loading and set from the caller's flag afterwards: True after
' Enter, False after a selection change. Other handlers mostly call BackColorSk with 1 on entry
' and 0 on leave, and move focus on Enter in a fixed order.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Delete removes the first selected row, then renumbers every remaining row's text from 1 so
    ''' the numbering stays contiguous, and finally calls calc so dependent figures reflect the
    ''' removal; e.g. rows 1,2,3 with row 2 deleted become 1,2.
    ''' </summary>
    Private Sub LstAdd_KeyDown1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstAdd.KeyDown
        Dim i As Integer = 0
        With LstAdd
            ' And does not short-circuit, so all three tests are evaluated; each only reads a
            ' count, so nothing fails on an empty list.
            If e.KeyCode = Keys.Delete And .Items.Count > 0 And .SelectedItems.Count > 0 Then
                .SelectedItems(0).Remove()
                For i = 1 To .Items.Count
                    ' Items are zero-based while the displayed numbers start at 1, hence i - 1;
                    ' the Integer is implicitly converted to the row text.
                    .Items(i - 1).Text = i
                Next
                calc()
            End If
        End With

    End Sub


    Private Sub LstAdd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstAdd.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Entry handlers pass 1 to BackColorSk and the matching Leave handlers pass 0, so every field
    ''' is marked on entry and unmarked on exit.
    ''' </summary>
    Private Sub CboColl_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboColl.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' On Enter a blank mode is rejected; CASH skips the bank and cheque fields, and any other mode
    ''' moves on to CboBank. Escape clears the discount, TDS and other-deduction fields.
    ''' </summary>
    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboColl.Text) = "" Then
                MsgBox("Invalid Selection")
                Exit Sub
            End If
            If Trim(CboColl.Text) = "CASH" Then
                ' Clearing bank and cheque number keeps stale cheque details from an earlier entry
                ' off a cash receipt.
                CboBank.Text = ""
                TxtChqNo.Text = ""
                ' Forwards the same KeyEventArgs, so the cheque-date handler sees an Enter press
                ' and continues the field order from there.
                DtpChqdate_KeyDown(DtpChqdate, e)
            Else
                CboBank.Focus()
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            TxtDiscount.Text = ""
            TxtTDS.Text = ""
            TxtOthers.Text = ""
        End If
    End Sub



    ''' <summary>
    ''' Focus on the party combo is redirected to the visible TxtSearch box, and ViewState is
    ''' cleared until a member is loaded again.
    ''' </summary>
    Private Sub CmbParty_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        ViewState = False
        BackColorSk(sender, 1)
        TxtSearch.Visible = True
        TxtSearch.Focus()
        LblHelp.Text = "SEARCH BY MEMBER NO / NAME / CELL"

    End Sub
    ''' <summary>
    ''' Reads one customer by the code parsed from CmbParty.Text and rebuilds LstName with the
    ''' non-blank detail lines; ViewTF becomes ViewState only after the reader has been consumed.
    ''' </summary>
    Private Sub FillDetails(ByVal ViewTF As Boolean)
        ViewState = False
        Dim SqlNew As SqlDataReader = Nothing
        Dim strData As String = ""
        ' SMS fields are reset first, so a code with no matching row leaves them blank, with
        ' SMSSendYN defaulting to True.
        SMSCusName = ""
        MobileNo = ""
        SMSCusCode = Nothing
        SMSSendYN = True
        With LstName
            .Items.Clear()
            .Clear()
            ' The code is the numeric text after the first backtick, e.g. "RAMAN`125" gives
            ' Val("125") = 125; the subquery takes the Top 1 DealerSeal from AcHeadMaster for the
            ' same CusCode.
            SqlNew = conset.SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer d where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)
            R = 0
            While SqlNew.Read
                ' Clearing inside the loop means that if several rows match, only the last row's
                ' lines and SMS values remain.
                .Clear()
                ' The customer name becomes the single column header, 500 pixels wide.
                .Columns.Add(IIf(SqlNew.Item("cusname") & "" = "", "", SqlNew.Item("cusname")), 500, HorizontalAlignment.Left)
                ' Salutation and name are joined with a dot, e.g. "Mr" and "KUMAR" give
                ' "Mr.KUMAR"; an empty salutation gives ".KUMAR".
                SMSCusName = Trim(SqlNew.Item("Salutation") & "") + "." + Trim(SqlNew.Item("cusname") & "")
                SMSCusCode = Val(SqlNew.Item("CusCode") & "")
                strData = ""
                ' The "MemberNo : " prefix makes this line never blank, so it is always the first
                ' list entry even when EmployeeNo is empty.
                strData = "MemberNo : " & IIf(SqlNew.Item("EmployeeNo") & "" = "", "", SqlNew.Item("EmployeeNo"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                TxtSubNo.Text = IIf(SqlNew.Item("EmployeeNo") & "" = "", "", SqlNew.Item("EmployeeNo"))
                strData = ""
                ' Each later field is added only when its trimmed value is non-blank, so the
                ' number of lines varies per member.
                strData = IIf(SqlNew.Item("DealerSeal") & "" = "", "", SqlNew.Item("DealerSeal"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                strData = ""
                strData = IIf(SqlNew.Item("sof") & "" = "", "", SqlNew.Item("sof"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                strData = ""
                strData = IIf(SqlNew.Item("cof") & "" = "", "", SqlNew.Item("cof"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                strData = ""
                strData = IIf(SqlNew.Item("doorno") & "" = "", "", SqlNew.Item("doorno"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                strData = ""
                strData = IIf(SqlNew.Item("add1") & "" = "", "", SqlNew.Item("add1"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                strData = ""
                strData = IIf(SqlNew.Item("add2") & "" = "", "", SqlNew.Item("add2"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                strData = ""
                strData = IIf(SqlNew.Item("add3") & "" = "", "", SqlNew.Item("add3"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                strData = ""
                strData = IIf(SqlNew.Item("area") & "" = "", "", SqlNew.Item("area"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                strData = ""
                ' City and pincode are joined by three spaces; the Trim below drops them when one
                ' side is empty, and adds nothing when both are.
                strData = IIf(SqlNew.Item("city") & "" = "", "", SqlNew.Item("city")) & "   " & IIf(SqlNew.Item("pincode") & "" = "", "", SqlNew.Item("pincode"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                strData = ""
                strData = IIf(SqlNew.Item("phone") & "" = "", "", SqlNew.Item("phone"))
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData))
                SMSSendYN = True
                strData = ""
                ' Only "N", in any case, turns SMS sending off; a blank or any other value leaves
                ' SMSSendYN True.
                strData = IIf(SqlNew.Item("sms") & "" = "", "", SqlNew.Item("sms"))
                If UCase(Trim(strData)) = "N" Then SMSSendYN = False
                strData = ""
                strData = IIf(SqlNew.Item("cell") & "" = "", "", SqlNew.Item("cell"))
                MobileNo = ""
                ' In a single-line If the colon puts both statements under the condition, so
                ' MobileNo is set only when the cell value is non-blank.
                If Not Trim(strData) = "" Then .Items.Add(Trim(strData)) : MobileNo = Trim(strData)
                TxtCellNo.Text = MobileNo
                ' A trimmed BadDebts of exactly "Y" shows a critical message with the stored
                ' reason, but loading still completes.
                If Trim(SqlNew.Item("BadDebts") & "") = "Y" Then
                    MsgBox("This Member " & SMSCusName & " With Out Live for " & Trim(SqlNew.Item("BadDebtsReason") & ""), MsgBoxStyle.Critical, "K.Mohan")
                End If
                ' R counts the rows read for this lookup; it is reset to 0 before the query.
                R = R + 1
            End While
            If R = 0 Then
            End If
            SqlNew.Close()
        End With
        ' ViewState takes the caller's flag only after the reader is closed, so handlers that
        ' check it see False throughout the load.
        ViewState = ViewTF
    End Sub
    ''' <summary>
    ''' Enter on a blank party does nothing; text without a backtick or with a zero code, e.g.
    ''' "SHEKAR" or "SHEKAR`0", is refused and focus stays put. A valid code loads with ViewState
    ''' True and moves to TxtAmount.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim sqlNew As SqlDataReader = Nothing
        Dim strData As String = ""
        If e.KeyCode = Keys.Enter Then
            If Trim(CmbParty.Text) = "" Then Exit Sub
            ' OrElse stops at the missing backtick, so the code is parsed only when a backtick
            ' exists.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                MsgBox("Party Name Invalid", MsgBoxStyle.OkOnly)
                CmbParty.Focus()
                Exit Sub
            Else
                FillDetails(True)
            End If
            TxtAmount.Focus()
        ElseIf e.KeyCode = Keys.F1 Then

        End If
    End Sub
    Private Sub CmbParty_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Same check as the Enter path but silent on bad text; a valid selection loads details with
    ''' ViewState left False.
    ''' </summary>
    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
        Dim sqlNew As SqlDataReader = Nothing
        Dim strData As String = ""
        sqlNew = Nothing
        ViewState = False
        If Trim(CmbParty.Text) = "" Then Exit Sub
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            Exit Sub
        Else
            FillDetails(False)
        End If
    End Sub
    ''' <summary>
    ''' When the main form's from-date is later than its to-date, the timer is disabled before the
    ''' message so further ticks do not repeat it, and End then terminates the application.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If
    End Sub
    Private Sub CboCashCounter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCashCounter.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' On Enter with a branch already chosen, the listed company codes still stop on CboBranch,
    ''' while others replay the Enter into CboBranch_KeyDown; with no branch, focus moves there. F1
    ''' reloads the counter list.
    ''' </summary>
    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCashCounter.KeyDown
        Dim StrData = ""
        If e.KeyCode = Keys.Enter Then
            If CboBranch.Text <> "" Then
                If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Then
                    CboBranch.Focus()
                Else
                    CboBranch_KeyDown(CboBranch, e)

                End If
            Else
                CboBranch.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            StrData = ""
            ' Counters for the current Node_Id get Sno 0 and the rest Sno 1, so ordering by Sno
            ' lists this node's counters first; isnull keeps rows whose Active is null.
            StrData = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Trim(Node_Id) & "'"
            StrData = StrData & " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Trim(Node_Id) & "'  Order By Sno"
            ' FillComboBox returns the combo it filled, which is assigned back to the field.
            CboCashCounter = FillComboBox(CboCashCounter, StrData, MainCon, "")
            If CboCashCounter.Items.Count = 0 Then
                MsgBox("CASH COUNTER INVALID")
                Exit Sub
            Else
                ' Items(0) is this node's counter whenever the node has an active one; otherwise
                ' it is the first from other nodes.
                CboCashCounter.Text = CboCashCounter.Items(0)
            End If

        End If


    End Sub
    Private Sub CboCashCounter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCashCounter.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboBank_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboBranch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranch.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboColl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub cboProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtBal_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBal.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtBal_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBal.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtChqNo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtChqNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtCr_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtCr.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtCr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtCr.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtDr_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDr.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtDr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDr.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtRemarks_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtTotal_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTotal.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtTotal_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTotal.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtTotBal_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTotBal.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtTotBal_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTotBal.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtTotCr_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTotCr.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtTotCr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTotCr.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtTotDr_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTotDr.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtTotDr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTotDr.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtTDS_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTDS.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter moves from TDS to the discount field.
    ''' </summary>
    Private Sub TxtTDS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtTDS.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtDiscount.Focus()
        End If
    End Sub
    Private Sub DtpTranDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpTranDate.ValueChanged
    End Sub
    Private Sub TxtAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAmount.TextChanged

    End Sub
    Private Sub CboFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFilter.Enter
        BackColorSk(sender, 1)

    End Sub
    ''' <summary>
    ''' Enter runs the view through CmdView_Click with SKClick as its event data. F1 rebuilds the
    ''' filter choices only for the listed company codes, and leaves the list as it was for all
    ''' others.
    ''' </summary>
    Private Sub CboFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboFilter.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView_Click(CmdView, SKClick)
        ElseIf e.KeyCode = Keys.F1 Then
            If UCase(Trim(compcode)) = "SRR64" Or UCase(Trim(compcode)) = "SRR65" Or UCase(Trim(compcode)) = "SRR77" Or UCase(Trim(compcode)) = "SRR78" Or UCase(Trim(compcode)) = "SRR01" Then
                With CboFilter
                    .Items.Clear()
                    .Items.Add("NONE")
                    .Items.Add("COLLECTED BY")
                    .Items.Add("RECEIVED BY")
                    .Items.Add("COMPUTERISED BY")
                    .Items.Add("RECEIPT BOOK NO")
                    .Items.Add("MANUAL RECEIPT NO")
                    .Items.Add("FULL PAYMENT")
                    .Items.Add("PART PAYMENT")
                End With
            End If
        End If
    End Sub
    Private Sub CboFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFilter.Leave
        BackColorSk(sender, 0)

    End Sub
    Private Sub CboFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFilter.SelectedIndexChanged

    End Sub
    Private Sub TxtFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilter.Enter
        BackColorSk(sender, 1)

    End Sub
    ''' <summary>
    ''' Enter on the filter text returns focus to the filter-type combo, where a further Enter runs
    ''' the view.
    ''' </summary>
    Private Sub TxtFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFilter.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboFilter.Focus()
        End If
    End Sub
    Private Sub TxtFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilter.Leave
        BackColorSk(sender, 0)

    End Sub
    Private Sub TxtFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilter.TextChanged

    End Sub
    Private Sub CboBank_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.SelectedIndexChanged

    End Sub
    Private Sub TxtOthers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtOthers.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' A non-zero other amount sends focus to CboOthers; zero, blank or non-numeric text (Val gives
    ''' 0) skips straight to TDS.
    ''' </summary>
    Private Sub TxtOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtOthers.KeyDown
        If e.KeyCode = Keys.Enter Then

            If Val(TxtOthers.Text) <> 0 Then
                CboOthers.Focus()
                Exit Sub
            End If
            TxtTDS.Focus()
        End If
    End Sub
    Private Sub TxtOthers_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtOthers.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtOthers_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtOthers.TextChanged

    End Sub
    Private Sub CboColl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboColl.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Reached from TxtOthers only when its amount is non-zero, and marked on entry like the other
    ''' fields.
    ''' </summary>
    Private Sub CboOthers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
