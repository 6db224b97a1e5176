' Handles searching and keyboard flow on a member entry form. Typing in TxtName runs a prefix
' search over the customer table and fills the cusflx list. KeyDown handlers move focus on Enter
' along chains: So, Co, DoorNo, Address1, Address2, Address3; then Area, City, Pincode, Taluca;
' then Phone, CellNo, then PAN or save; and Category to agent. On Enter, area and city are checked
' against the Params table, and a match fills the pin code or district. Enter and Leave handlers
' call BackColorSk with 1 on entry and 0 on exit, and KeyPress handlers turn typed characters into
' capitals.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the lookup list on every text change, and does nothing at all while ad equals 7.
    ''' The grid is positioned and made visible before the empty check, so blank or space-only text
    ''' leaves it shown with its previous rows.
    ''' </summary>
    Private Sub TxtName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtName.TextChanged
        If ad = 7 Then Exit Sub
        With cusflx
            .Visible = True
            .Left = 5
            .Top = 175
            .Width = 1225
            .Height = 465
            If Len(Trim(TxtName.Text)) < 1 Then
                Exit Sub
            End If

            ' ListView.Clear removes columns as well as rows, so the headers are re-added on every
            ' search. Without it, headers would pile up and index R would no longer match the new
            ' items.
            .Clear()

            ' Widths 1 and 0 keep CusNo (filled from Rno), Sh_Name and Cuscode in each row while
            ' hiding them. Headers map to fields in this order: Rno, CusName, Cell/Phone,
            ' Oper_ShName, Area, City, CusCode, EmployeeNo shown as MemberNo, MemberEmployeeNo
            ' shown as FamilyNo, and address.
            .Columns.Add("CusNo", 1, HorizontalAlignment.Center)
            .Columns.Add("     Member Name", 200, HorizontalAlignment.Left)
            .Columns.Add("Mobile/Phone", 150, HorizontalAlignment.Left)
            .Columns.Add("Sh_Name", 0, HorizontalAlignment.Left)
            .Columns.Add("  Area", 145, HorizontalAlignment.Left)
            .Columns.Add("     City", 145, HorizontalAlignment.Left)
            .Columns.Add("Cuscode", 0, HorizontalAlignment.Left)
            .Columns.Add("MemberNo", 100, HorizontalAlignment.Left)
            .Columns.Add("FamilyNo", 100, HorizontalAlignment.Left)
            .Columns.Add("     Address", 500, HorizontalAlignment.Left)

            ' With ChkDelete checked, rows marked de = 'Y' are included; otherwise they are
            ' filtered out. Both queries match the text as a prefix of name, Oper_ShName, cell or
            ' EmployeeNo, and pass it as @Name so quotes in it need no escaping.
            If ChkDelete.Checked = True Then
                ' CusID lets numeric short names sort as numbers. For example, '12.7' becomes
                ' '12.7e0', which ISNUMERIC accepts, giving 12.00000, while 'AB' gets 9999999999.
                ' So when ChkShNameAsc is checked, such rows follow all numeric ones, then sort by
                ' Oper_ShName and name. Unchecked, rows sort by cusname alone.
                MainForm.StrSql = New SqlCommand("select distinct EmployeeNo,MemberEmployeeNo,Add2,Add3,(case when ISNUMERIC(Oper_ShName + 'e0') = 1 then cast(floor(oper_shname) as decimal(20,5)) else 9999999999 end) CusID,Oper_ShName,rno,cusname,doorno,add1,area,city,cuscode,Phone,Cell from customer where (cusname like @Name + '%' or Oper_SHName like @Name + '%' or cell like @Name + '%' or EmployeeNo like @Name + '%') order by " & IIf(ChkShNameAsc.Checked = True, "CusId,Oper_ShName,CusNAme ", "cusname"), MainCon)
            Else
                MainForm.StrSql = New SqlCommand("select distinct EmployeeNo,MemberEmployeeNo,Add2,Add3,(case when ISNUMERIC(Oper_ShName + 'e0') = 1 then cast(floor(oper_shname) as decimal(20,5)) else 9999999999 end) CusID,Oper_ShName,rno,cusname,doorno,add1,area,city,cuscode,Phone,Cell from customer where isnull(de,'')<>'Y' and (cusname like @Name + '%'  or Oper_SHName like @Name + '%' or cell like @Name + '%' or EmployeeNo like @Name + '%') order by " & IIf(ChkShNameAsc.Checked = True, "CusId,Oper_ShName,CusNAme ", "cusname"), MainCon)
            End If
            MainForm.StrSql.Parameters.AddWithValue("@Name", Trim(TxtName.Text))
            If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
            MainForm.StrSql.Connection.Open()
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            ' R is the index of the item just added, so its sub-items can be attached to it. It
            ' starts at 0 because the list was just cleared.
            R = 0
            Do While MainForm.RSS.Read = True
                ' Appending "" turns a null field into an empty string, so each IIf test treats
                ' null and empty alike.
                .Items.Add(IIf(MainForm.RSS("Rno") & "" = "", "", MainForm.RSS("Rno")))
                ' SubItems.Add(n) creates a sub-item whose text is the number n, and .Text at once
                ' replaces that with the field value.
                .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("CusName") & "" = "", "", MainForm.RSS("CusName"))
                ' Cell and phone are joined with a comma: '9876543210' and '2345' give
                ' '9876543210, 2345'. With no cell, the text starts with ', 2345'.
                .Items(R).SubItems.Add(1).Text = IIf((MainForm.RSS("Cell") & "") = "", "", MainForm.RSS("Cell") & "") & IIf((MainForm.RSS("Phone") & "") = "", "", ", " & MainForm.RSS("Phone"))
                .Items(R).SubItems.Add(2).Text = IIf(MainForm.RSS("Oper_ShName") & "" = "", "", MainForm.RSS("Oper_ShName"))
                .Items(R).SubItems.Add(3).Text = IIf(MainForm.RSS("Area") & "" = "", "", MainForm.RSS("Area"))
                .Items(R).SubItems.Add(4).Text = IIf(MainForm.RSS("City") & "" = "", "", MainForm.RSS("City"))
                .Items(R).SubItems.Add(5).Text = IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode"))
                .Items(R).SubItems.Add(6).Text = IIf(MainForm.RSS("EmployeeNo") & "" = "", "", MainForm.RSS("EmployeeNo"))
                .Items(R).SubItems.Add(7).Text = IIf(MainForm.RSS("MemberEmployeeNo") & "" = "", "", MainForm.RSS("MemberEmployeeNo"))
                ' The address is the door number plus ', ', followed by Add1, Add2 and Add3
                ' exactly as stored; each part is skipped when empty.
                .Items(R).SubItems.Add(8).Text = IIf(MainForm.RSS("DoorNo") & "" = "", "", MainForm.RSS("DoorNo") & ", ") & IIf(MainForm.RSS("Add1") & "" = "", "", MainForm.RSS("Add1")) & IIf(MainForm.RSS("Add2") & "" = "", "", MainForm.RSS("Add2")) & IIf(MainForm.RSS("Add3") & "" = "", "", MainForm.RSS("Add3"))
                R = R + 1
            Loop
            ' The connection runs one reader at a time, so the list's reader is closed once read.
            MainForm.RSS.Close()
        End With
    End Sub
    Private Sub TxtName_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtName.Leave
        Call BackColorSk(eventSender, 0)
    End Sub

    Private Sub TxtName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtName.Enter
        Call BackColorSk(eventSender, 1)
    End Sub
    Private Sub TxtSo_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtSo.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Shift keeps only the modifier bits. Shift+Enter has KeyData &H1000D, and integer
        ' division by &H10000 gives 1; Control gives 2 and Alt gives 4.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' Enter moves focus to TxtCo and then calls TxtCo's KeyDown handler directly with
        ' conset.E1, so that handler's logic runs without a second key press.
        If KeyCode = System.Windows.Forms.Keys.Return Then
            TxtCo.Focus()
            TxtCo_KeyDown(TxtCo, conset.E1)
        End If

    End Sub
    Private Sub TxtCo_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtCo.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Return Then TxtDoorNo.Focus()


    End Sub
    Private Sub TxtDoorNo_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtDoorNo.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Return Then TxtAddress1.Focus()

    End Sub
    Private Sub TxtAddress1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtAddress1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Return Then TxtAddress2.Focus()

    End Sub
    Private Sub CboArea_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles CboArea.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim RS As SqlDataReader = Nothing
        ' F1 replaces the combo with the one conset.AreaBox returns, refocuses it, and sends F4 to
        ' drop its list open.
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            CboArea = conset.AreaBox(CboArea)
            CboArea.Focus()
            System.Windows.Forms.SendKeys.Send("{f4}")
        End If
        ' Comparisons run left to right, so this reads (KeyCode = Return) = True, which is the
        ' same test as KeyCode = Return alone.
        If KeyCode = System.Windows.Forms.Keys.Return = True Then
            If Trim(CboArea.Text) <> "" Then
                ' Single quotes are doubled before the text goes into the SQL literal, so O'NEIL
                ' becomes O''NEIL. Only rows whose Active is not 'N' count as a match.
                RS = conset.SKDATA("select * from Params where isnull(area,'')='" & Replace(Trim(CboArea.Text), "'", "''") & "' and isnull(Active,'')<>'N' ", MainCon)
                If RS.Read = True Then
                    ' An empty PinCode leaves TxtPincode as it was.
                    If RS("PinCode") & "" <> "" Then
                        TxtPincode.Text = Trim(RS("PinCode") & "")
                    End If
                Else
                    ' An unknown area shows this message and keeps focus here, while a blank area
                    ' skips the lookup and moves on to city.
                    MsgBox("Please Create Area in Area Master")
                    Exit Sub
                End If
            End If
            CboCity.Focus()
        Else

            ' F3 sets CustSearch to CUSTOMERAREA, then closes and re-shows frmarea and sets its
            ' label and caption for areas.
            If KeyCode = System.Windows.Forms.Keys.F3 Then
                CustSearch = "CUSTOMERAREA"
                frmarea.Close()
                frmarea.Show()
                frmarea.Label1.Text = "AREA"
                frmarea.Text = "AREA MASTER"

            End If

        End If
    End Sub

    Private Sub CboCity_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles CboCity.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim rs As SqlDataReader
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            CboCity = conset.CityBox(CboCity)
            CboCity.Focus()
            System.Windows.Forms.SendKeys.Send("{f4}")
        End If
        If KeyCode = System.Windows.Forms.Keys.Return = True Then
            If Trim(CboCity.Text) <> "" Then
                rs = Nothing
                ' Same lookup as the area handler, but on the city column. A found row copies a
                ' non-blank District into CboDistrict, and a missing city shows a message and
                ' keeps focus.
                rs = conset.SKDATA("select * from Params where isnull(city,'')='" & Replace(Trim(CboCity.Text), "'", "''") & "' and isnull(Active,'')<>'N' ", MainCon)
                If rs.Read = True Then
                    If Trim((rs("District") & "")) <> "" Then
                        CboDistrict.Text = Trim(rs("District") & "")
                    End If
                Else
                    MsgBox("Please Create City in City Master")
                    Exit Sub
                End If
            End If
            TxtPincode.Focus()
        Else
            ' F3 opens the same frmarea form as the area handler does, but with CUSTOMERCITY and
            ' city captions.
            If KeyCode = System.Windows.Forms.Keys.F3 Then
                CustSearch = "CUSTOMERCITY"
                frmarea.Close()
                frmarea.Show()
                frmarea.Label1.Text = "CITY"
                frmarea.Text = "CITY MASTER"

            End If

        End If
    End Sub

    Private Sub txtPincode_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtPincode.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Pincode hands focus to CboTaluca, the last step of the area and city chain.
        If KeyCode = System.Windows.Forms.Keys.Return Then CboTaluca.Focus()
    End Sub

    Private Sub TxtcellNo_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtCellNo.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Return = True Then
            ' The search list is hidden on Enter before either branch below runs.
            cusflx.Visible = False
            ' For these company codes the cell number is required and must be exactly 10
            ' characters after trimming. '9876543210' passes and saves at once, while '98765
            ' 43210' (11 characters) or an empty box shows a message and keeps focus. All other
            ' codes skip the check and go to PAN.
            If UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR16" Or UCase(Trim(compcode)) = "SRR17" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Then
                If Len(Trim(TxtCellNo.Text)) = 10 Then
                    CmdSave.Enabled = True
                    ' Saving is started by enabling CmdSave and then calling CmdSave_Click
                    ' directly with SKClick.
                    CmdSave_Click(CmdSave, SKClick)
                    Exit Sub
                Else
                    MsgBox("Invalid CellNo")
                    TxtCellNo.Focus()
                    Exit Sub
                End If
            End If
            TxtPanNo.Focus()

        End If

    End Sub

    Private Sub TxtPhone_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtPhone.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Phone leads to TxtCellNo, whose Enter handler decides between saving and moving to PAN.
        If KeyCode = System.Windows.Forms.Keys.Return Then TxtCellNo.Focus()

    End Sub

    Private Sub TxtSo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtSo.Leave
        Call BackColorSk(eventSender, 0)
    End Sub

    Private Sub TxtSo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtSo.Enter
        Call BackColorSk(eventSender, 1)
    End Sub
    Private Sub TxtCo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtCo.Leave
        Call BackColorSk(eventSender, 0)
    End Sub

    Private Sub TxtCo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtCo.Enter
        Call BackColorSk(eventSender, 1)
    End Sub
    Private Sub TxtDoorNo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtDoorNo.Leave
        Call BackColorSk(eventSender, 0)
    End Sub

    Private Sub TxtDoorNo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtDoorNo.Enter
        Call BackColorSk(eventSender, 1)
    End Sub
    Private Sub TxtAddress1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtAddress1.Leave
        Call BackColorSk(eventSender, 0)
    End Sub

    Private Sub TxtAddress1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtAddress1.Enter
        Call BackColorSk(eventSender, 1)
    End Sub
    Private Sub TxtPincode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtPincode.Leave
        Call BackColorSk(eventSender, 0)
    End Sub

    Private Sub TxtPincode_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtPincode.Enter
        Call BackColorSk(eventSender, 1)
    End Sub
    Private Sub TxtPhone_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtPhone.Leave
        Call BackColorSk(eventSender, 0)
    End Sub

    Private Sub TxtPhone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtPhone.Enter
        Call BackColorSk(eventSender, 1)
    End Sub
    Private Sub TxtCellNo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtCellNo.Leave
        Call BackColorSk(eventSender, 0)
    End Sub

    Private Sub TxtCellNo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtCellNo.Enter
        Call BackColorSk(eventSender, 1)
    End Sub
    Private Sub CboArea_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboArea.Leave
        Call BackColorSk(eventSender, 0)
    End Sub


    ''' <summary>
    ''' Sending F4 drops the combo list open as soon as the box gets focus; CboCity and CboCategory
    ''' do the same on entry.
    ''' </summary>
    Private Sub CboArea_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboArea.Enter
        Call BackColorSk(eventSender, 1)
        System.Windows.Forms.SendKeys.Send("{f4}")
    End Sub

    Private Sub CboCity_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboCity.Leave
        Call BackColorSk(eventSender, 0)
    End Sub


    Private Sub CboCity_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboCity.Enter
        Call BackColorSk(eventSender, 1)
        System.Windows.Forms.SendKeys.Send("{f4}")
    End Sub

    Private Sub CboCategory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCategory.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 calls cate(1). Enter moves to cboAgent and calls its KeyDown handler with
            ' conset.E1, just as TxtSo does for TxtCo.
            cate(1)
        End If
        If e.KeyCode = Keys.Enter Then
            cboAgent.Focus()
            cboAgent_KeyDown(cboAgent, conset.E1)
        End If

    End Sub
    Private Sub CboCategory_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboCategory.Leave
        Call BackColorSk(eventSender, 0)
    End Sub
    Private Sub CboCategory_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboCategory.Enter
        Call BackColorSk(eventSender, 1)
        System.Windows.Forms.SendKeys.Send("{f4}")
    End Sub

    Private Sub TxtSo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSo.KeyPress
        ' Each typed character is replaced by its upper-case form, so 'a' becomes 'A'. Only
        ' characters that arrive through KeyPress are converted.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtName.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtCo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtCo.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtDoorNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDoorNo.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtAddress1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAddress1.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtAddress2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAddress2.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtAddress2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAddress2.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter on Address2 moves to TxtAddress3, the end of the address chain.
            TxtAddress3.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 fills TxtAddress2's list with the distinct, non-empty Add2 values of customers
            ' not marked de = 'Y', then opens it with F4. The column is aliased as Name so ORDER
            ' BY can use it.
            TxtAddress2 = conset.FillComboBoxNormal(TxtAddress2, "Select Distinct Add2 Name from Customer where isnull(de,'')<>'Y' and isnull(Add2,'')<>'' Order by Name", MainCon, "")
            System.Windows.Forms.SendKeys.Send("{F4}")
        End If

    End Sub

    Private Sub TxtAddress2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAddress2.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtAddress2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAddress2.Leave
        Call BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' Entering TxtAddress3 calls BackColorSk with 1, like the other fields do.
    ''' </summary>
    Private Sub TxtAddress3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAddress3.Enter
        Call BackColorSk(sender, 1)
    End Sub


End Class
