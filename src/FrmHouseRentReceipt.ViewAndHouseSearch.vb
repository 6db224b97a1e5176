' Serves the view and house-search parts of the rent receipt form. CmdView runs a rent-receipt
' query for a date range, optionally narrowed by rent and address fields, and binds the result to
' Msf. Pressing Enter on a DataSearch row loads that house into the entry controls and lists its
' earlier receipts in RECFLEX; Escape instead hides the search grid and reopens the fields. Both
' set EntMode, which the TxtPhone and CmbParty Enter handlers read before validating. The selected
' house's RefNo stays in StrRno, and CmbParty uses it later to compare the stored rent.
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Partial Public Class FrmHouseRentReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles TxtAmount.Leave despite its name; passes 0 to BackColorSk, where the Enter handlers
    ''' pass 1.
    ''' </summary>
    Private Sub TxtRent_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim Hcon As New SqlConnection
        Hcon.ConnectionString = HouseStr
        Dim cmd As SqlDataAdapter
        Dim DSP As DataSet
        Dim STR As String = ""
        ' Rows must not be flagged de='Y' and must have AcName RENT; PartyName and Cell come from
        ' correlated subqueries that take the first match by TCusCode.
        STR = "Select T.M_Date,convert(varchar,T.M_Date,103) RecDate,T.BRefNo BillNo,T.Amount,Narr Remarks,"
        STR = STR & "(select top 1 PartyName from Party where CusCode=T.TCusCode) PartyName,"
        STR = STR & "(select top 1 Cell from Customer where CusCode=T.TCusCode) Cell, "
        STR = STR & "D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,isnull(ACYN,'') AC,YearControl,RecIssNo,T.RefNo,Branch,CAshCounterCode,Node_Id,M_Date RDate "
        STR = STR & "from Trans T  inner join Addre D on D.RefNo=T.ShopRefNo "
        STR = STR & "WHERE isnull(de,'')<>'Y' and ISNULL(AcName,'')='RENT' "
        ' Both dates are sent as dd/MMM/yyyy text inside the SQL string, so the range includes
        ' both end dates.
        STR = STR & " and T.M_Date between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' "
        If ChkFilter.Checked = True Then
            ' The rent filter is added only for a positive amount, and that number is written into
            ' the SQL text itself.
            If Val(TxtAmount.Text) > 0 Then STR = STR & " AND ISNULL(D.RENT,0)=" & Val(TxtAmount.Text) & " "
            ' Each address condition is appended only when its box is not blank after trimming.
            If Trim(TxtDoorNo.Text) <> "" Then STR = STR & " AND ISNULL(D.DOORNO,'')=@DoorNo "
            If Trim(TxtShopNo.Text) <> "" Then STR = STR & " AND ISNULL(D.SHOPNO,'')=@ShopNo "
            If Trim(CboStreet.Text) <> "" Then STR = STR & " AND ISNULL(D.STREET,'')=@Street "
            If Trim(CboArea.Text) <> "" Then STR = STR & " AND ISNULL(D.AREA,'')=@Area "
            If Trim(CboCity.Text) <> "" Then STR = STR & " AND ISNULL(D.CITY,'')=@City "
        End If
        STR = STR & " Order by M_Date,billno,D.DoorNo,D.Street,D.Area,D.City "
        cmd = New SqlDataAdapter(STR, Hcon)
        ' All five parameters are added whenever the filter is on, even when a condition was not
        ' appended; the values are trimmed to match the blank tests above.
        If ChkFilter.Checked = True Then
            cmd.SelectCommand.Parameters.AddWithValue("@DoorNo", Trim(TxtDoorNo.Text))
            cmd.SelectCommand.Parameters.AddWithValue("@ShopNo", Trim(TxtShopNo.Text))
            cmd.SelectCommand.Parameters.AddWithValue("@Street", Trim(CboStreet.Text))
            cmd.SelectCommand.Parameters.AddWithValue("@Area", Trim(CboArea.Text))
            cmd.SelectCommand.Parameters.AddWithValue("@City", Trim(CboCity.Text))
        End If
        DSP = New DataSet
        cmd.Fill(DSP, "HouserecV" & Node_Id)
        With Msf
            ' Setting DataSource to Nothing first makes the grid rebind to the new table.
            .DataSource = Nothing
            .DataSource = DSP.Tables("HouserecV" & Node_Id)
            .Cols(0).Visible = False
            .Refresh()
        End With
        ViewShowTF = True
    End Sub

    Private Sub DataSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataSearch.Click
    End Sub

    Private Sub DataSearch_GetRowErrorInfo(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.GetErrorInfoEventArgs) Handles DataSearch.GetRowErrorInfo
    End Sub

    Private Sub DataSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        ' Escape sets EntMode 2, enables every entry control again and hides the search grid
        ' without loading anything.
        If e.KeyCode = Keys.Escape Then
            EntMode = 2
            TxtRemarks.Enabled = True
            TxtAmount.Enabled = True
            TxtDoorNo.Enabled = True
            TxtParty.Enabled = True
            TxtPhone.Enabled = True
            TxtShopNo.Enabled = True
            CboArea.Enabled = True
            CboCity.Enabled = True
            CboStreet.Enabled = True
            CmbParty.Enabled = True
            DtpDue.Enabled = True
            DataSearch.Visible = False
            Exit Sub
        End If
        If e.KeyCode <> Keys.Enter Then Exit Sub
        Dim DT As Date
        Dim RSS As SqlDataReader
        ' Enter first clears the selection state and locks the address and party fields. TxtAmount
        ' and DtpDue stay editable.
        HType = ""
        StrRno = 0
        StrCusCode = 0
        SMSSendYN = False
        MobileNo = ""
        TxtRemarks.Enabled = False
        TxtAmount.Enabled = True
        TxtDoorNo.Enabled = False
        TxtParty.Enabled = False
        TxtPhone.Enabled = False
        TxtShopNo.Enabled = False
        CboArea.Enabled = False
        CboCity.Enabled = False
        CboStreet.Enabled = False
        CmbParty.Enabled = False
        DtpDue.Enabled = True
        With DataSearch
            ' A row whose RefNo is blank or not positive is rejected. The fields are already
            ' disabled at this point, so they stay locked after the message.
            If Val(.Item(.Row, "RefNo") & "") <= 0 Then
                MsgBox("Invalid Selection")
                Exit Sub
            End If
            StrRno = Val(.Item(.Row, "RefNo") & "")
            StrCusCode = Val(.Item(.Row, "CusCode") & "")
            MobileNo = Trim(.Item(.Row, "Cell") & "")
            TxtPhone.Text = MobileNo
            SMSSendYN = True
            TxtParty.Text = Trim(.Item(.Row, "PartyName") & "")
            TxtDoorNo.Text = Trim(.Item(.Row, "DoorNo") & "")
            TxtShopNo.Text = Trim(.Item(.Row, "ShopNo") & "")
            CboStreet.Text = Trim(.Item(.Row, "Street") & "")
            CboArea.Text = Trim(.Item(.Row, "Area") & "")
            CboCity.Text = Trim(.Item(.Row, "City") & "")
            HType = UCase(Trim(.Item(.Row, "Types") & ""))

            ' The AC combo shows YES only when the row's Ac value is Y in any case; anything else,
            ' including blank, shows NO.
            CboAC.Text = "NO"
            If UCase(Trim(.Item(.Row, "Ac") & "")) = "Y" Then CboAC.Text = "YES"

            TxtRemarks.Text = ""
            TxtAmount.Text = Val(.Item(.Row, "Rent") & "")
            ' DtpDue starts at JDate's month (DateAdd of 0 months). This value stays if the house
            ' has no receipts yet.
            DT = Format(.Item(.Row, "JDate"), "dd/MMM/yyyy")
            DtpDue.Value = Format(DateAdd(DateInterval.Month, 0, CDate(DT)), "MMM/yyyy")
            SMSCusName = Trim(TxtParty.Text)

            ' RECFLEX is reset to one header row with three 100-wide columns: Due, RecNo and Date.
            RECFLEX.Clear()
            RECFLEX.Rows.Count = 1
            RECFLEX.Cols.Count = 3
            RECFLEX.Cols(2).Width = 100
            RECFLEX.Cols(1).Width = 100
            RECFLEX.Cols(0).Width = 100
            RECFLEX.Row = RECFLEX.Rows.Count - 1
            RECFLEX.Item(RECFLEX.Row, 0) = "Due"
            RECFLEX.Item(RECFLEX.Row, 1) = "RecNo"
            RECFLEX.Item(RECFLEX.Row, 2) = "Date"
            RSS = Nothing
            ' Lists receipts of type R for this house, under RENT or ADVANCE, not flagged de or
            ' deli, dated on or after JDate and ordered by due month.
            RSS = SKDATA("SELECT * FROM TRANS WHERE ShopRefNo=" & Val(StrRno) & " and isnull(de,'')<>'Y' AND isnull(deli,'')<>'Y' and TYPE='R' and (ACNAME='RENT' OR ACNAME='ADVANCE') and m_date>='" & Format(.Item(.Row, "JDate"), "dd/MMM/yyyy") & "' order by due", HouseCon)
            While RSS.Read
                RECFLEX.Rows.Count = RECFLEX.Rows.Count + 1
                RECFLEX.Row = RECFLEX.Rows.Count - 1
                RECFLEX.Item(RECFLEX.Row, 0) = Format(RSS.Item("due"), "MMM/yyyy")
                RECFLEX.Item(RECFLEX.Row, 1) = RSS.Item("brefno") & ""
                RECFLEX.Item(RECFLEX.Row, 2) = Format(RSS.Item("m_date"), "dd/MMM/yyyy")
                ' Each receipt moves DtpDue to the month after its due month. Because rows come in
                ' ascending due order, the last one wins: if the latest due is March, DtpDue
                ' becomes April.
                DtpDue.Value = Format(DateAdd(DateInterval.Month, 1, RSS.Item("due")), "MMM/yyyy")
            End While
            ' Scrolls so that the last receipt added is the top visible row.
            RECFLEX.TopRow = RECFLEX.Row
            TxtRemarks.Enabled = True
            CmbParty.Enabled = True
            ' EntMode 1 marks that a house is loaded. TxtPhone and CmbParty check this before
            ' validating.
            EntMode = 1
            TxtRent_KeyDown(TxtAmount, E1)
            .Visible = False
        End With
    End Sub

    Private Sub TxtParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtParty.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtParty.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        TxtPhone.Focus()
    End Sub

    Private Sub TxtParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtParty.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtParty_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtParty.TextChanged
    End Sub

    Private Sub TxtPhone_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPhone.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtPhone_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPhone.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' In mode 1 with a house selected, the only check is a non-blank party name.
        If Val(StrRno) > 0 And EntMode = 1 Then
            If Trim(TxtParty.Text) = "" Then
                MsgBox("Invalid Party Name")
                Exit Sub
            End If
        Else
            ' Mode 1 without a valid StrRno is an error; in any other mode Enter reruns the view
            ' query.
            If EntMode = 1 Then
                MsgBox("Failed Kindly ReTry First Click Add and Select the Vacent House")
                Exit Sub
            End If
            CmdView_Click(CmdView, SKClick)
            Exit Sub
        End If
    End Sub
    Private Sub TxtPhone_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPhone.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtRent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.TextChanged
    End Sub
    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        If e.KeyCode <> Keys.Enter Then
            ' F1 refills the combo with distinct non-blank bank names from maste, then sends F4 to
            ' open its list.
            If e.KeyCode = Keys.F1 Then
                CmbParty = FillComboBoxNormal(CmbParty, "select distinct bankname Name from maste where isnull(bankname,'')<>'' Order by BankName", HouseCon, "")
                SendKeys.Send("{F4}")
            End If
        Else
            If EntMode = 1 Then
                If Trim(CmbParty.Text) = "" Then
                    MsgBox("Account Name Invalid")
                    CmbParty.Focus()
                    Exit Sub
                End If
                ' Only a negative amount is rejected, so zero passes this check.
                If Val(TxtAmount.Text) < 0 Then
                    MsgBox("Invalid Rent")
                    Exit Sub
                End If
                Dim RSS As SqlDataReader = Nothing
                Dim STR As String
                ' Single quotes are doubled so the typed name cannot end the SQL string. The name
                ' must match a maste bankname exactly.
                RSS = SKDATA("select * from maste where isnull(bankname,'')='" & Replace(Trim(CmbParty.Text), "'", "''") & "'", HouseCon)
                If RSS.Read = False Then
                    MsgBox("Invalid Account Name")
                    Exit Sub
                End If
                STR = ""
                ' Looks up the address row for the selected house by StrRno.
                STR = "Select * from Addre D " _
                & " WHERE ISNULL(RefNo,0)=" & StrRno
                RSS = SKDATA(STR, HouseCon)
                If RSS.Read Then
                    ' Both sides go through Val, so 5000 and 5000.00 match. When every check
                    ' passes, this handler takes no further action.
                    If Val(RSS.Item("Rent") & "") <> Val(TxtAmount.Text) Then
                        MsgBox("Rent  MisMatch")
                        Exit Sub
                    End If
                Else
                    MsgBox("Invalid Address")
                    Exit Sub
                End If
            End If
        End If
    End Sub
    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
    End Sub


    Private Sub Msf_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Msf.Enter
        ' The tooltip lists the keys the grid is set to respond to: D, P and F4.
        StrToolTip.SetToolTip(Msf, "[D] DULICATE PRINT [P] PRINT  [F4] EXCEL POSTING")
    End Sub
End Class
