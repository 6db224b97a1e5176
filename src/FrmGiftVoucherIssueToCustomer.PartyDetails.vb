' Event handlers for one form: they pick a customer, show that customer's details, steer Enter-key
' movement between the payment fields, highlight the focused control and end the program when the
' main form's date range is invalid. A party entry is typed or chosen as "name `code". The code
' after the backtick is passed to FillDetails, which reads the Customer row and fills LstName, the
' member and cell boxes, and the shared SMS fields. ViewState, SMSSendYN and MobileNo are shared
' between these handlers. FillDetails resets them before reading and sets ViewState only once the
' read has finished. Many fields call BackColorSk with 1 on Enter and 0 on Leave, so the highlight
' is always set on entry and cleared on exit.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System.Management
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True before each lookup and set to False only when the customer's sms column, trimmed
    ''' and upper-cased, is "N". A blank or missing value keeps SMS sending on.
    ''' </summary>
    Dim SMSSendYN As Boolean
    ''' <summary>
    ''' Trimmed cell number of the last customer row read by FillDetails. It is left empty when no
    ''' row matches or the cell column is blank.
    ''' </summary>
    Dim MobileNo As String
    ''' <summary>
    ''' Cleared when the party combo is entered or changed and at the start of FillDetails. It
    ''' becomes True only when FillDetails(True) finishes, which is the Enter-key path, not the
    ''' selection-change path.
    ''' </summary>
    Dim ViewState As Boolean

    ''' <summary>
    ''' Enter on a blank mode shows a message and stays put. "CASH" clears the bank and cheque
    ''' fields and passes the same Enter event to the cheque-date handler, skipping those fields.
    ''' Any other mode moves on to the bank. Escape clears the discount, TDS and other-amount boxes.
    ''' </summary>
    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            If Trim(CboColl.Text) = "" Then MsgBox("Invalid Selection") : Exit Sub
            If Trim(CboColl.Text) = "CASH" Then
                CboBank.Text = ""
                TxtChqNo.Text = ""
                DtpChqdate_KeyDown(DtpChqdate, e)
            Else
                CboBank.Focus()
            End If
        ElseIf e.KeyCode = Windows.Forms.Keys.Escape Then
            TxtDiscount.Text = "" : TxtTDS.Text = "" : TxtOthers.Text = ""
        End If

    End Sub


    ''' <summary>
    ''' Focus moves straight on to TxtSearch, so the party combo rarely keeps focus when tabbed
    ''' into. The help label tells the user which keys the search accepts.
    ''' </summary>
    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        ViewState = False
        BackColorSk(sender, 1)
        TxtSearch.Visible = True
        TxtSearch.Focus()
        LblHelp.Text = "SEARCH BY MEMBER NO / NAME / CELL"
    End Sub

    ''' <summary>
    ''' Loads the customer whose code follows the backtick in CmbParty and rebuilds LstName as a
    ''' one-column list. The customer name is the header, and each non-blank detail becomes one row.
    ''' </summary>
    Private Sub FillDetails(ByVal ViewTF As Boolean)
        ViewState = False
        Dim MQry As String
        Dim SqlConn As SqlClient.SqlDataReader = Nothing
        Dim ItemVal As String = ""
        ' Cleared first so that, when no row matches, the name, mobile and code stay empty or zero
        ' and SMS sending stays enabled.
        SMSCusName = ""
        MobileNo = ""
        SMSCusCode = 0
        SMSSendYN = True
        TxtSubNo.Text = ""
        TxtCellNo.Text = ""
        With LstName
            Dim LstView1 As ListView = LstName
            LstView1.Items.Clear()
            LstView1.Clear()
            ' The code is read from the text after the first backtick with Val. For example,
            ' "RAMESH `1045" gives "1045", which becomes 1045, while non-numeric text gives 0. The
            ' subquery takes the first DealerSeal for the same CusCode from AcHeadMaster in the
            ' database named by TRANDB.
            MQry = "select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer d where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ""
            SqlConn = SKDATA(MQry, MainCon)
            ' R counts the rows read.
            R = 0
            Do While SqlConn.Read
                ' ListView.Clear removes both items and columns on each row, so if several rows
                ' matched only the last one is shown.
                LstView1.Clear()
                LstView1.Columns.Add(IIf(SqlConn!cusname & "" = "", "", SqlConn!cusname), 500, HorizontalAlignment.Left)
                ' Salutation and name are joined with a dot. For example, "MR" and "RAMESH" give
                ' "MR.RAMESH", and a blank salutation gives ".RAMESH".
                SMSCusName = Trim(SqlConn!Salutation & "") & "." & Trim(SqlConn!cusname & "")
                SMSCusCode = Val(SqlConn!CusCode & "")
                ItemVal = ""
                ' Because of the label prefix, this row is never blank, so it is added even when
                ' EmployeeNo is empty.
                ItemVal = "MemberNo : " & IIf(SqlConn!EmployeeNo & "" = "", "", SqlConn!EmployeeNo)
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                TxtSubNo.Text = IIf(SqlConn!EmployeeNo & "" = "", "", SqlConn!EmployeeNo)
                ItemVal = ""
                ItemVal = IIf(SqlConn!DealerSeal & "" = "", "", SqlConn!DealerSeal)
                ' From here on, each field is added only when its trimmed value is not blank, so
                ' the list holds no empty rows.
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                ItemVal = ""
                ItemVal = IIf(SqlConn!sof & "" = "", "", SqlConn!sof)
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                ItemVal = ""
                ItemVal = IIf(SqlConn!cof & "" = "", "", SqlConn!cof)
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                ItemVal = ""
                ItemVal = IIf(SqlConn!doorno & "" = "", "", SqlConn!doorno)
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                ItemVal = ""
                ItemVal = IIf(SqlConn!add1 & "" = "", "", SqlConn!add1)
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                ItemVal = ""
                ItemVal = IIf(SqlConn!add2 & "" = "", "", SqlConn!add2)
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                ItemVal = ""
                ItemVal = IIf(SqlConn!add3 & "" = "", "", SqlConn!add3)
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                ItemVal = ""
                ItemVal = IIf(SqlConn!area & "" = "", "", SqlConn!area)
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                ItemVal = ""
                ' City and pincode share one row, joined by three spaces. If both are blank, Trim
                ' empties the row and it is skipped. If only the pincode is present, the leading
                ' spaces are trimmed away.
                ItemVal = IIf(SqlConn!city & "" = "", "", SqlConn!city) & "   " & IIf(SqlConn!pincode & "" = "", "", SqlConn!pincode)
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                ItemVal = ""
                ItemVal = IIf(SqlConn!phone & "" = "", "", SqlConn!phone)
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal))
                SMSSendYN = True
                ItemVal = ""
                ItemVal = IIf(SqlConn!sms & "" = "", "", SqlConn!sms)
                If UCase(Trim(ItemVal)) = "N" Then SMSSendYN = False
                ItemVal = ""
                ItemVal = IIf(SqlConn!cell & "" = "", "", SqlConn!cell)
                MobileNo = ""
                ' In a one-line If, both statements after Then run only when the cell number is
                ' not blank, so MobileNo otherwise stays "".
                If Trim(ItemVal) <> "" Then LstView1.Items.Add(Trim(ItemVal)) : MobileNo = Trim(ItemVal)
                TxtCellNo.Text = MobileNo
                R += 1
            Loop
            ' Only the reader is closed here. MainCon remains open for the other queries.
            SqlConn.Close()
            LstView1 = Nothing
        End With
        ' Set last, so ViewState is True only after the details have been fully loaded on the
        ' Enter path.
        ViewState = ViewTF
    End Sub

    ''' <summary>
    ''' Enter with blank text does nothing. Enter with an invalid "name `code" entry shows a message
    ''' and keeps focus. A valid entry loads the details with ViewState True and moves on to
    ''' TxtPrefix.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim SqlConn As SqlClient.SqlDataReader = Nothing
        Dim Str As String = ""
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            If Trim(CmbParty.Text) = "" Then Exit Sub
            ' Rejected when there is no backtick, or when the text after it is not a nonzero
            ' number. For example, "RAMESH" or "RAMESH `ABC" gives Val 0 and is rejected.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                MsgBox("Party Name Invalid") : CmbParty.Focus() : Exit Sub
            End If
            Call FillDetails(True)
            TxtPrefix.Focus()
        End If
    End Sub

    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' Runs the same check without any message and loads the details with ViewState False, so
    ''' browsing the list previews a customer without marking it as confirmed.
    ''' </summary>
    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
        Dim Str As String = ""
        Dim SqlConn As SqlClient.SqlDataReader = Nothing
        ViewState = False
        If Trim(CmbParty.Text) = "" Then
        Else
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            Else
                Call FillDetails(False)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Each tick compares the main form's from-date and to-date. A from-date later than the to-date
    ''' ends the program.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            ' The timer is stopped before the message because a WinForms timer keeps ticking while
            ' a modal MsgBox is open, which would stack repeated messages. End then terminates the
            ' application.
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If

    End Sub

    Private Sub CboCashCounter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCashCounter.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter with a branch already filled normally forwards the same event to the branch handler to
    ''' move past it. For the listed company codes, focus stops on the branch instead. An empty
    ''' branch always takes focus. F1 reloads the list of cash counters.
    ''' </summary>
    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCashCounter.KeyDown
        Dim CmdStr As String
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            If CboBranch.Text <> "" Then
                If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Then CboBranch.Focus() : Exit Sub
                CboBranch_KeyDown(CboBranch, e)
            Else
                CboBranch.Focus()
            End If

        ElseIf e.KeyCode = Windows.Forms.Keys.F1 Then
            CmdStr = ""
            ' UNION sorted by Sno lists active counters of this Node_Id (Sno 0) before those of
            ' other nodes (Sno 1). A null Active counts as active because of isnull, and UNION
            ' drops duplicate rows.
            CmdStr = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Trim(Node_Id) & "'"
            CmdStr = CmdStr & " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Trim(Node_Id) & "'  Order By Sno"
            CboCashCounter = FillComboBox(CboCashCounter, CmdStr, MainCon, "")
            ' If the list is empty, the message shows and the combo text is left unchanged.
            If CboCashCounter.Items.Count = 0 Then MsgBox("CASH COUNTER INVALID") : Exit Sub
            ' Selecting item 0 picks a counter of this node whenever one exists, because of the
            ' ordering above.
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

    ''' <summary>
    ''' The Enter and Leave pairs below only switch the highlight on and off through BackColorSk.
    ''' </summary>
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
    ''' Enter in TDS moves on to the discount box.
    ''' </summary>
    Private Sub TxtTDS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtTDS.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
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
    ''' Enter runs the view through CmdView_Click, using SKClick as the event argument. F1 fills the
    ''' filter choices only for the listed company codes, and for other codes the list is left as it
    ''' was.
    ''' </summary>
    Private Sub CboFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboFilter.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            CmdView_Click(CmdView, SKClick)
        ElseIf e.KeyCode = Windows.Forms.Keys.F1 Then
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
    ''' Enter in the filter text goes back to the filter choice combo, where a second Enter runs the
    ''' view.
    ''' </summary>
    Private Sub TxtFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFilter.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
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
    ''' A nonzero other-amount moves focus to CboOthers. Zero or non-numeric text, which Val also
    ''' reads as 0, skips straight to TDS.
    ''' </summary>
    Private Sub TxtOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtOthers.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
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
    ''' Highlight only, matching the other Enter handlers.
    ''' </summary>
    Private Sub CboOthers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Enter
        BackColorSk(sender, 1)

    End Sub
End Class
