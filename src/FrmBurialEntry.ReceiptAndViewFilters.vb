' FrmBurialEntry's field colour patterns and the key handlers of its receipt fields and view filters.
Partial Public Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pattern values for this form's BackColorSk: the Enter handlers pass BtE, which paints the
    ''' focused field Aqua, and the Leave handlers pass BtN, which restores White.
    ''' </summary>
    Const BtE As Integer = 1
    Const BtN As Integer = 0

#Region " Receipt fields of the entry "
    ' Enter moves along the receipt row: buried by, receipt date, receipt no, amount, family name.
    Private Sub CboBuriedBy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBuriedBy.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Only Enter is handled here. Other keys, such as arrows, still reach the date picker and
    ''' change the receipt date.
    ''' </summary>
    Private Sub DtpRecDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpRecDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRecNo.Focus()
        End If
    End Sub

    Private Sub DtpRecDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpRecDate.ValueChanged

    End Sub

    Private Sub TxtRecNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRecNo.Enter
        BackColorSk(sender, BtE)
    End Sub

    Private Sub TxtRecNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRecNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRecAmount.Focus()
        End If
    End Sub

    Private Sub TxtRecNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRecNo.KeyPress
        ' Receipt numbers are upper-cased as typed, the same rule as family names. Backspace and
        ' other non-letters come out of UCase unchanged, so editing still works.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtRecNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRecNo.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub TxtRecNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRecNo.TextChanged

    End Sub

    Private Sub TxtRecAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRecAmount.Enter
        BackColorSk(sender, BtE)
    End Sub

    Private Sub TxtRecAmount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRecAmount.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' From the amount, focus goes to family name. That field's Enter then carries on to
            ' the certificate number.
            TxtFamilyName.Focus()
        End If
    End Sub
#End Region

