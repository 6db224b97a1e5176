' Handles the keyboard, focus and lookup events for choosing a party (customer) and moving through
' the payment-entry fields of the form. CmbParty entries carry a numeric customer code after a
' backtick, and both its Enter key and its selection change pass through FillDetails, which reads
' that customer and fills LstName. FillDetails also sets the shared SMSCusName, SMSCusCode,
' MobileNo and SMSSendYN fields, and leaves ViewState False until it finishes. Enter keys move
' focus along a fixed order of controls, and F1 on some combos reloads their item lists. Enter and
' Leave handlers call BackColorSk with 1 or 0 to mark the focused control, and a timer ends the
' application once MainForm's from-date passes its to-date.
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter on blank text shows a message and keeps focus here. "CASH" clears the bank and cheque
    ''' fields and skips bank entry; any other mode goes to CboBank. Escape clears the discount, TDS
    ''' and others amounts.
    ''' </summary>
    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboColl.Text) = "" Then MsgBox("Invalid Selection") : Exit Sub
            If Trim(CboColl.Text) = "CASH" Then
                CboBank.Text = ""
                TxtChqNo.Text = ""
                ' Calls the cheque-date key handler directly with this same Enter event rather
                ' than moving focus to the date picker.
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
    ''' Focus goes straight to TxtSearch, so the party combo itself does not keep focus. ViewState
    ''' is cleared so no earlier party details count as viewed.
    ''' </summary>
    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        ViewState = False
        BackColorSk(sender, 1)
        TxtSearch.Visible = True
        TxtSearch.Focus()
        LblHelp.Text = "SEARCH BY MEMBER NO / NAME / CELL"
    End Sub

    ''' <summary>
    ''' ViewTF is stored into ViewState only after the list is filled, so ViewState stays False
    ''' throughout the load. The SMS fields are reset first, so a code with no matching row leaves
    ''' them blank, with SMSSendYN defaulting to True.
    ''' </summary>
    Private Sub FillDetails(ByVal ViewTF As Boolean)
     ViewState = False
        '********CUSTOMER DETAILS HERE
        Dim chkDr As SqlDataReader = Nothing
        Dim strdata As String = ""
        SMSCusName = "" : MobileNo = "" : SMSCusCode = 0 : SMSSendYN = True
        With Me.LstName
            .Items.Clear()
            .Clear()
            ' The code is the text after the first backtick, e.g. "RAMAN`125": InStr gives 6, Mid
            ' from 7 gives "125", and Val gives 125. The subquery takes the first DealerSeal in
            ' the TRANDB database's AcHeadMaster for the same CusCode.
            chkDr = conset.SKDATA("select *,(select Top 1 DealerSeal from " & conset.TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer d where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & "", conset.MainCon)
            R = 0
           
            While chkDr.Read
                ' Clearing the ListView inside the loop drops both columns and items, so if
                ' several rows were returned only the last one's details would remain.
                .Clear()
                .Columns.Add(IIf(chkDr.Item("cusname") & "" = "", "", chkDr.Item("cusname")), 500, HorizontalAlignment.Left)
                ' Builds the salutation and name joined by a period, e.g. "Mr" and "RAMAN" give
                ' "Mr.RAMAN"; a blank salutation still leaves the leading period.
                SMSCusName = Trim(chkDr.Item("Salutation") & "") & "." & Trim(chkDr.Item("cusname") & "")
                SMSCusCode = Val(chkDr.Item("CusCode") & "")
                strdata = ""
                ' Appending "" turns DBNull into an empty string. Because of the "MemberNo : "
                ' prefix, this line is added even when EmployeeNo is blank.
                strdata = "MemberNo : " & IIf(chkDr.Item("EmployeeNo") & "" = "", "", chkDr.Item("EmployeeNo"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))
                TxtSubNo.Text = IIf(chkDr.Item("EmployeeNo") & "" = "", "", chkDr.Item("EmployeeNo"))

                strdata = ""
                ' Each following field uses the same pattern: a null or blank value after Trim
                ' adds no line, so the list holds only the address parts that are filled.
                strdata = IIf(chkDr.Item("DealerSeal") & "" = "", "", chkDr.Item("DealerSeal"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))

                strdata = ""
                strdata = IIf(chkDr.Item("sof") & "" = "", "", chkDr.Item("sof"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))

                strdata = ""
                strdata = IIf(chkDr.Item("cof") & "" = "", "", chkDr.Item("cof"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))

                strdata = ""
                strdata = IIf(chkDr.Item("doorno") & "" = "", "", chkDr.Item("doorno"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))

                strdata = ""
                strdata = IIf(chkDr.Item("add1") & "" = "", "", chkDr.Item("add1"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))

                strdata = ""
                strdata = IIf(chkDr.Item("add2") & "" = "", "", chkDr.Item("add2"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))


                strdata = ""
                strdata = IIf(chkDr.Item("add3") & "" = "", "", chkDr.Item("add3"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))

                strdata = ""
                strdata = IIf(chkDr.Item("area") & "" = "", "", chkDr.Item("area"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))

                strdata = ""
                ' City and pincode share one line separated by three spaces. Trim removes the gap
                ' when the pincode is blank.
                strdata = IIf(chkDr.Item("city") & "" = "", "", chkDr.Item("city")) & "   " & IIf(chkDr.Item("pincode") & "" = "", "", chkDr.Item("pincode"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))

                strdata = ""
                strdata = IIf(chkDr.Item("phone") & "" = "", "", chkDr.Item("phone"))
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata))

                SMSSendYN = True
                strdata = ""
                strdata = IIf(chkDr.Item("sms") & "" = "", "", chkDr.Item("sms"))
                ' Only "N", in any case, turns SMS off. Blank or any other value leaves SMSSendYN
                ' True.
                If UCase(Trim(strdata)) = "N" Then SMSSendYN = False

                strdata = ""
                strdata = IIf(chkDr.Item("cell") & "" = "", "", chkDr.Item("cell"))
                ' Reset for each row so that a blank cell number clears any earlier MobileNo and
                ' TxtCellNo value.
                MobileNo = ""
                If Trim(strdata) <> "" Then .Items.Add(Trim(strdata)) : MobileNo = Trim(strdata)

                TxtCellNo.Text = MobileNo

                ' R counts the rows read; with no match the list stays empty.
                R = R + 1
            End While
           
            If R = 0 Then
               
            End If
            chkDr.Close()

        End With
        ViewState = ViewTF
    End Sub
    ''' <summary>
    ''' Enter accepts the party only when the text has a backtick followed by a non-zero number.
    ''' "RAMAN" or "RAMAN`0" shows the message and keeps focus here; a valid entry loads the details
    ''' as viewed and moves on to TxtPrefix.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim chkDr As SqlDataReader = Nothing
        Dim strdata As String = ""

        If e.KeyCode = Keys.Enter Then

            If Trim(CmbParty.Text) = "" Then Exit Sub
            ' OrElse skips parsing the code when there is no backtick at all.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                MsgBox("Party Name Invalid") : CmbParty.Focus() : Exit Sub
            End If
           
            FillDetails(True)
            TxtPrefix.Focus()

        Else
            If e.KeyCode = Keys.F1 Then
               
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leave handlers pass 0 and Enter handlers pass 1 to BackColorSk, pairing up to mark which
    ''' control holds focus.
    ''' </summary>
    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' Uses the same validity check as the Enter key but rejects silently, and loads the details
    ''' with ViewState left False, so browsing the list only previews a party.
    ''' </summary>
    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
      
        Dim chkDr As SqlDataReader = Nothing
        Dim strdata As String = ""
        ViewState = False
        If Trim(CmbParty.Text) = "" Then Exit Sub
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            Exit Sub
        End If
        FillDetails(False)
       
    End Sub

    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        ' The timer is disabled before the message box so later ticks do not raise it again while
        ' it is open. End then stops the whole application.
        If My.Forms.MainForm.DtpFrDate.Value > My.Forms.MainForm.DtpToDate.Value Then SkTimer.Enabled = False : MsgBox("License Expired") : End
    End Sub

    Private Sub CboCashCounter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCashCounter.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter with a branch already chosen goes back to CboBranch for the listed company codes; for
    ''' other codes it runs the branch's Enter handling at once, skipping that stop. With no branch
    ''' chosen, focus moves to CboBranch.
    ''' </summary>
    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCashCounter.KeyDown
        Dim cmdstr As String
        If e.KeyCode = Keys.Enter Then
            If Me.CboBranch.Text <> "" Then
                If UCase(Trim(conset.CompCode)) = "SRR50" Or UCase(Trim(conset.CompCode)) = "SRR95" Or UCase(Trim(conset.CompCode)) = "SRR96" Or UCase(Trim(conset.CompCode)) = "SRR97" Or UCase(Trim(conset.CompCode)) = "SRRAJ" Or UCase(Trim(conset.CompCode)) = "SRRAS" Then
                    Me.CboBranch.Focus()
                Else

                    CboBranch_KeyDown(CboBranch, e)
                End If
            Else
                CboBranch.Focus()
            End If
        Else
            If e.KeyCode = Keys.F1 Then
                cmdstr = ""
                ' Counters on the current node get Sno 0 and all others Sno 1, and the closing
                ' Order By Sno lists this node's counters first. Counters whose Active is 'N' are
                ' left out, while a NULL Active counts as active. Quotes in the node id are
                ' doubled for the SQL literal.
                cmdstr = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(conset.Node_Id), "'", "''") & "'"
                cmdstr = cmdstr & " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Replace(Trim(conset.Node_Id), "'", "''") & "'  Order By Sno"
                ' FillComboBox returns the combo, which is assigned back to the form's field.
                Me.CboCashCounter = conset.FillComboBox(Me.CboCashCounter, cmdstr, conset.MainCon, "")
                If CboCashCounter.Items.Count = 0 Then
                    MsgBox("CASH COUNTER INVALID") : Exit Sub
                Else
                    ' The first item becomes the default, which is a counter from this node
                    ' whenever one exists.
                    CboCashCounter.Text = CboCashCounter.Items(0)
                End If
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
    ''' Enter moves from TDS to the discount amount.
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
    ''' Enter runs the same view as clicking CmdView, passing conset.SKClick as the event arguments.
    ''' F1 reloads the filter choices only for the listed company codes; for any other code the list
    ''' stays unchanged.
    ''' </summary>
    Private Sub CboFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboFilter.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView_Click(CmdView, conset.SKClick)
        Else
            If e.KeyCode = Keys.F1 Then
                If UCase(Trim(conset.CompCode)) = "SRR64" Or UCase(Trim(conset.CompCode)) = "SRR65" Or UCase(Trim(conset.CompCode)) = "SRR77" Or UCase(Trim(conset.CompCode)) = "SRR78" Or UCase(Trim(conset.CompCode)) = "SRR01" Then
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
    ''' Enter from the filter text returns to the filter choice, from which a second Enter runs the
    ''' view.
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
    ''' A non-zero other amount needs its account chosen in CboOthers next. Zero or non-numeric
    ''' text, which Val reads as 0, skips straight to TDS.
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

    Private Sub TxtOthers_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtOthers.TextChanged

    End Sub

    Private Sub CboColl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboColl.SelectedIndexChanged

    End Sub

    Private Sub CboOthers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
