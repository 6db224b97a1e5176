' Handles the keyboard, focus and selection events of a receipt-entry form. Choosing a member in
' CmbParty loads that member's details into LstName through FillDetails, which also sets the
' shared fields SMSCusName, SMSCusCode, MobileNo, SMSSendYN, ViewState and R. Enter keys move
' focus along a fixed chain of payment fields: Others, then TDS, then Discount; the collection
' mode either skips to the cheque date or goes to the bank; the filter box goes to the filter
' combo, which runs the view. Each Enter handler here calls BackColorSk(sender, 1), and each Leave
' handler calls BackColorSk(sender, 0), to mark the focused control.
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Delete removes one row from LstAdd, renumbers the rows that remain and recomputes totals
    ''' through calc. For example, deleting row 2 of rows 1, 2 and 3 leaves two rows whose Text
    ''' becomes 1 and 2.
    ''' </summary>
    Private Sub LstAdd_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstAdd.KeyDown
        Dim mCntN As Integer = 0
        Dim List1 As ListView
        With LstAdd
            List1 = LstAdd
            ' Nothing happens unless the list has rows and at least one is selected. Only
            ' SelectedItems(0) is removed, even when several rows are selected.
            If (e.KeyCode = Keys.Delete) And (List1.Items.Count > 0) And (List1.SelectedItems.Count > 0) Then
                List1.SelectedItems(0).Remove()
                ' Renumbering from 1 keeps the row numbers contiguous after a removal from the
                ' middle. The integer counter becomes Text through implicit conversion.
                For mCntN = 1 To List1.Items.Count
                    List1.Items(mCntN - 1).Text = mCntN
                Next
                ' calc runs only after the row has been removed and the rows renumbered, so it
                ' works on the updated list.
                calc()
            End If
            List1 = Nothing
        End With
    End Sub

    Private Sub LstAdd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstAdd.SelectedIndexChanged

    End Sub

    Private Sub CboColl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Blank text only shows a message. "CASH" clears the bank and cheque number and passes the
    ''' same Enter event to the cheque-date handler, so no bank details are entered. Any other mode
    ''' moves focus to the bank combo. Escape clears discount, TDS and others.
    ''' </summary>
    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboColl.Text) = "" Then
                MsgBox("Invalid Selection")
            ElseIf Trim(CboColl.Text) = "CASH" Then
                CboBank.Text = ""
                TxtChqNo.Text = ""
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

    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        ' Clearing ViewState before the search box appears puts the form back in entry mode. Focus
        ' then moves at once to TxtSearch, so the member is looked up through the search box and
        ' not typed into the combo.
        ViewState = False
        BackColorSk(sender, 1)
        TxtSearch.Visible = True
        TxtSearch.Focus()
        LblHelp.Text = "SEARCH BY MEMBER NO / NAME / CELL"
    End Sub

    ''' <summary>
    ''' Loads one member by the code that follows the first backtick in CmbParty text; for example,
    ''' "NAME`125" gives Val("125") = 125. ViewState stays False while the list is filled and is set
    ''' to ViewTF only at the end. CmbParty_KeyDown passes True and selection changes pass False.
    ''' </summary>
    Private Sub FillDetails(ByVal ViewTF As Boolean)
        ViewState = False
        Dim mStr As String = ""
        ' The shared SMS and mobile fields are reset first. If no customer row matches, they stay
        ' blank or zero, and SMSSendYN stays True.
        Dim DrCus As SqlClient.SqlDataReader = Nothing : SMSCusName = ""
        MobileNo = "" : SMSCusCode = 0.0 : SMSSendYN = True
        With LstName
            ' ListView.Clear removes the columns as well as the items, so no header from the
            ' previous member is left.
            .Items.Clear() : .Clear()
            ' A subquery adds the first DealerSeal from AcHeadMaster in the TRANDB database for
            ' the same CusCode. Because the code passes through Val, text that is not numeric
            ' becomes 0. The callers first make sure a backtick is present.
            DrCus = conset.SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer d where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)
            R = 0
            Do While DrCus.Read
                ' Each row clears the list again. If more than one row were returned, only the
                ' last one would stay displayed, while R still counts all of them.
                .Clear()
                ' The member's name becomes the single 500-pixel column header, not a list item.
                .Columns.Add((IIf(DrCus("cusname") & "" = "", "", DrCus("cusname"))), 500, HorizontalAlignment.Left)
                ' The SMS name is the salutation, a dot, then the name. A blank salutation leaves
                ' a leading dot, for example ".NAME".
                SMSCusName = Trim(DrCus("Salutation") & "") & "." & Trim(DrCus("cusname") & "") : SMSCusCode = Val(DrCus("CusCode") & "")
                ' The "MemberNo : " prefix keeps mStr from ever being blank, so this line is added
                ' even when EmployeeNo is empty.
                mStr = "" : mStr = "MemberNo : " & (IIf(DrCus("EmployeeNo") & "" = "", "", DrCus("EmployeeNo")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                TxtSubNo.Text = (IIf(DrCus("EmployeeNo") & "" = "", "", DrCus("EmployeeNo")))
                mStr = "" : mStr = (IIf(DrCus("DealerSeal") & "" = "", "", DrCus("DealerSeal")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                mStr = "" : mStr = (IIf(DrCus("sof") & "" = "", "", DrCus("sof")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                mStr = "" : mStr = (IIf(DrCus("cof") & "" = "", "", DrCus("cof")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                mStr = "" : mStr = (IIf(DrCus("doorno") & "" = "", "", DrCus("doorno")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                mStr = "" : mStr = (IIf(DrCus("add1") & "" = "", "", DrCus("add1")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                mStr = "" : mStr = (IIf(DrCus("add2") & "" = "", "", DrCus("add2")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                mStr = "" : mStr = (IIf(DrCus("add3") & "" = "", "", DrCus("add3")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                mStr = "" : mStr = (IIf(DrCus("area") & "" = "", "", DrCus("area")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                ' City and pincode are joined by three spaces. Trim removes that padding when one
                ' part is blank, and when both are blank the line is skipped.
                mStr = "" : mStr = (IIf(DrCus("city") & "" = "", "", DrCus("city"))) & "   " & (IIf(DrCus("pincode") & "" = "", "", DrCus("pincode")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                mStr = "" : mStr = (IIf(DrCus("phone") & "" = "", "", DrCus("phone")))
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr))
                ' SMS sending is turned off only when the sms column is "N" in any letter case.
                ' Blank or any other value leaves it on.
                SMSSendYN = True : mStr = "" : mStr = (IIf(DrCus("sms") & "" = "", "", DrCus("sms")))
                If UCase(Trim(mStr)) = "N" Then SMSSendYN = False
                mStr = "" : mStr = (IIf(DrCus("cell") & "" = "", "", DrCus("cell"))) : MobileNo = ""
                ' In this single-line If, both the Add and the MobileNo assignment run only for a
                ' cell number that is not blank. Otherwise MobileNo stays empty.
                If Trim(mStr) <> "" Then .Items.Add(Trim(mStr)) : MobileNo = Trim(mStr)
                TxtCellNo.Text = MobileNo
                ' A bad-debt member, flagged by an exact uppercase "Y", gets a critical message
                ' box, but the details are still loaded and the receipt can continue.
                If Trim(DrCus("BadDebts") & "") = "Y" Then
                    MsgBox("This Member " & SMSCusName & " With Out Live for " & Trim(DrCus("BadDebtsReason") & ""), MsgBoxStyle.Critical, "M.Rajan")
                End If

                R += 1
            Loop
            ' ViewState takes the caller's value only after the reader has been closed.
            DrCus.Close() : ViewState = ViewTF
        End With
    End Sub

    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim DrCus As SqlClient.SqlDataReader = Nothing, mAccName As String = ""
        ' Enter with blank text does nothing. Text with no backtick, or whose code after the
        ' backtick is 0, is rejected and focus stays on the combo. For example, "NAME" and
        ' "NAME`0" are both rejected, while "NAME`42" loads the details and moves to the amount.
        If e.KeyCode = Keys.Enter Then
            If Trim(CmbParty.Text) = "" Then
                Exit Sub
            ElseIf InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0.0 Then
                MsgBox("Party Name Invalid") : CmbParty.Focus()
                Exit Sub
            Else
                FillDetails(True)
                TxtAmount.Focus()
            End If
        End If
    End Sub

    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' Runs the same check as the Enter key but without a message, and passes False so ViewState
    ''' stays False for a selection made while browsing.
    ''' </summary>
    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
        Dim mStr As String = ""
        Dim DrCus As SqlClient.SqlDataReader = Nothing
        ViewState = False
        If Trim(CmbParty.Text) = "" Then Exit Sub
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0.0 Then Exit Sub
        FillDetails(False)
    End Sub

    ''' <summary>
    ''' Runs on each tick and stops the program when MainForm's from-date is later than its to-date.
    ''' The timer is disabled before the message box so that ticks during the message do not raise
    ''' it again. End then ends the whole application.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            SkTimer.Enabled = False : MsgBox("License Expired")
            End
        End If
    End Sub

    Private Sub CboCashCounter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCashCounter.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCashCounter.KeyDown
        Dim mSql As String
        ' With a branch already chosen, the listed company codes return focus to the branch so it
        ' can be changed. Every other company passes the Enter event on to CboBranch_KeyDown, as
        ' if Enter had been pressed there. An empty branch always gets focus.
        If e.KeyCode = Keys.Enter Then
            If Not (CboBranch.Text = "") Then
                If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Then
                    CboBranch.Focus()
                Else
                    CboBranch_KeyDown(CboBranch, e)
                End If
            Else
                CboBranch.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 reloads the active counters. Counters of the current Node_Id get Sno 0 and all
            ' others get Sno 1, so ordering by Sno lists this node's counters first. Single quotes
            ' in Node_Id are doubled for the SQL literal.
            mSql = "" : mSql = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
            mSql = mSql & " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Replace(Trim(Node_Id), "'", "''") & "'  Order By Sno"
            ' FillComboBox returns the combo, and the result is assigned back to the field.
            CboCashCounter = FillComboBox(CboCashCounter, mSql, MainCon, "")

            ' When no counters come back, a message is shown and the current text is left
            ' unchanged. Otherwise the first counter, which is a local one whenever any exist, is
            ' selected.
            If Me.CboCashCounter.Items.Count = 0 Then
                MsgBox("CASH COUNTER INVALID")
                Exit Sub
            End If
            CboCashCounter.Text = CboCashCounter.Items(0)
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
    ''' Last step before discount in the Others-to-TDS-to-Discount chain.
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
    ''' Enter runs the view by calling CmdView_Click with the shared SKClick arguments. F1 replaces
    ''' the filter choices with a fixed list, but only for the listed company codes; for other
    ''' companies the items stay as they are.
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

    Private Sub CboFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboFilter.SelectedIndexChanged

    End Sub

    Private Sub TxtFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilter.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter moves to the filter combo, where a second Enter runs the view.
    ''' </summary>
    Private Sub TxtFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFilter.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboFilter.Focus()
        End If
    End Sub

    Private Sub TxtFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilter.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtFilter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFilter.TextChanged

    End Sub

    Private Sub CboBank_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBank.SelectedIndexChanged

    End Sub

    Private Sub TxtOthers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtOthers.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' A nonzero Others amount goes to CboOthers so its head can be chosen. Zero, or text that Val
    ''' reads as 0, skips straight to TDS.
    ''' </summary>
    Private Sub TxtOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtOthers.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Not (Val(TxtOthers.Text) = 0.0) Then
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

    Private Sub CboColl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboColl.SelectedIndexChanged

    End Sub

    Private Sub CboOthers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Enter
        BackColorSk(sender, 1)
    End Sub

End Class
