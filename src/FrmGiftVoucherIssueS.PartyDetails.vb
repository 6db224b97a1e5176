' Handles keyboard and focus events for the gift voucher issue form's party, collection-mode,
' cash-counter and filter fields, and loads the chosen customer's details. Enter keys move focus
' along a chain of fields, while Enter and Leave handlers call BackColorSk with 1 and 0 to
' highlight the field being edited and then restore it. The party combo text carries the customer
' code after a backtick, and both its KeyDown and SelectedIndexChanged handlers check that code
' before calling FillDetails. FillDetails reads the Customer row, fills LstName with name and
' address lines, and sets the shared SMSCusName, SMSCusCode, MobileNo and SMSSendYN fields plus
' TxtSubNo and TxtCellNo. ViewState is cleared at the start of these steps and is set true only
' when the party is confirmed with Enter.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On Enter, an empty collection mode is rejected. "CASH" clears the bank and cheque number and
    ''' hands the same key event to the cheque date field's Enter handling. Any other mode sends the
    ''' user to the bank combo. Escape clears the discount, TDS and others amounts instead.
    ''' </summary>
    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            If Trim(CboColl.Text) = "" Then
                MsgBox("Invalid Selection")
                Exit Sub
            End If
            If Trim(CboColl.Text) = "CASH" Then
                Me.CboBank.Text = ""
                Me.TxtChqNo.Text = ""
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
    ''' Entering the party combo resets ViewState and moves focus straight to the search box, so
    ''' typed text goes into TxtSearch, with the help label naming the searchable fields.
    ''' </summary>
    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        ViewState = False
        BackColorSk(sender, 1)
        TxtSearch.Visible = True : TxtSearch.Focus() : LblHelp.Text = "SEARCH BY MEMBER NO / NAME / CELL"
    End Sub
    ''' <summary>
    ''' ViewTF decides the final ViewState: True when called from the Enter key, False when called
    ''' from a list selection.
    ''' </summary>
    Private Sub FillDetails(ViewTF As Boolean)
        '''''''fill Further details
        ViewState = False
        Dim DrAcHead As SqlDataReader = Nothing
        Dim ReadSTR As String = ""
        ' These are reset before the query, so a code with no matching row leaves them empty, zero
        ' and True rather than holding the previous party's values.
        SMSCusName = ""
        MobileNo = ""
        SMSCusCode = 0
        SMSSendYN = True
        With LstName
            .Items.Clear() : .Clear()
            ' The customer code is the number after the first backtick, e.g. "RAMESH `125" gives
            ' Mid " 125", Trim "125", Val 125. DealerSeal is taken from the first AcHeadMaster row
            ' for that code in the database named by conset.TRANDB.
            DrAcHead = SKDATA("select *,(select Top 1 DealerSeal from " & conset.TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer d where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)

            ' R counts the rows read and is a form-level field, so other code sees the count after
            ' this loop.
            R = 0
            While DrAcHead.Read()
                ' ListView.Clear removes both columns and items on each row, so if several rows
                ' matched, only the last one's details stay shown.
                .Clear()
                '''''''name
                .Columns.Add(IIf(DrAcHead.Item("cusname") & "" = "", "", DrAcHead.Item("cusname")), 500, HorizontalAlignment.Left)
                ' Salutation "Mr" and name "Kumar" give "Mr.Kumar". An empty salutation still
                ' leaves the dot, giving ".Kumar".
                SMSCusName = Trim(DrAcHead.Item("Salutation") & "") & "." & Trim(DrAcHead.Item("cusname") & "")
                SMSCusCode = Val(DrAcHead.Item("CusCode") & "")
                ''''''Employee No
                ReadSTR = ""
                ' The "MemberNo : " prefix keeps ReadSTR non-blank, so this line is added even
                ' when EmployeeNo is empty.
                ReadSTR = "MemberNo : " & IIf(DrAcHead.Item("EmployeeNo") & "" = "", "", DrAcHead.Item("EmployeeNo"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))
                TxtSubNo.Text = IIf(DrAcHead.Item("EmployeeNo") & "" = "", "", DrAcHead.Item("EmployeeNo"))
                ''''''Dealer Seal
                ReadSTR = ""
                ' Appending "" turns a DBNull column into an empty string. Each block from here
                ' adds a line only when the trimmed value is non-blank, so missing address parts
                ' leave no gaps in the list.
                ReadSTR = IIf(DrAcHead.Item("DealerSeal") & "" = "", "", DrAcHead.Item("DealerSeal"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))
                '''''''S/o
                ReadSTR = ""
                ReadSTR = IIf(DrAcHead.Item("sof") & "" = "", "", DrAcHead.Item("sof"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))
                '''''''C/o
                ReadSTR = ""
                ReadSTR = IIf(DrAcHead.Item("cof") & "" = "", "", DrAcHead.Item("cof"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))
                '''''''House No
                ReadSTR = ""
                ReadSTR = IIf(DrAcHead.Item("doorno") & "" = "", "", DrAcHead.Item("doorno"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))
                '''''''Add1
                ReadSTR = ""
                ReadSTR = IIf(DrAcHead.Item("add1") & "" = "", "", DrAcHead.Item("add1"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))
                '''''''Add2
                ReadSTR = ""
                ReadSTR = IIf(DrAcHead.Item("add2") & "" = "", "", DrAcHead.Item("add2"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))
                '''''''Add3
                ReadSTR = ""
                ReadSTR = IIf(DrAcHead.Item("add3") & "" = "", "", DrAcHead.Item("add3"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))

                '''''''area
                ReadSTR = ""
                ReadSTR = IIf(DrAcHead.Item("area") & "" = "", "", DrAcHead.Item("area"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))
                '''''''City Pin
                ReadSTR = ""
                ' City and pincode share one line with three spaces between them. If only the
                ' pincode is present, e.g. "" & "   " & "600001", the Trim below leaves just
                ' "600001".
                ReadSTR = IIf(DrAcHead.Item("city") & "" = "", "", DrAcHead.Item("city")) & "   " & IIf(DrAcHead.Item("pincode") & "" = "", "", DrAcHead.Item("pincode"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))
                '''''''Phone
                ReadSTR = ""
                ReadSTR = IIf(DrAcHead.Item("phone") & "" = "", "", DrAcHead.Item("phone"))
                If Trim(ReadSTR) <> "" Then .Items.Add(Trim(ReadSTR))
                '''''''Sending sms Y/N
                SMSSendYN = True
                ReadSTR = ""
                ReadSTR = IIf(DrAcHead.Item("sms") & "" = "", "", DrAcHead.Item("sms"))
                If UCase(Trim(ReadSTR)) = "N" Then
                    SMSSendYN = False
                End If
                '''''''Cell
                ReadSTR = ""
                ReadSTR = IIf(DrAcHead.Item("cell") & "" = "", "", DrAcHead.Item("cell"))
                ' MobileNo is cleared for every row so a blank cell does not keep an earlier
                ' number. TxtCellNo mirrors it, blank included.
                MobileNo = ""
                If Trim(ReadSTR) <> "" Then
                    .Items.Add(Trim(ReadSTR))
                    MobileNo = Trim(ReadSTR)
                End If
                TxtCellNo.Text = MobileNo
                R = R + 1
            End While
            DrAcHead.Close()
        End With
        ' ViewState takes the argument only after all fields have been loaded.
        ViewState = ViewTF
    End Sub

    ''' <summary>
    ''' Enter confirms the party: it checks the backtick code, loads details with ViewState True and
    ''' moves to TxtPrefix. F1 does nothing here.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown

        Dim DrCustomer As SqlDataReader = Nothing
        Dim ReadSTR As String = ""
        If e.KeyCode = Keys.Enter Then
            If Trim(CmbParty.Text) = "" Then Exit Sub
            ''''''''''Validating Party Name
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                ' Rejected when there is no backtick or the text after it evaluates to 0, e.g.
                ' "RAMESH" or "RAMESH `ABC".
                MsgBox("Party Name Invalid")
                CmbParty.Focus()
                Exit Sub
            End If
            '''''''''''''''''
            Call FillDetails(True)
            TxtPrefix.Focus()
        ElseIf e.KeyCode = Keys.F1 Then

        End If
    End Sub

    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Selecting from the list runs the same check silently, with no message, and loads details
    ''' with ViewState False, so only Enter marks the party as confirmed.
    ''' </summary>
    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
        ''''''''fill cuscode

        Dim BilledByCode As String = ""
        Dim DrOutlet As SqlDataReader = Nothing
        ViewState = False
        If Trim(CmbParty.Text) = "" Then Exit Sub
        ''''''''''Validating Party Name
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            Exit Sub
        End If
        FillDetails(False)
    End Sub

    ''' <summary>
    ''' Tick checks the main form's dates. The timer is disabled before the modal message so further
    ''' ticks cannot raise more boxes, and End then stops the whole application at once.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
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
    ''' On Enter with a branch already chosen, the listed company codes stop at the branch combo for
    ''' confirmation. Other codes run the branch's Enter handling directly with this key event. With
    ''' no branch, focus goes to the branch combo.
    ''' </summary>
    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCashCounter.KeyDown
        Dim ReadSTR As String
        If e.KeyCode = Keys.Enter Then
            If CboBranch.Text <> "" Then

                If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Then
                    CboBranch.Focus()
                    Exit Sub
                End If
                CboBranch_KeyDown(CboBranch, e)

            Else
                CboBranch.Focus()

            End If
        ElseIf e.KeyCode = Keys.F1 Then

            ReadSTR = ""
            ' F1 reloads the counters. Counters for this node get Sno 0 and sort first, the rest
            ' get Sno 1, and inactive 'N' rows are left out. Quotes in Node_Id are doubled to keep
            ' the literal intact, and UNION also drops duplicate rows.
            ReadSTR = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
            ReadSTR = ReadSTR & " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Replace(Trim(Node_Id), "'", "''") & "'  Order By Sno"
            CboCashCounter = FillComboBox(CboCashCounter, ReadSTR, MainCon, "")
            If CboCashCounter.Items.Count = 0 Then
                MsgBox("CASH COUNTER INVALID")
                Exit Sub
            End If
            ' The first item becomes the selection, which is a counter of this node whenever one
            ' exists.
            CboCashCounter.Text = CboCashCounter.Items(0)
        End If
    End Sub
    Private Sub CboCashCounter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCashCounter.Leave
        BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Each Leave handler below restores the normal colour with BackColorSk(sender, 0), and each
    ''' Enter handler highlights with 1.
    ''' </summary>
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
    ''' Enter in TDS moves on to the discount field.
    ''' </summary>
    Private Sub TxtTDS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtTDS.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtDiscount.Focus()
        End If
    End Sub
    Private Sub DtpTranDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpTranDate.ValueChanged
    End Sub
    Private Sub TxtAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAmount.TextChanged
    End Sub
    Private Sub CboFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFilter.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboFilter_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboFilter.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the filter combo runs the view command, passing SKClick as its event
            ' arguments.
            CmdView_Click(CmdView, SKClick)
        ElseIf e.KeyCode = Keys.F1 Then

            ' F1 replaces the filter options only for the listed company codes. For other codes
            ' the existing items stay as they are.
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
    ''' Enter in the filter text returns to the filter combo, where a second Enter runs the view.
    ''' </summary>
    Private Sub TxtFilter_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFilter.KeyDown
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
    ''' When the others amount is zero, CboOthers is skipped and focus goes to TDS. Val of
    ''' non-numeric text such as "abc" is also 0, so it takes the same path.
    ''' </summary>
    Private Sub TxtOthers_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtOthers.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Val(TxtOthers.Text) = 0 Then
                TxtTDS.Focus()
            Else
                CboOthers.Focus()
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
    ''' <summary>
    ''' Highlights the others combo when it gains focus. It has no matching Leave handler among
    ''' these handlers.
    ''' </summary>
    Private Sub CboOthers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