#Region " View filters "
    ' Enter on a filter refreshes the register (CmdView) and moves to the next filter: name,
    ' date column, from, to, buried by, then cemetery, tomb no, S.No from, S.No to, cause of death.
    Private Sub CmbParty1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' CmdView_Click uses neither its sender nor its event args, so calling it with SKClick
            ' rebuilds the grid exactly as a button click would. The grid refreshes before focus
            ' moves on.
            Call CmdView_Click(CmdView, SKClick)
            CboFilter.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Items are "Name`Code", the form CmdView reads the code from.
            CmbParty1 = FillComboBox(CmbParty1, "select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' Order By CusName", MainCon, "")
            ' Setting the text to the first item makes the first customer by name the party
            ' filter. On an empty list the old text stays and only the message appears.
            If CmbParty1.Items.Count > 0 Then
                CmbParty1.Text = CmbParty1.Items(0)
            Else
                MsgBox("Party Name Empty")
            End If
        End If
    End Sub

    Private Sub CmbParty1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty1.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub CmbParty1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty1.SelectedIndexChanged

    End Sub

    Private Sub CboFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFilter.Enter
        BackColorSk(sender, BtE)
    End Sub

    Private Sub CboFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboFilter.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' No refresh here. The chosen column is quoted by CmdView and used for both the date
            ' range and the sort, so it takes effect once the To date's Enter runs.
            DtpView.Focus()
        End If
    End Sub

    Private Sub CboFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFilter.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub CboFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFilter.SelectedIndexChanged

    End Sub

    Private Sub DtpView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpView.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The From date only moves focus. Both bounds are applied together when Enter is
            ' pressed on the To date.
            DtpViewTo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' A date change by itself does not refresh the view. Only Enter or the View button does.
    ''' </summary>
    Private Sub DtpView_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpView.ValueChanged

    End Sub

    Private Sub DtpViewTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpViewTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The two picker values become the BETWEEN bounds in CmdView. If From is later than
            ' To, no rows match.
            Call CmdView_Click(CmdView, SKClick)
            CboBuriedByV.Focus()
        End If
    End Sub

    Private Sub DtpViewTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpViewTo.ValueChanged

    End Sub

    Private Sub CboBuriedByV_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBuriedByV.Enter
        BackColorSk(sender, BtE)
    End Sub

    Private Sub CboBuriedByV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBuriedByV.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            CboCemeteryV.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 lists the distinct buried-by names of rows not marked deleted. No code suffix is
            ' needed, because CmdView compares this text directly through @BuriedBy.
            CboBuriedByV = conset.FillComboBoxNormal(CboBuriedByV, "Select Distinct BuriedBy Name from BurialRegister where isnull(de,'')<>'Y' Order by Name", conset.MainCon, "")
        End If
    End Sub

    Private Sub CboBuriedByV_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBuriedByV.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub CboCemeteryV_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCemeteryV.Enter
        BackColorSk(sender, BtE)
    End Sub

    Private Sub CboCemeteryV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCemeteryV.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            TxtTombNoV.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' The same fixed list as the entry's cemetery box.
            With CboCemeteryV
                ' Clearing first stops a repeated F1 from adding the three names again.
                .Items.Clear()
                .Items.Add("ANGLICAN CEMETERY")
                .Items.Add("KAKAYAN KADU")
                .Items.Add("4 ROADS")
                ' Blanking the text turns the cemetery filter off until a name is picked, since
                ' CmdView skips the filter when the box is empty.
                .Text = ""
            End With
        End If
    End Sub

    Private Sub CboCemeteryV_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCemeteryV.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub CboCemeteryV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCemeteryV.SelectedIndexChanged

    End Sub

    Private Sub TxtTombNoV_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTombNoV.Enter
        BackColorSk(sender, BtE)
    End Sub

    Private Sub TxtTombNoV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtTombNoV.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The tomb number must match exactly through @TombNo, with a missing value treated as
            ' empty. An empty box drops this filter.
            Call CmdView_Click(CmdView, SKClick)
            TxtSearchBillNo.Focus()
        End If
    End Sub

    Private Sub TxtTombNoV_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTombNoV.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub TxtTombNoV_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTombNoV.TextChanged

    End Sub

    Private Sub TxtSearchBillNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearchBillNo.Enter
        BackColorSk(sender, BtE)
    End Sub

    ''' <summary>
    ''' The S.No range starts as this one number, so a single entry is the default range.
    ''' </summary>
    Private Sub TxtSearchBillNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Copying the number makes the range one S.No wide. For example, typing 12 gives
            ' "between 12 and 12". Without the copy, an empty To box counts as 0 and "between 12
            ' and 0" returns nothing.
            TxtSearchBillNoTo.Text = TxtSearchBillNo.Text
            Call CmdView_Click(CmdView, SKClick)
            TxtSearchBillNoTo.Focus()
        End If
    End Sub

    Private Sub TxtSearchBillNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearchBillNo.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub TxtSearchBillNoTo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearchBillNoTo.Enter
        BackColorSk(sender, BtE)
    End Sub

    Private Sub TxtSearchBillNoTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNoTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' This refresh uses the edited upper bound. For example, From 12 and To 20 shows S.Nos
            ' 12 to 20, while a To below From shows no rows. A From of 0 or blank ignores both
            ' boxes.
            Call CmdView_Click(CmdView, SKClick)
            CboDeathV.Focus()
        End If
    End Sub

    Private Sub TxtSearchBillNoTo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearchBillNoTo.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub TxtSearchBillNoTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearchBillNoTo.TextChanged

    End Sub

    Private Sub CboDeathV_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDeathV.Enter
        BackColorSk(sender, BtE)
    End Sub

    Private Sub CboDeathV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboDeathV.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Cause of death is the last filter. After the refresh, focus goes to the grid so the
            ' results can be browsed.
            Call CmdView_Click(CmdView, SKClick)
            MsfView.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 lists the distinct causes of death from rows not marked deleted. The picked text
            ' is then matched exactly through @CauseOfDeath.
            CboDeathV = conset.FillComboBoxNormal(CboDeathV, "Select Distinct CauseofDeath Name from BurialRegister where isnull(de,'')<>'Y' Order by Name", conset.MainCon, "")
        End If
    End Sub

    Private Sub CboDeathV_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDeathV.Leave
        BackColorSk(sender, BtN)
    End Sub
#End Region
End Class
