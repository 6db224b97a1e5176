' Handles keyboard navigation, field highlighting and customer-detail loading for the gift voucher
' audit form. Most fields call BackColorSk with 1 when focused and 0 when left, and Enter in most
' fields moves focus to a fixed next field or calls another field's KeyDown handler. The party
' combo's text holds a customer code after a backtick; FillDetails parses that code, reads the
' customer row and fills LstName with its non-blank details. FillDetails also sets the shared
' SMSCusName, SMSCusCode, MobileNo and SMSSendYN values. ViewState stays False while details load
' and becomes True only when Enter confirms the party.
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports System.Data.SqlClient
Imports System.Math
Imports System.Management
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Delete removes only the first selected row of LstAdd, even when several rows are selected,
    ''' then renumbers the rest and recalculates the total.
    ''' </summary>
    Private Sub LstAdd_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstAdd.KeyDown
        Dim I As Integer = 0
        With LstAdd
            If e.KeyCode = Keys.Delete And .SelectedItems.Count > 0 Then
                .SelectedItems(0).Remove()
                ' Renumbers column 0 from 1 so the serial numbers have no gaps; deleting row 2 of
                ' rows 1,2,3 leaves the rows numbered 1,2.
                For I = 1 To .Items.Count
                    .Items(I - 1).Text = I
                Next
                Call calc() 'calculate total cost
            End If
        End With
    End Sub

    Private Sub LstAdd_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstAdd.SelectedIndexChanged
    End Sub

    Private Sub CboColl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        ' Enter with a blank mode shows a message; CASH needs no bank or cheque, so those fields
        ' are cleared and focus goes straight to the cheque-date step, while any other mode moves
        ' to CboBank.
        If e.KeyCode = Keys.Enter Then
            If Trim(CboColl.Text) = "" Then MsgBox("Invalid Selection") : Exit Sub
            If Trim(CboColl.Text) = "CASH" Then
                CboBank.Text = ""
                TxtChqNo.Text = ""
                ' Passes on the same Enter key arguments, so DtpChqdate_KeyDown behaves as if
                ' Enter was pressed in the date picker.
                Call DtpChqdate_KeyDown(DtpChqdate, e)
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
    ''' Entering the party combo clears ViewState and sends focus to the search box, so typed text
    ''' goes to TxtSearch instead of the combo.
    ''' </summary>
    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        ViewState = False
        BackColorSk(sender, 1)
        TxtSearch.Visible = True
        TxtSearch.Focus()
        LblHelp.Text = "SEARCH BY MEMBER NO / NAME / CELL"
    End Sub
    ''' <summary>
    ''' Loads the customer named in CmbParty into LstName; ViewTF is the value ViewState takes once
    ''' loading ends.
    ''' </summary>
    Private Sub FillDetails(ViewTF As Boolean)
        ViewState = False
        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim Addr As String = ""
        ' Resets the shared SMS values first, so a code with no matching row leaves the name and
        ' mobile number empty, the code at 0 and sending enabled.
        SMSCusName = ""
        MobileNo = ""
        SMSCusCode = 0
        SMSSendYN = True
        With LstName
            ' Items.Clear empties the rows and Clear also removes the columns, so no column header
            ' from an earlier customer remains.
            .Items.Clear()
            .Clear()
            ' The code is the text after the first backtick, trimmed and passed to Val:
            ' "RAMAN`1023" gives 1023. DealerSeal comes from one AcHeadMaster row with the same
            ' CusCode in the TRANDB database.
            rs = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer d where cuscode=" & Val(Trim(Mid(Trim(CmbParty.Text), InStr(Trim(CmbParty.Text), "`") + 1))), MainCon)
            R = 0
            While rs.Read
                ' Each row clears the list again, so if several rows match, only the last row's
                ' details remain shown.
                .Clear()
                .Columns.Add(IIf(rs("cusname") & "" = "", "", rs("cusname")), 500, HorizontalAlignment.Left)
                ' Builds the SMS name as salutation, dot, name: "Mr" and "KUMAR" give "Mr.KUMAR",
                ' and a blank salutation gives ".KUMAR".
                SMSCusName = Trim(rs("Salutation") & "") + "." + Trim(rs("cusname") & "")
                SMSCusCode = Val(rs("CusCode") & "")
                Addr = ""
                ' The "MemberNo : " prefix keeps this text non-blank, so the member line is added
                ' even when EmployeeNo is empty.
                Addr = "MemberNo : " & IIf(rs("EmployeeNo") & "" = "", "", rs("EmployeeNo"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                TxtSubNo.Text = IIf(rs("EmployeeNo") & "" = "", "", rs("EmployeeNo"))
                Addr = ""
                ' Each later field is added as its own line only when it is non-blank after
                ' trimming, in this fixed order.
                Addr = IIf(rs("DealerSeal") & "" = "", "", rs("DealerSeal"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                Addr = ""
                Addr = IIf(rs("sof") & "" = "", "", rs("sof"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                Addr = ""
                Addr = IIf(rs("cof") & "" = "", "", rs("cof"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                Addr = ""
                Addr = IIf(rs("doorno") & "" = "", "", rs("doorno"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                Addr = ""
                Addr = IIf(rs("add1") & "" = "", "", rs("add1"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                Addr = ""
                Addr = IIf(rs("add2") & "" = "", "", rs("add2"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                Addr = ""
                Addr = IIf(rs("add3") & "" = "", "", rs("add3"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                Addr = ""
                Addr = IIf(rs("area") & "" = "", "", rs("area"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                Addr = ""
                ' City and pincode share one line, three spaces apart; if both are empty the
                ' trimmed text is blank and the line is skipped.
                Addr = IIf(rs("city") & "" = "", "", rs("city")) & "   " & IIf(rs("pincode") & "" = "", "", rs("pincode"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                Addr = ""
                Addr = IIf(rs("phone") & "" = "", "", rs("phone"))
                If Trim(Addr) <> "" Then .Items.Add(Trim(Addr))
                ' Only an SMS value of "N", in any case, turns sending off; a blank or any other
                ' value leaves it on.
                SMSSendYN = True
                Addr = ""
                Addr = IIf(rs("sms") & "" = "", "", rs("sms"))
                If UCase(Trim(Addr)) = "N" Then SMSSendYN = False
                Addr = ""
                ' The cell number is both listed and stored as MobileNo, and TxtCellNo gets an
                ' empty string when the customer has none.
                Addr = IIf(rs("cell") & "" = "", "", rs("cell"))
                MobileNo = ""
                If Trim(Addr) <> "" Then
                    .Items.Add(Trim(Addr))
                    MobileNo = Trim(Addr)
                End If
                TxtCellNo.Text = MobileNo
                ' R counts the rows read by the loop.
                R = R + 1
            End While
            rs.Close()
        End With
        ' ViewState is set only after the reader is closed and every field is filled.
        ViewState = ViewTF
    End Sub

    ''' <summary>
    ''' Enter on the party checks the text before loading: blank text is ignored, and text with no
    ''' backtick or with a zero code is rejected.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim rs As SqlDataReader = Nothing
        Dim Sql As String = ""
        If e.KeyCode = Keys.Enter Then
            If Trim(CmbParty.Text) = "" Then Exit Sub
            ' With no backtick, InStr returns 0 and Mid reads the whole text, so Val usually gives
            ' 0; both checks are kept so a plain name is refused.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(Trim(CmbParty.Text), InStr(Trim(CmbParty.Text), "`") + 1))) = 0 Then
                MsgBox("Party Name Invalid")
                CmbParty.Focus()
            Else
                ' FillDetails(True) sets ViewState to True, and focus then moves on to TxtPrefix.
                Call FillDetails(True)
                TxtPrefix.Focus()
            End If
        End If
    End Sub

    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' A selection change loads the same details but passes False, so ViewState stays False until
    ''' Enter confirms the party; invalid text exits without a message.
    ''' </summary>
    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
        Dim RS As SqlDataReader = Nothing
        Dim Sql As String = ""
        RS = Nothing
        ViewState = False
        If Trim(CmbParty.Text) = "" Then
            Exit Sub
        ElseIf InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(Trim(CmbParty.Text), InStr(Trim(CmbParty.Text), "`") + 1))) = 0 Then
            Exit Sub
        End If
        Call FillDetails(False)
    End Sub

    ''' <summary>
    ''' Each tick compares the two MainForm dates; once the from date is after the to date, the
    ''' timer stops, a message is shown and End closes the application.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            SkTimer.Enabled = False
            MsgBox("License Expired") : End
        End If
    End Sub

    Private Sub CboCashCounter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCashCounter.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' With a branch already chosen, the listed company codes stop at CboBranch for the user to
    ''' confirm, while other companies run CboBranch_KeyDown at once; with no branch, focus simply
    ''' moves there.
    ''' </summary>
    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCashCounter.KeyDown
        Dim Sql As String
        If e.KeyCode = Keys.Enter Then
            If CboBranch.Text <> "" Then
                If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Then
                    CboBranch.Focus()
                Else
                    Call CboBranch_KeyDown(CboBranch, e)
                End If
            Else
                CboBranch.Focus()
            End If

        ElseIf e.KeyCode = Keys.F1 Then
            Sql = ""
            ' Counters for this node get Sno 0 and all others Sno 1, so the sort lists this node's
            ' counters first; counters marked 'N' in Active are left out, and single quotes in
            ' Node_Id are doubled.
            Sql = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
            Sql = Sql & " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Replace(Trim(Node_Id), "'", "''") & "' " & " Order By Sno"
            ' FillComboBox returns the filled combo, and that return value is assigned back to
            ' CboCashCounter.
            CboCashCounter = FillComboBox(CboCashCounter, Sql, MainCon, "")
            If CboCashCounter.Items.Count = 0 Then
                MsgBox("CASH COUNTER INVALID")
            Else
                ' Picks the first item, which is a counter for this node whenever one exists.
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

    Private Sub TxtBal_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBal.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtBal_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBal.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtChqNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtCr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCr.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtCr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCr.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtDr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDr.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtDr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDr.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtRemarks_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtTotal_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTotal.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtTotal_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTotal.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtTotBal_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTotBal.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtTotBal_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTotBal.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtTotCr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTotCr.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtTotCr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTotCr.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtTotDr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTotDr.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtTotDr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTotDr.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtTDS_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTDS.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter in the TDS field moves to the discount field.
    ''' </summary>
    Private Sub TxtTDS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtTDS.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtDiscount.Focus()
        End If
    End Sub

    Private Sub DtpTranDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpTranDate.ValueChanged

    End Sub

    Private Sub TxtAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.TextChanged

    End Sub

    Private Sub CboFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFilter.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter runs the view as if CmdView had been clicked; F1 rebuilds the filter choices only for
    ''' the listed company codes, and for other codes the list is left as it is.
    ''' </summary>
    Private Sub CboFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboFilter.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
        ElseIf e.KeyCode = Keys.F1 Then
            If UCase(Trim(compcode)) = "SRR64" Or UCase(Trim(compcode)) = "SRR65" Or UCase(Trim(compcode)) = "SRR77" _
                Or UCase(Trim(compcode)) = "SRR78" Or UCase(Trim(compcode)) = "SRR01" Then
                With CboFilter
                    ' Clearing first stops repeated F1 presses from adding the same choices twice.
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
    ''' Enter in the filter text moves back to the filter type combo.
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
    ''' A non-zero amount needs a type chosen in CboOthers; zero or non-numeric text gives Val 0, so
    ''' "150" goes to CboOthers while "abc" skips to TxtTDS.
    ''' </summary>
    Private Sub TxtOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtOthers.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Val(TxtOthers.Text) <> 0 Then
                CboOthers.Focus()
            Else
                TxtTDS.Focus()
            End If
        End If
    End Sub

    Private Sub TxtOthers_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtOthers.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtOthers_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtOthers.TextChanged

    End Sub

    Private Sub CboColl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Highlights the other-charges type combo when it gets focus.
    ''' </summary>
    Private Sub CboOthers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Enter
        BackColorSk(sender, 1)
    End Sub

End Class
