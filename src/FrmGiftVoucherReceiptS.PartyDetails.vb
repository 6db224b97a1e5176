' Handles the keyboard and focus events for the party, collection, cash-counter and filter fields
' of a gift voucher receipt form. Choosing a party, by Enter or by list selection, reads the
' customer code after the backtick in CmbParty's text and calls FillDetails. FillDetails loads
' that customer into LstName and sets the shared SMS name, code, mobile number and send flag.
' ViewState stays False while details load and is set True only on the Enter path. Enter keys move
' focus along the entry fields, and some handlers pass the same key event on to another handler so
' that one Enter skips fields.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.IO.StringReader
Imports System.IO.StreamReader
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A blank collection mode is rejected and focus stays here.
            If Trim(CboColl.Text) = "" Then MsgBox("Invalid Selection") : Exit Sub
            If Trim(CboColl.Text) = "CASH" Then
                ' CASH needs no bank or cheque, so those fields are blanked and the Enter event
                ' goes straight to the cheque date handler, as if Enter had been pressed there.
                CboBank.Text = ""
                TxtChqNo.Text = ""
                DtpChqdate_KeyDown(DtpChqdate, e)
            Else
                CboBank.Focus()
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape clears the three deduction amounts that are entered through TxtOthers, TxtTDS
            ' and TxtDiscount.
            TxtDiscount.Text = ""
            TxtTDS.Text = ""
            TxtOthers.Text = ""
        End If
    End Sub
    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        ' Focus is sent on to TxtSearch, so the party is looked up there and not typed into the
        ' combo. ViewState is reset so no earlier view stays active during the search.
        ViewState = False
        BackColorSk(sender, 1)
        TxtSearch.Visible = True
        TxtSearch.Focus()
        LblHelp.Text = "SEARCH BY MEMBER NO / NAME / CELL"
        Exit Sub
    End Sub

    ''' <summary>
    ''' Loads one customer into LstName. The code is the number after the backtick in CmbParty's
    ''' text: for "ABC`125", InStr finds the backtick, Mid takes "125" and Val gives 125. Callers
    ''' check that this code is nonzero first. ViewTF is applied to ViewState only after loading
    ''' ends. If no row matches, LstName stays empty and TxtSubNo keeps its old value.
    ''' </summary>
    Private Sub FillDetails(ByVal ViewTF As Boolean)
        ViewState = False
        Dim RsTest As SqlDataReader = Nothing
        Dim StrRet As String = ""
        ' The SMS globals are reset before the query, so a customer with no row or no mobile
        ' number does not keep the previous party's values.
        SMSCusName = ""
        MobileNo = ""
        SMSCusCode = 0
        SMSSendYN = True
        With LstName
            .Items.Clear()
            .Clear()
            ' DealerSeal comes from the first matching account head in the transaction database,
            ' so the customer row and seal arrive in a single read.
            RsTest = conset.SKDATA("select *,(select Top 1 DealerSeal from " & conset.TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer d where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), conset.MainCon)
            R = 0

            Do While RsTest.Read()
                ' Each row clears the list again, so if several rows come back only the last one
                ' is shown.
                .Clear()
                ' The customer name becomes the single 500-wide column header. The fields below
                ' are added as rows, one for each non-blank value.
                .Columns.Add(IIf(RsTest.Item("cusname") & "" = "", "", RsTest.Item("cusname")), 500, HorizontalAlignment.Left)
                ' Adding "" turns a DBNull column into an empty string, so a missing salutation or
                ' name gives no error.
                SMSCusName = Trim(RsTest.Item("Salutation") & "") & "." & Trim(RsTest.Item("cusname") & "")
                SMSCusCode = Val(RsTest.Item("CusCode") & "")
                StrRet = ""
                StrRet = "MemberNo : " & IIf(RsTest.Item("EmployeeNo") & "" = "", "", RsTest.Item("EmployeeNo"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                TxtSubNo.Text = IIf(RsTest.Item("EmployeeNo") & "" = "", "", RsTest.Item("EmployeeNo"))
                StrRet = ""
                StrRet = IIf(RsTest.Item("DealerSeal") & "" = "", "", RsTest.Item("DealerSeal"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                StrRet = ""
                StrRet = IIf(RsTest.Item("sof") & "" = "", "", RsTest.Item("sof"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                StrRet = ""
                StrRet = IIf(RsTest.Item("cof") & "" = "", "", RsTest.Item("cof"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                StrRet = ""
                StrRet = IIf(RsTest.Item("doorno") & "" = "", "", RsTest.Item("doorno"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                StrRet = ""
                StrRet = IIf(RsTest.Item("add1") & "" = "", "", RsTest.Item("add1"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                StrRet = ""
                StrRet = IIf(RsTest.Item("add2") & "" = "", "", RsTest.Item("add2"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                StrRet = ""
                StrRet = IIf(RsTest.Item("add3") & "" = "", "", RsTest.Item("add3"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                StrRet = ""
                StrRet = IIf(RsTest.Item("area") & "" = "", "", RsTest.Item("area"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                StrRet = ""
                ' City and pincode share one line, joined by three spaces. If both are blank, Trim
                ' leaves an empty string and no line is added. If only the pincode is present, the
                ' leading spaces are trimmed away.
                StrRet = IIf(RsTest.Item("city") & "" = "", "", RsTest.Item("city")) & "   " & IIf(RsTest.Item("pincode") & "" = "", "", RsTest.Item("pincode"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                StrRet = ""
                StrRet = IIf(RsTest.Item("phone") & "" = "", "", RsTest.Item("phone"))
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet))
                SMSSendYN = True
                StrRet = ""
                StrRet = IIf(RsTest.Item("sms") & "" = "", "", RsTest.Item("sms"))
                ' Only an "N" in the sms column, in either case, turns SMS off. Blank or any other
                ' value leaves sending on.
                If UCase(Trim(StrRet)) = "N" Then SMSSendYN = False
                StrRet = ""
                StrRet = IIf(RsTest.Item("cell") & "" = "", "", RsTest.Item("cell"))
                MobileNo = ""
                ' The mobile number is both listed and stored for SMS. With no cell value,
                ' MobileNo and TxtCellNo end up blank.
                If Not (Trim(StrRet) = "") Then .Items.Add(Trim(StrRet)) : MobileNo = Trim(StrRet)
                TxtCellNo.Text = MobileNo
                ' R counts the rows read. It is a shared field and is reset to 0 before the loop.
                R = R + 1
            Loop
            RsTest.Close()
        End With
        ViewState = ViewTF
        Exit Sub
    End Sub

    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim RsTest As SqlDataReader = Nothing
        Dim StrRet As String = ""

        If e.KeyCode = Keys.Enter Then
            If Trim(CmbParty.Text) = "" Then Exit Sub
            ' A party is valid only when the text has a backtick and the number after it is not
            ' zero. A typed name without a code fails here.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                MsgBox("Party Name Invalid")
                CmbParty.Focus()
            Else
                ' True puts the form into view state after loading, and focus moves on to
                ' TxtPrefix.
                Call FillDetails(True)
                TxtPrefix.Focus()
            End If
        End If

    End Sub

    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
        Dim StrSql As String = ""
        Dim RsTest As SqlDataReader = Nothing
        ViewState = False
        If Trim(CmbParty.Text) = "" Then Exit Sub
        ' Invalid text is ignored without a message here. Only a valid list choice loads details,
        ' with ViewState left False.
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
        Else
            Call FillDetails(False)
        End If
    End Sub

    Private Sub SkTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        ' Once the from date passes the to date on MainForm, the timer stops so the message shows
        ' only once, and End then terminates the whole application.
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If
    End Sub

    Private Sub CboCashCounter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCashCounter.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCashCounter.KeyDown
        Dim StrSql As String
        If e.KeyCode = Keys.Enter Then
            ' Enter always takes focus on to the branch combo. For the listed company codes, and
            ' whenever no branch is set, focus only moves there. For other codes with a branch
            ' already chosen, the Enter is passed to the branch handler so it can advance by
            ' itself.
            If Not (CboBranch.Text = "") Then
                If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Then
                    CboBranch.Focus() : Exit Sub
                Else
                    CboBranch_KeyDown(CboBranch, e)
                    Exit Sub
                End If
            Else
                CboBranch.Focus() : Exit Sub
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            StrSql = ""
            ' F1 lists active counters, where a null Active counts as active. Counters for this
            ' node get Sno 0 and all others get Sno 1, and ordering by Sno puts this node's
            ' counters first. UNION also drops duplicate rows.
            StrSql = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Trim(conset.Node_Id) & "'"
            StrSql = StrSql + " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Trim(conset.Node_Id) & "'  Order By Sno"
            CboCashCounter = conset.FillComboBox(CboCashCounter, StrSql, MainCon, "")
            If CboCashCounter.Items.Count = 0 Then
                MsgBox("CASH COUNTER INVALID")
                Exit Sub
            End If
            ' The first item is preselected, which is this node's counter whenever one exists.
            CboCashCounter.Text = CboCashCounter.Items(0)
        Else
            Exit Sub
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

    Private Sub CboFilter_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CboFilter.KeyDown
        Dim CboFilterD As ComboBox

        If e.KeyCode = Keys.Enter Then
            ' Enter runs the view command at once with the current filter.
            CmdView_Click(CmdView, SKClick)
        ElseIf e.KeyCode = Keys.F1 Then
            ' The filter options are filled on F1 only for these company codes. For any other
            ' code, F1 leaves the list as it is.
            If UCase(Trim(compcode)) = "SRR64" Or UCase(Trim(compcode)) = "SRR65" Or UCase(Trim(compcode)) = "SRR77" Or UCase(Trim(compcode)) = "SRR78" Or UCase(Trim(compcode)) = "SRR01" Then
                CboFilterD = CboFilter
                CboFilterD.Items.Clear()

                CboFilterD.Items.Add("NONE")
                CboFilterD.Items.Add("COLLECTED BY")
                CboFilterD.Items.Add("RECEIVED BY")
                CboFilterD.Items.Add("COMPUTERISED BY")
                CboFilterD.Items.Add("RECEIPT BOOK NO")
                CboFilterD.Items.Add("MANUAL RECEIPT NO")
                CboFilterD.Items.Add("FULL PAYMENT")
                CboFilterD.Items.Add("PART PAYMENT")

                CboFilterD = Nothing
            End If
        End If
        Exit Sub
    End Sub

    Private Sub CboFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFilter.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFilter.SelectedIndexChanged

    End Sub

    Private Sub TxtFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilter.Enter
        BackColorSk(sender, 1)
    End Sub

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

    Private Sub TxtOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtOthers.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A nonzero "others" amount needs its account chosen in CboOthers. A zero or
            ' non-numeric value, which Val reads as 0, skips straight to TDS.
            If Not (Val(TxtOthers.Text) = 0) Then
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
    ''' Like the other Enter handlers, this calls BackColorSk with 1, and the matching Leave
    ''' handlers pass 0.
    ''' </summary>
    Private Sub CboOthers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Enter
        BackColorSk(sender, 1)
    End Sub

End Class
