' Assigns a party from the Customer table to a rentable unit in Addre by writing a row to Party,
' and lists those assignments. Add shows a grid of active units that have no open Party row (Deli
' other than 'Y'). Pressing Enter there stores the unit's RefNo in StrRno and fills the address
' fields with EntMode 1, while pressing E on a row of the view grid loads an existing assignment
' with EntMode 2. The party combo text carries the customer code after a backtick, and each step
' parses and checks it. Enter moves focus from party to phone, date and ID proof, and Enter on ID
' proof calls Save, which inserts or updates Party inside a transaction on its own connection,
' then resets the form and refreshes the view.
Imports System.Data.SqlClient


Public Class FrmHouseParty
    ''' <summary>
    ''' RefNo of the unit being assigned or edited; 0 means no unit is picked, and the phone and ID
    ''' proof steps refuse to go on in that case.
    ''' </summary>
    Dim StrRno As Long
    ''' <summary>
    ''' 1 makes Save insert a new Party row and 2 makes it update the open one; with any other
    ''' value, including the starting 0, Save asks nothing and writes nothing.
    ''' </summary>
    Dim EntMode As Integer
    ''' <summary>
    ''' Shared connection opened by HoConChk and kept open; the duplicate checks in Save and the F1
    ''' list fills read through it, outside the save transaction.
    ''' </summary>
    Dim HouseCon As New SqlClient.SqlConnection
    Dim ROUNDOFFCODE As Double
    Dim RecTotal As Double
    Dim CashCode As Double
    Dim EIntLineSet As Integer
    Dim ViewShowTF As Boolean
    Dim IntLineSet As Integer
    Dim Ecuscode As Double
    Dim CusCode As Double
    ''' <summary>
    ''' Count of Customer rows read for the current party code; zero means the code matched nothing.
    ''' </summary>
    Dim R As Integer = 0
    Dim SkChk As Boolean
    ''' <summary>
    ''' HouseStr holds the connection string copied from MainStr in HoConChk; StrColumn and
    ''' StrInsert are built up by Save into the column and value lists of its SQL.
    ''' </summary>
    Dim StrColumn, StrInsert, HouseStr As String
    Dim TRANS As SqlClient.SqlTransaction
    Dim MAINS As SqlClient.SqlTransaction
    Dim YearNo As String
    Dim cmd1 As New SqlClient.SqlCommandBuilder
    Dim ada1 As New SqlClient.SqlDataAdapter
    Dim rsc As New DataTable
    Dim StrProjectCode As Integer
    Dim MetalCode As String
    ''' <summary>
    ''' Starts a new assignment: clears the address fields, resets StrRno and fills DataSearch with
    ''' the units free to assign. The grid is closed by Escape or by Enter on a row, both handled in
    ''' DataSearch_KeyDown.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        EntMode = 1
        StrRno = 0
        emp()
        With DataSearch
            .Visible = True
            .Width = 998
            .Height = 643
            Dim CONHOUSESEARCH As New SqlClient.SqlConnection
            Dim Strsql As String
            Dim cmdsearch As SqlClient.SqlDataAdapter
            Dim dssearch As DataSet
            ' A fresh connection is used here; the data adapter opens it for Fill and closes it
            ' again, so HouseCon is not involved.
            CONHOUSESEARCH.ConnectionString = HouseStr
            Strsql = ""
            ' Units marked inactive ('N') and the RefNo -1 row are excluded.
            Strsql = "Select RefNo,DoorNo,ShopNo,Street,Area,City,Advance,Rent,ACYN AC from Addre D  WHERE isnull(D.Active,'')<>'N' and ISNULL(RefNo,0)<>-1 "
            ' Units with any Party row whose Deli is not 'Y' are left out. A NULL BrefNo is
            ' skipped, since NOT IN against a NULL matches no row.
            Strsql = Strsql & " and RefNo not in(select distinct BrefNo from Party where isnull(Deli,'')<>'Y' and BrefNo is not null) "
            Strsql = Strsql & " Order by DoorNo,Street,Area,City "
            cmdsearch = New SqlClient.SqlDataAdapter(Strsql, CONHOUSESEARCH)
            dssearch = New DataSet
            ' The table name carries Node_Id and must match the name used when binding below.
            cmdsearch.Fill(dssearch, "HouseAddreV" & Node_Id)
            .DataSource = Nothing
            .DataSource = dssearch.Tables("HouseAddreV" & Node_Id)
            ' Column 0 is hidden, but DataSearch_KeyDown still reads RefNo by name.
            .Cols(0).Visible = False
            .Refresh()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Clears the address and amount fields only; party, phone, ID proof and date keep their values
    ''' until overwritten.
    ''' </summary>
    Private Sub emp()
        TxtDoorNo.Text = ""
        TxtShopNo.Text = ""
        TxtAdvance.Text = ""
        TxtRent.Text = ""
        CboArea.Text = ""
        CboCity.Text = ""
        CboStreet.Text = ""
    End Sub

    Private Sub FrmHouseParty_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
    End Sub

    ''' <summary>
    ''' Closing clears the VFrmHouseParty flag, unlike CmdExit, which only minimizes and leaves the
    ''' flag set.
    ''' </summary>
    Private Sub FrmHouseParty_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmHouseParty = False
        MainForm.ViewSet()
    End Sub

    Private Sub FrmHouseParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+M acts like the Exit button; KeyPreview, set on load and on activation, lets the
        ' form see this key whichever control has focus.
        If e.KeyCode = Keys.M And e.Modifiers = Keys.Control Then CmdExit_Click(CmdExit, SKClick)
    End Sub


    Dim HoCon As Boolean
    ''' <summary>
    ''' Sets the AC choice to NO and opens the shared connection; if that fails, the message is
    ''' shown and SkTimer is never started.
    ''' </summary>
    Private Sub FrmHouseParty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
        With CboAC
            .Items.Clear()
            .Items.Add("YES")
            .Items.Add("NO")
            ' Items(1) is NO.
            .Text = .Items(1)
        End With
        Call HoConChk()
        If HoCon = False Then
            MsgBox("DataBase Not Set")
            Exit Sub
        End If
        SkTimer.Enabled = True
        Dim Tooltip1 As New ToolTip()
    End Sub

    ''' <summary>
    ''' Minimizes instead of closing, so the form keeps its field values and VFrmHouseParty stays
    ''' set.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' On every tick, compares the main form's from and to dates; once from is later, the timer
    ''' stops, the message shows and End terminates the whole application.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If
    End Sub

    ''' <summary>
    ''' Highlights the focused input in aqua for Pattern 1 and turns it white otherwise; the
    ''' property call is late bound, so any control with a BackColor works.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then Str.backcolor = Color.Aqua Else Str.backcolor = Color.White
    End Sub

    ''' <summary>
    ''' Points HouseCon and HouseStr at MainStr and opens HouseCon. HoCon turns True only when Open
    ''' succeeds; any error shows its text and leaves HoCon False.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo L0
        HoCon = False
        Dim SErvername As String = ""
        SErvername = MainStr
        ' A nonzero State means the connection is not closed, and its connection string cannot be
        ' changed until it is closed.
        If HouseCon.State Then HouseCon.Close()
        HouseCon.ConnectionString = SErvername
        HouseStr = SErvername
        HouseCon.Open()
        HoCon = True

        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub
    Private Sub TxtDoorNo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDoorNo.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter walks the address fields in order: door, shop, street, area, city, advance, rent, and
    ''' then runs the view.
    ''' </summary>
    Private Sub TxtDoorNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDoorNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtShopNo.Focus()
        End If
    End Sub
    Private Sub TxtDoorNo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDoorNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtDoorNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNo.TextChanged
    End Sub

    Private Sub TxtShopNo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtShopNo.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtShopNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtShopNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboStreet.Focus()
        End If
    End Sub
    Private Sub TxtShopNo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtShopNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtShopNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtShopNo.TextChanged
    End Sub


    Private Sub CboStreet_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboStreet.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboStreet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboStreet.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboArea.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 reloads the list from the distinct streets in maste, and F4 is sent to drop the
            ' list open.
            CboStreet = FillComboBoxNormal(CboStreet, "select distinct street from maste order by street", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboStreet_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboStreet.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboStreet_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStreet.SelectedIndexChanged
    End Sub

    Private Sub CboArea_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboArea.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboArea.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboCity.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Same F1 reload as the street box, using the distinct areas in maste.
            CboArea = FillComboBoxNormal(CboArea, "select distinct area from maste order by area", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboArea_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboArea.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboArea_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboArea.SelectedIndexChanged
    End Sub

    Private Sub CboCity_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCity.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboCity_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCity.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtAdvance.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Same F1 reload, using the distinct cities in maste.
            CboCity = FillComboBoxNormal(CboCity, "select distinct city from maste order by city", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboCity_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCity.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboCity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCity.SelectedIndexChanged
    End Sub

    Private Sub TxtAdvance_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAdvance.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtAdvance_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAdvance.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRent.Focus()
        End If
    End Sub
    Private Sub TxtAdvance_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAdvance.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtAdvance_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAdvance.TextChanged
    End Sub

    Private Sub TxtRent_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRent.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtRent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRent.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter on rent runs the view, which filters on these fields only when ChkFilter is
            ' checked.
            CmdView_Click(CmdView, SKClick)
        End If
    End Sub
    ''' <summary>
    ''' Writes the Party row for unit StrRno after a Yes to the prompt. The duplicate check runs on
    ''' HouseCon, while the insert or update runs on a new connection inside TRAN. Any runtime
    ''' error, or a failed check, rolls TRAN back; otherwise it commits, and the form restarts Add
    ''' and refreshes the view.
    ''' </summary>
    Private Sub Save()
        Dim oConPlEntry As SqlConnection
        Dim TRAN As SqlTransaction
        Dim mConPlEntry As SqlCommand
        Dim RSPlEntry As SqlDataReader
        Dim StrCode, StrName, StrType, StrStdrs As String
        Dim RsString As DataRow

        Dim StrMetel As Integer
        Dim intTmp As Integer
        Dim TmpStr As String
        Dim SetVal As Double = 0
        TmpStr = ""

        ' The prompt's answer alone decides whether anything is written; with EntMode not 1 or 2,
        ' TmpStr stays empty and the method goes straight to vendvv.
        If EntMode = 1 Then
            TmpStr = MsgBox("Do You Want Save", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "M.ANAND")
        End If
        If EntMode = 2 Then
            TmpStr = MsgBox("Do You Want Edit", MsgBoxStyle.Question + MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "M.ANAND")
        End If
        If TmpStr = vbYes Then
            ' From here on, any runtime error jumps to Err_Message, where the description is shown
            ' and the transaction rolled back.
            On Error GoTo Err_Message
            Dim CmdSave As SqlClient.SqlCommand
            Dim rs9 As SqlClient.SqlDataReader = Nothing
            ' The customer code is the number after the backtick. For "RAVI`105", InStr gives 5,
            ' Mid from 6 gives "105", and Val gives 105. Callers make sure a backtick is present
            ' and the code is nonzero before Save runs.
            SetVal = Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1)))
            oConPlEntry = New SqlClient.SqlConnection(HouseStr)
            oConPlEntry.Open()
            CmdSave = New SqlClient.SqlCommand("Select * from sysobjects where 1=2", oConPlEntry)
            RSPlEntry = CmdSave.ExecuteReader()
            If Not RSPlEntry.IsClosed Then RSPlEntry.Close()
            ' CmdSave is enlisted in TRAN because SqlClient refuses to run a command outside a
            ' pending local transaction on the same connection; all later parameters are added to
            ' this one command.
            TRAN = oConPlEntry.BeginTransaction()
            CmdSave.Transaction = TRAN
            MainForm.RSS = SKDATA("select * from Addre where 1=2", HouseCon)
            If MainForm.RSS.Read Then
            End If
            If Not MainForm.RSS.IsClosed Then MainForm.RSS.Close()
            MainForm.StrSqlT = New SqlCommand("select * from Addre where 1=2", HouseCon)
            MainForm.StrSqlT.Transaction = TRANS
            MainForm.StrSqlT.CommandText = "Update Addre set DoorNo=DoorNo"
            MainForm.StrSqlT.ExecuteNonQuery()
            If EntMode = 1 Then

                ' In insert mode, a unit that already has a Party row with Deli other than 'Y' is
                ' refused, and control jumps to L1 with no error raised.
                rs9 = SKDATA("select * from Party with (nolock)  where isnull(Deli,'')<>'Y' and BrefNo=" & Val(StrRno), HouseCon)
                If rs9.Read Then
                    MsgBox("This Room Already Party Exist Kindly Release the Party")
                    GoTo L1
                End If
                rs9.Close()
                ' The column list and value list grow in step, one entry for each field. With
                ' StrRno 12 and code 105, the result is insert into
                ' Party(DoorNo,shopno,partyname,phone,IDProof,BrefNo,CusCode,JDate,Deli) values
                ' (@DoorNo,@ShopNo,@PartyName,@Phone,@IDProof,12,105,@JDate,'N').
                StrColumn = "DoorNo,"
                StrInsert = "@DoorNo,"
                CmdSave.Parameters.AddWithValue("@DoorNo", UCase(Trim(TxtDoorNo.Text)))
                StrColumn = StrColumn & "shopno,"
                StrInsert = StrInsert & "@ShopNo,"
                CmdSave.Parameters.AddWithValue("@ShopNo", Trim(TxtShopNo.Text))
                StrColumn = StrColumn & "partyname,"
                StrInsert = StrInsert & "@PartyName,"
                ' The party name is the text before the backtick: for "RAVI`105", Mid from 1 for 4
                ' characters gives "RAVI". Without a backtick, the length would be -1 and Mid
                ' would raise an error.
                CmdSave.Parameters.AddWithValue("@PartyName", UCase(Trim(Mid(CmbParty.Text, 1, InStr(CmbParty.Text, "`") - 1))))
                StrColumn = StrColumn & "phone,"
                StrInsert = StrInsert & "@Phone,"
                CmdSave.Parameters.AddWithValue("@Phone", UCase(Trim(TxtPhone.Text)))
                StrColumn = StrColumn & "IDProof,"
                StrInsert = StrInsert & "@IDProof,"
                CmdSave.Parameters.AddWithValue("@IDProof", UCase(Trim(TxtIDProof.Text)))
                StrColumn = StrColumn & "BrefNo,"
                ' BrefNo and CusCode go into the SQL text as numbers rather than parameters, and
                ' Val keeps them numeric.
                StrInsert = StrInsert & Val(StrRno) & ","
                StrColumn = StrColumn & "CusCode,"
                StrInsert = StrInsert & Val(SetVal) & ","
                StrColumn = StrColumn & "JDate,"
                StrInsert = StrInsert & "@JDate,"
                ' The join date is sent as day, abbreviated month name and year text, not as a
                ' date value.
                CmdSave.Parameters.AddWithValue("@JDate", Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                StrColumn = StrColumn & "Deli"
                ' Deli 'N' marks the assignment as open, which keeps the unit out of the Add list
                ' and lets edit mode find the row.
                StrInsert = StrInsert & "'N'"
                CmdSave.CommandText = "insert into Party(" & StrColumn & ") values (" & StrInsert & ")"
                CmdSave.ExecuteNonQuery()
            Else
                ' In edit mode, an open Party row for the unit must exist; otherwise the message
                ' is shown and control jumps to L1.
                rs9 = SKDATA("select * from Party with (nolock)  where isnull(Deli,'')<>'Y' and BrefNo=" & Val(StrRno), HouseCon)
                If rs9.Read Then
                Else
                    MsgBox("This Room is Empty")
                    GoTo L1
                End If
                rs9.Close()
                StrColumn = "DoorNo=@DoorNo,"
                CmdSave.Parameters.AddWithValue("@DoorNo", UCase(Trim(TxtDoorNo.Text)))
                StrColumn = StrColumn & "shopno=@ShopNo,"
                CmdSave.Parameters.AddWithValue("@ShopNo", Trim(TxtShopNo.Text))
                StrColumn = StrColumn & "partyname=@PartyName,"
                CmdSave.Parameters.AddWithValue("@PartyName", UCase(Trim(Mid(CmbParty.Text, 1, InStr(CmbParty.Text, "`") - 1))))

                StrColumn = StrColumn & "phone=@Phone,"
                CmdSave.Parameters.AddWithValue("@Phone", UCase(Trim(TxtPhone.Text)))
                StrColumn = StrColumn & "IDProof=@IDProof,"
                CmdSave.Parameters.AddWithValue("@IDProof", UCase(Trim(TxtIDProof.Text)))
                StrColumn = StrColumn & "CusCode=" & Val(SetVal) & ","
                StrColumn = StrColumn & "JDate=@JDate"
                CmdSave.Parameters.AddWithValue("@JDate", Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                ' Only rows for this unit whose Deli is exactly 'N' are updated; BrefNo itself is
                ' never changed in edit mode.
                CmdSave.CommandText = "update Party set " & StrColumn & " where BrefNo=" & Val(StrRno) & " and isnull(Deli,'')='N'"
                CmdSave.ExecuteNonQuery()

            End If
' Reached both by an error jump and by normal fall-through; an empty Err.Description means the
' write succeeded.
Err_Message:

            If Trim(Err.Description) <> "" Then
                MsgBox(Err.Description)
' Jumps to L1 from the duplicate checks arrive here without an error, so no message appears, but
' the reader is closed and the transaction still rolls back.
L1:
                If rs9 IsNot Nothing AndAlso Not rs9.IsClosed Then rs9.Close()
                If TRAN IsNot Nothing Then TRAN.Rollback()
                GoTo vendvv
            End If
            ' Commit happens only when no error was recorded and no check failed.
            TRAN.Commit()
            MsgBox("Saved", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "M.Anand")
            ' CmdAdd_Click clears the fields and reopens the unit grid for the next assignment,
            ' and CmdView_Click refreshes the list so it shows the saved row.
            CmdAdd_Click(CmdAdd, SKClick) : CmdView_Click(CmdView, SKClick)
        End If
vendvv:
        ' oConPlEntry is Nothing when the prompt was declined, so the check avoids closing a
        ' connection that was never made.
        If oConPlEntry IsNot Nothing Then oConPlEntry.Close()
    End Sub

    Private Sub TxtRent_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRent.Leave
        BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Lists Party rows joined to their Addre unit in Msf, limited by the address fields when
    ''' ChkFilter is checked and by Deli through the radio buttons.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim CONHOUSEsearch As New SqlClient.SqlConnection
        CONHOUSEsearch.ConnectionString = HouseStr
        Dim Strsql As String
        Dim cmd As SqlClient.SqlDataAdapter
        Dim ds As DataSet
        Strsql = ""
        Strsql = "Select D.RefNo,PartyName,Phone,D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,isnull(D.ACYN,'') AC,Deli,P.IDProof,convert(varchar,P.JDate,103) JoinDate,P.CusCode,P.JDate,D.Advance,D.Rent from Party P inner join Addre D on D.RefNo=P.Brefno WHERE  isnull(D.Active,'')<>'N' and ISNULL(BrefNo,0)<>-1 "
        If ChkFilter.Checked = True Then
            ' Advance and rent are written into the SQL as numbers; a zero, blank or non-numeric
            ' entry adds no filter.
            If Val(TxtAdvance.Text) > 0 Then Strsql = Strsql & " AND ISNULL(D.ADVANCE,0)=" & Val(TxtAdvance.Text) & " "
            If Val(TxtRent.Text) > 0 Then Strsql = Strsql & " AND ISNULL(D.RENT,0)=" & Val(TxtRent.Text) & " "
            ' Text filters use parameters, so quotes in an address cannot break the SQL.
            If Trim(TxtDoorNo.Text) <> "" Then Strsql = Strsql & " AND ISNULL(D.DOORNO,'')=@DoorNo "
            If Trim(TxtShopNo.Text) <> "" Then Strsql = Strsql & " AND ISNULL(D.SHOPNO,'')=@ShopNo "
            If Trim(CboStreet.Text) <> "" Then Strsql = Strsql & " AND ISNULL(D.STREET,'')=@Street "
            If Trim(CboArea.Text) <> "" Then Strsql = Strsql & " AND ISNULL(D.AREA,'')=@Area "
            If Trim(CboCity.Text) <> "" Then Strsql = Strsql & " AND ISNULL(D.CITY,'')=@City "
        End If

        ' RadioAll adds no Deli filter, RadioVacant keeps rows with Deli other than 'Y', and
        ' RadioVacantNo keeps rows with Deli 'Y'.
        If RadioAll.Checked = True Then
        ElseIf RadioVacant.Checked = True Then
            Strsql = Strsql & " and isnull(Deli,'')<>'Y' "
        ElseIf RadioVacantNo.Checked = True Then
            Strsql = Strsql & " and isnull(Deli,'')='Y' "
        End If
        Strsql = Strsql & " Order by D.DoorNo,D.Street,D.Area,D.City "
        cmd = New SqlClient.SqlDataAdapter(Strsql, CONHOUSEsearch)
        ' All five parameters are added every time; SQL Server ignores the ones the text does not
        ' reference.
        cmd.SelectCommand.Parameters.AddWithValue("@DoorNo", Trim(TxtDoorNo.Text))
        cmd.SelectCommand.Parameters.AddWithValue("@ShopNo", Trim(TxtShopNo.Text))
        cmd.SelectCommand.Parameters.AddWithValue("@Street", Trim(CboStreet.Text))
        cmd.SelectCommand.Parameters.AddWithValue("@Area", Trim(CboArea.Text))
        cmd.SelectCommand.Parameters.AddWithValue("@City", Trim(CboCity.Text))
        ds = New DataSet
        cmd.Fill(ds, "HouseAddrep" & Node_Id)
        With Msf
            .DataSource = Nothing
            .DataSource = ds.Tables("HouseAddrep" & Node_Id)
            .Cols(0).Visible = False
            ' Columns are hidden by index, but Msf_KeyDown still reads CusCode and JDate by name,
            ' so hiding them does not affect editing.
            .Cols(11).Visible = False
            .Cols(12).Visible = False
            .Refresh()
            ViewShowTF = True
        End With
    End Sub

    Private Sub DataSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataSearch.Click
    End Sub

    Private Sub DataSearch_GetRowErrorInfo(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.GetErrorInfoEventArgs) Handles DataSearch.GetRowErrorInfo
    End Sub

    ''' <summary>
    ''' Escape closes the unit grid and switches to edit mode. Enter takes the chosen unit for a new
    ''' assignment, copying its RefNo into StrRno and its address, amounts and AC flag into the
    ''' fields.
    ''' </summary>
    Private Sub DataSearch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        If e.KeyCode = Keys.Escape Then
            EntMode = 2
            DataSearch.Visible = False
        ElseIf e.KeyCode = Keys.Enter Then
            EntMode = 1
            StrRno = 0
            With DataSearch
                ' A row with no positive RefNo, such as a blank row, is refused, and StrRno stays
                ' 0.
                If Val(.Item(.Row, "RefNo") & "") <= 0 Then MsgBox("Invalid Selection") : Exit Sub
                StrRno = Val(.Item(.Row, "RefNo") & "")
                TxtDoorNo.Text = Trim(.Item(.Row, "DoorNo") & "")
                TxtShopNo.Text = Trim(.Item(.Row, "ShopNo") & "")
                CboStreet.Text = Trim(.Item(.Row, "Street") & "")
                CboArea.Text = Trim(.Item(.Row, "Area") & "")
                CboCity.Text = Trim(.Item(.Row, "City") & "")
                TxtAdvance.Text = Val(.Item(.Row, "Advance") & "")
                TxtRent.Text = Val(.Item(.Row, "Rent") & "")
                CboAC.Text = "NO"
                ' Only an AC value of "Y" (any case) shows YES; anything else, including blank,
                ' shows NO.
                If UCase(Trim(.Item(.Row, "Ac") & "")) = "Y" Then CboAC.Text = "YES"
                TxtIDProof.Text = ""
                EntMode = 1
                CmbParty.Focus()
                .Visible = False
            End With
        End If
    End Sub

    Private Sub TxtPhone_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPhone.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter here goes on to the join date only when a unit is picked and the party text has a
    ''' nonzero code after a backtick. The date is reset to today only for a new assignment, so an
    ''' edit keeps the stored join date.
    ''' </summary>
    Private Sub TxtPhone_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPhone.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Val(StrRno) > 0 Then
                If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                    MsgBox("Invalid Party Name") : Exit Sub
                End If
                If EntMode = 1 Then DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
                DtpTranDate.Focus()
            Else
                If EntMode = 1 Then
                    MsgBox("Failed Kindly ReTry First Click Add and Select the Vacent House") : Exit Sub
                Else
                End If
            End If
        Else
        End If
    End Sub

    Private Sub TxtPhone_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPhone.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtPhone_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPhone.TextChanged
    End Sub

    Private Sub DtpTranDate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode = Keys.Enter Then TxtIDProof.Focus()
    End Sub

    Private Sub DtpTranDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpTranDate.ValueChanged
    End Sub

    Private Sub CmbParty_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter checks the party code, lists that customer's name and address in LstName, copies the
    ''' cell number into TxtPhone and then passes the same key event to TxtPhone_KeyDown. F1 reloads
    ''' the party list from Customer, either all rows or only those in category ROOM.
    ''' </summary>
    Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim RsCus As SqlDataReader = Nothing
        Dim StrCus As String = ""
        If e.KeyCode = Keys.Enter Then
            ' Text without a backtick, such as "RAVI", or with a zero code, such as "RAVI`0", is
            ' rejected before any query.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                MsgBox("Party Name Invalid") : CmbParty.Focus() : Exit Sub
            End If
            With LstName
                .Items.Clear()
                .Clear()
            End With
            RsCus = SKDATA("select * from Customer where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)
            With LstName
                R = 0
                ' Each row read clears the list, sets the name as the header and adds each
                ' nonblank address line, so with several matches only the last one stays.
                While RsCus.Read
                    .Clear()
                    .Columns.Add(IIf(RsCus!cusname & "" = "", "", RsCus!cusname), 500, HorizontalAlignment.Left)
                    StrCus = ""
                    StrCus = IIf(RsCus!sof & "" = "", "", RsCus!sof)
                    If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                    StrCus = ""
                    StrCus = IIf(RsCus!cof & "" = "", "", RsCus!cof)
                    If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                    StrCus = ""
                    StrCus = IIf(RsCus!doorno & "" = "", "", RsCus!doorno)
                    If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                    StrCus = ""
                    StrCus = IIf(RsCus!add1 & "" = "", "", RsCus!add1)
                    If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                    StrCus = ""
                    StrCus = IIf(RsCus!add2 & "" = "", "", RsCus!add2)
                    If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                    StrCus = ""
                    StrCus = IIf(RsCus!add3 & "" = "", "", RsCus!add3)
                    If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                    StrCus = ""
                    StrCus = IIf(RsCus!area & "" = "", "", RsCus!area)
                    If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                    StrCus = ""
                    ' City and pincode are joined by three spaces; when both are blank, Trim
                    ' leaves nothing and the line is skipped.
                    StrCus = IIf(RsCus!city & "" = "", "", RsCus!city) & "   " & IIf(RsCus!pincode & "" = "", "", RsCus!pincode)
                    If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))

                    StrCus = ""
                    StrCus = IIf(RsCus!phone & "" = "", "", RsCus!phone)
                    If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))

                    StrCus = ""
                    StrCus = IIf(RsCus!cell & "" = "", "", RsCus!cell)
                    If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))

                    ' TxtPhone takes the cell value, which may be empty; the phone column is shown
                    ' in the list but not copied.
                    TxtPhone.Text = Trim(StrCus)
                    R = R + 1
                End While
                If R = 0 Then RsCus.Close() : MsgBox("Party Name Invalid") : Exit Sub
                RsCus.Close()

            End With
            ' The Enter event is forwarded so the phone checks and the move to the date run at
            ' once.
            TxtPhone_KeyDown(TxtPhone, e)
        ElseIf e.KeyCode = Keys.F1 Then
            If MsgBox("Filter Party", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "M.Anand") = vbYes Then
                CmbParty = FillComboBox1(CmbParty, "select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' and isnull(Category,'') in('ROOM') Order by CusName", MainCon, "", 1)
            Else
                CmbParty = FillComboBox1(CmbParty, "select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' Order by CusName", MainCon, "", 1)
            End If
        End If
    End Sub
    Private Sub CmbParty_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' Shows the same customer details as Enter does when a list item is picked, but returns
    ''' silently on text without a valid code and leaves TxtPhone alone.
    ''' </summary>
    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
        Dim RsCus As SqlDataReader = Nothing
        Dim StrCus As String = ""
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then Exit Sub
        With LstName
            .Items.Clear()
            .Clear()
        End With
        RsCus = SKDATA("select * from Customer where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)
        With LstName
            R = 0
            While RsCus.Read
                .Clear()
                .Columns.Add(IIf(RsCus!cusname & "" = "", "", RsCus!cusname), 500, HorizontalAlignment.Left)
                StrCus = ""
                StrCus = IIf(RsCus!sof & "" = "", "", RsCus!sof)
                If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                StrCus = ""
                StrCus = IIf(RsCus!cof & "" = "", "", RsCus!cof)
                If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                StrCus = ""
                StrCus = IIf(RsCus!doorno & "" = "", "", RsCus!doorno)
                If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                StrCus = ""
                StrCus = IIf(RsCus!add1 & "" = "", "", RsCus!add1)
                If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                StrCus = ""
                StrCus = IIf(RsCus!add2 & "" = "", "", RsCus!add2)
                If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                StrCus = ""
                StrCus = IIf(RsCus!add3 & "" = "", "", RsCus!add3)
                If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                StrCus = ""
                StrCus = IIf(RsCus!area & "" = "", "", RsCus!area)
                If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                StrCus = ""
                StrCus = IIf(RsCus!city & "" = "", "", RsCus!city) & "   " & IIf(RsCus!pincode & "" = "", "", RsCus!pincode)
                If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))

                StrCus = ""
                StrCus = IIf(RsCus!phone & "" = "", "", RsCus!phone)
                If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))

                StrCus = ""
                StrCus = IIf(RsCus!cell & "" = "", "", RsCus!cell)
                If Trim(StrCus) <> "" Then .Items.Add(Trim(StrCus))
                R = R + 1
            End While
            If R = 0 Then MsgBox("Party Name Invalid")
            RsCus.Close()
        End With
    End Sub

    Private Sub cmdNewAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewAddress.Click
        ' ReturnSet tells the customer form which caller opened it; focus is put on the party box
        ' before the customer form takes over.
        ReturnSet = "RENTCUSTOMER"
        CmbParty.Focus()
        MainForm.Picture1.Visible = False
        MainForm.VISIBLES()
        ' The VfrmCustomerForm flag keeps the customer form from being shown twice; later calls
        ' only restore its window.
        If VfrmCustomerForm = False Then frmCustomerForm.Show()
        VfrmCustomerForm = True
        frmCustomerForm.WindowState = FormWindowState.Normal
        frmCustomerForm.CmdAdd.Focus()
    End Sub

    Private Sub TxtIDProof_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIDProof.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter saves only when a unit is picked and the party text has a nonzero code after a
    ''' backtick. F1 fills the box with the ID proof types already used by customers not marked de
    ''' 'Y'.
    ''' </summary>
    Private Sub TxtIDProof_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtIDProof.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Val(StrRno) > 0 Then
                If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                    MsgBox("Invalid Party Name") : Exit Sub
                End If
                Call Save()
            Else
                If EntMode = 1 Then
                    MsgBox("Failed Kindly ReTry First Click Add and Select the Vacent House") : Exit Sub
                Else
                End If
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            TxtIDProof = FillComboBoxNormal(TxtIDProof, "Select distinct IdProof Name from Customer where isnull(de,'')<>'Y' and isnull(idproof,'')<>'' Order by IdProof", MainCon, "") : SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub TxtIDProof_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIDProof.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' The E key loads the selected assignment into the fields for editing and sets EntMode to 2,
    ''' so the next save updates instead of inserting.
    ''' </summary>
    Private Sub Msf_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        If e.KeyCode = Keys.E Then
            StrRno = 0
            With Msf
                If Val(.Item(.Row, "RefNo") & "") <= 0 Then MsgBox("Invalid Selection") : Exit Sub
                StrRno = Val(.Item(.Row, "RefNo") & "")
                TxtDoorNo.Text = Trim(.Item(.Row, "DoorNo") & "")
                TxtShopNo.Text = Trim(.Item(.Row, "ShopNo") & "")
                CboStreet.Text = Trim(.Item(.Row, "Street") & "")
                CboArea.Text = Trim(.Item(.Row, "Area") & "")
                CboCity.Text = Trim(.Item(.Row, "City") & "")
                TxtAdvance.Text = Val(.Item(.Row, "Advance") & "")
                TxtRent.Text = Val(.Item(.Row, "Rent") & "")
                TxtPhone.Text = Trim(.Item(.Row, "Phone") & "")
                CboAC.Text = "NO"
                If UCase(Trim(.Item(.Row, "AC") & "")) = "Y" Then CboAC.Text = "YES"
                TxtIDProof.Text = Trim(.Item(.Row, "IDProof") & "")
                ' JDate is read from its hidden column, keeping the stored join date rather than
                ' today.
                DtpTranDate.Value = Format(.Item(.Row, "JDate"), "dd/MMM/yyyy")
                ' The party list is reloaded with just this customer; a customer marked de 'Y'
                ' returns no item, and the combo text is then left as the loader sets it.
                CmbParty = FillComboBox1(CmbParty, "select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' and CusCode=" & Val(.Item(.Row, "CusCode") & ""), MainCon, "", 1)
                If CmbParty.Items.Count > 0 Then CmbParty.Text = CmbParty.Items(0)
                EntMode = 2
                CmbParty.Focus()
            End With
        End If
    End Sub
End Class
