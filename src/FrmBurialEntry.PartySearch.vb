' Party lookup for the burial entry form: a customer is picked by typing into a search box, which
' runs a filtered LIKE query into a grid, or by entering a combo text ending in a backtick and a
' numeric customer code. FillDetails then reads that customer's row, lists its name, address and
' contact lines in LstName, and sets the form-level SMS fields (SMSCusName, SMSCusCode, MobileNo,
' SMSSendYN). ViewState is held False while this runs. The remaining handlers manage focus
' colouring, upper-casing of typed text, cash counter selection and a periodic date check that
' ends the program.
Imports System.Data.SqlClient
Partial Public Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

    '******Search CUSTOMER NAME
    Private Sub FillDetails(ByVal ViewTF As Boolean)
        ViewState = False
        Dim RdPartyDet As SqlDataReader = Nothing
        Dim DispName As String = ""
        ' The SMS fields are reset first, so a code that matches no row leaves them at name "",
        ' code 0 and sending allowed.
        SMSCusName = ""
        MobileNo = ""
        SMSCusCode = 0
        SMSSendYN = True

        With LstName
            .Items.Clear()
            .Clear()
            ' The code is the text after the first backtick, for example "SMITH`125" gives 125.
            ' Val yields 0 for text that is not numeric. DealerSeal comes from the first matching
            ' AcHeadMaster row in the TRANDB database.
            RdPartyDet = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer d where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)
            R = 0
            While RdPartyDet.Read
                ' The list is cleared again on each row, so only the last row read stays on
                ' display. R counts the rows read.
                .Clear()
                ' The customer name becomes the single column header, 500 wide. The detail lines
                ' below are items under it.
                .Columns.Add(IIf(RdPartyDet("cusname") & "" = "", "", RdPartyDet("cusname")), 500, HorizontalAlignment.Left)
                ' For example, Salutation "MR" and name "RAJ" give "MR.RAJ". A blank salutation
                ' still leaves the leading dot.
                SMSCusName = Trim(RdPartyDet("Salutation") & "") & "." & Trim(RdPartyDet("cusname") & "")
                SMSCusCode = Val(RdPartyDet("CusCode") & "")
                ' The "MemberNo : " prefix makes this text non-blank even when EmployeeNo is
                ' empty, so this line is always added.
                DispName = "" : DispName = "MemberNo : " & IIf(RdPartyDet("EmployeeNo") & "" = "", "", RdPartyDet("EmployeeNo"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))
                TxtSubNo.Text = IIf(RdPartyDet("EmployeeNo") & "" = "", "", RdPartyDet("EmployeeNo"))

                DispName = "" : DispName = IIf(RdPartyDet("DealerSeal") & "" = "", "", RdPartyDet("DealerSeal"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))

                DispName = "" : DispName = IIf(RdPartyDet("sof") & "" = "", "", RdPartyDet("sof"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))
                TxtSurName.Text = Trim(DispName)
                DispName = "" : DispName = IIf(RdPartyDet("cof") & "" = "", "", RdPartyDet("cof"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))
                DispName = "" : DispName = IIf(RdPartyDet("doorno") & "" = "", "", RdPartyDet("doorno"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))
                DispName = "" : DispName = IIf(RdPartyDet("add1") & "" = "", "", RdPartyDet("add1"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))
                DispName = "" : DispName = IIf(RdPartyDet("add2") & "" = "", "", RdPartyDet("add2"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))
                DispName = "" : DispName = IIf(RdPartyDet("add3") & "" = "", "", RdPartyDet("add3"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))
                DispName = "" : DispName = IIf(RdPartyDet("area") & "" = "", "", RdPartyDet("area"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))
                ' City and pincode share one line, separated by three spaces. If both are empty,
                ' Trim reduces the line to "" and it is skipped.
                DispName = "" : DispName = IIf(RdPartyDet("city") & "" = "", "", RdPartyDet("city")) & "   " & IIf(RdPartyDet("pincode") & "" = "", "", RdPartyDet("pincode"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))
                DispName = "" : DispName = IIf(RdPartyDet("phone") & "" = "", "", RdPartyDet("phone"))
                If Trim(DispName) <> "" Then .Items.Add(Trim(DispName))
                ' Only "N", in any case and with blanks trimmed, turns SMS sending off. An empty
                ' or any other value leaves it on.
                SMSSendYN = True : DispName = "" : DispName = IIf(RdPartyDet("sms") & "" = "", "", RdPartyDet("sms"))
                If UCase(Trim(DispName)) = "N" Then
                    SMSSendYN = False
                End If
                ' The mobile number is shown in the list and also copied to MobileNo and
                ' TxtCellNo. A blank cell value clears both.
                DispName = "" : DispName = IIf(RdPartyDet("cell") & "" = "", "", RdPartyDet("cell"))
                MobileNo = ""
                If Trim(DispName) <> "" Then
                    .Items.Add(Trim(DispName))
                    MobileNo = Trim(DispName)
                End If
                TxtCellNo.Text = MobileNo
                R = R + 1
            End While
            If R = 0 Then
            End If
            RdPartyDet.Close()
        End With
        ViewState = ViewTF

    End Sub
    ''' <summary>
    ''' On Enter, rejects text with no backtick or with a zero or non-numeric code after it.
    ''' Otherwise it fills the details with ViewState ending True and moves focus to the cell
    ''' number.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles CmbParty.KeyDown
        Dim RdFiilOut As SqlDataReader = Nothing
        Dim RESULT As String = ""
        If e.KeyCode = Keys.Enter Then
            If Trim(CmbParty.Text) = "" Then Exit Sub
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                MsgBox("Party Name Invalid")
                CmbParty.Focus()
                Exit Sub
            End If
            Call FillDetails(True)
            TxtCellNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then

        End If
    End Sub

    Private Sub CmbParty_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' Unlike the Enter path, this exits silently on text that is not a valid party. A valid one is
    ''' filled with ViewState ending False.
    ''' </summary>
    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
        Dim RdFiilOut As SqlDataReader = Nothing
        Dim RESULT As String = ""
        RdFiilOut = Nothing
        ViewState = False

        If Trim(CmbParty.Text) = "" Then
            Exit Sub
        End If
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            Exit Sub
        End If
        Call FillDetails(False)
    End Sub

    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        ' Compares the two date pickers on the main form. Once the from date passes the to date,
        ' the timer is stopped before the message, so no further ticks queue behind the dialog.
        ' End then terminates the whole application.
        If My.Forms.MainForm.DtpFrDate.Value > My.Forms.MainForm.DtpToDate.Value Then
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If
    End Sub
    Private Sub CboCashCounter_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCashCounter.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboCashCounter_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles CboCashCounter.KeyDown
        Dim SearchStr As String
        ' With a branch already filled, Enter for the listed company codes only moves focus to the
        ' branch. For other codes the same Enter event is passed on to CboBranch_KeyDown, as
        ' though Enter had been pressed there.
        If e.KeyCode = Keys.Enter Then
            If Not CboBranch.Text = "" Then
                If UCase(Trim(COMPCODE)) = "SRR50" Or UCase(Trim(COMPCODE)) = "SRR95" Or UCase(Trim(COMPCODE)) = "SRR96" Or UCase(Trim(COMPCODE)) = "SRR97" Or UCase(Trim(COMPCODE)) = "SRRAJ" Or UCase(Trim(COMPCODE)) = "SRRAS" Then
                    CboBranch.Focus()
                Else
                    CboBranch_KeyDown(CboBranch, e)
                End If
            Else
                CboBranch.Focus()
            End If
            Exit Sub
        ElseIf e.KeyCode = Keys.F1 Then
            SearchStr = ""
            ' Active counters for this node get Sno 0 and all others get Sno 1, so the node's own
            ' counters sort first. Single quotes in Node_Id are doubled so that the literal stays
            ' closed.
            SearchStr = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
            SearchStr = SearchStr & " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Replace(Trim(Node_Id), "'", "''") & "'  Order By Sno"
            CboCashCounter = FillComboBox(CboCashCounter, SearchStr, MainCon, "")
            If CboCashCounter.Items.Count = 0 Then
                MsgBox("CASH COUNTER INVALID")
            Else
                ' The first item, normally one of this node's counters, is preselected.
                CboCashCounter.Text = CboCashCounter.Items(0)
            End If
        End If
    End Sub
    Private Sub CboCashCounter_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCashCounter.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboBranch_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBranch.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub cboProject_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtRemarks_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRemarks.KeyPress
        ' Every typed character is upper-cased before the box receives it.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub
    Private Sub TxtRemarks_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRemarks.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtSearch_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSearch.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Builds a LIKE pattern from the text, runs it against the name, cell and member number
    ''' columns, and shows the result in a grid under the search box. Empty text hides the grid.
    ''' </summary>
    Private Sub TxtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged
        Dim S As Integer = 0, Ps As Integer
        Dim Searchstr As String
        Dim SearchPattern As String = ""
        Dim Str As String = ""
        If TxtSearch.Text = "" Then
            TxtSearch.Text = ""
            DataSearch.Visible = False
        Else


            Searchstr = ""
            ' A leading space asks for a "contains" match. " RAM" gives "%RAM%".
            If Mid(TxtSearch.Text, 1, 1) = " " Then
                Searchstr = "%"
                Ps = 2
                For S = 2 To Len(TxtSearch.Text)
                    If Mid(TxtSearch.Text, S, 1) = " " Then
                        ' Each space closes a word with "%". Ps then points at the space itself,
                        ' so the space stays in the next part.
                        Searchstr = Searchstr & Mid(TxtSearch.Text, Ps, S - Ps) & "%"
                        Ps = S
                    End If
                Next
                SearchPattern = Searchstr & Mid(TxtSearch.Text, Ps, S) & "%"
                Searchstr = " and (CusName like @Search or Cell like @Search " & _
                            "or EmployeeNo like @Search)"
            Else
                ' Without a leading space the match is anchored at the start. "RAM KU" gives
                ' "RAM%" at the space and ends as "RAM% KU%".
                Ps = 1
                For S = 1 To Len(TxtSearch.Text)
                    If Mid(TxtSearch.Text, S, 1) = " " Then
                        Searchstr = Searchstr & Mid(TxtSearch.Text, Ps, S - Ps) & "%"
                        Ps = S
                    End If
                Next
                ' After the loop S is Len+1. Mid's length argument only has to reach the end, so
                ' this takes the rest of the text from Ps.
                SearchPattern = Searchstr & Mid(TxtSearch.Text, Ps, S) & "%"
                Searchstr = " and (CusName like @Search or Cell like @Search " & _
                            "or EmployeeNo like @Search)"
            End If

            Str = ""

            With DataSearch
                .Visible = True

                .DataSource = Nothing : .Refresh()
                ' A separate connection is opened for each keystroke and closed in Finally, even
                ' when the fill fails.
                Dim FillCon As SqlConnection = New SqlConnection
                FillCon.ConnectionString = MainStr
                FillCon.Open()
                Dim Da As SqlDataAdapter
                Dim Ds As DataSet
                Try
                ' Rows with de = "Y" are left out. The pattern goes in as the @Search parameter
                ' rather than into the SQL text.
                Str = "Select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' " & Searchstr & " Order by CusName"
                Da = New SqlDataAdapter(Str, FillCon)
                Da.SelectCommand.Parameters.AddWithValue("@Search", SearchPattern)
                Ds = New DataSet()
                Da.Fill(Ds, "SKSuperOutParty" & Node_Id)
                Finally
                FillCon.Close()
                End Try
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                .ColumnHeadersDefaultCellStyle.Font = New Font(.ColumnHeadersDefaultCellStyle.Font.FontFamily, 10, .ColumnHeadersDefaultCellStyle.Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
                .DefaultCellStyle.Font = New Font(.DefaultCellStyle.Font.FontFamily, 10, .DefaultCellStyle.Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
                With DataSearch
                    .Visible = True
                    .Left = TxtSearch.Left : .Top = 110 : .Height = 160 : .Width = 450
                    .RowsDefaultCellStyle.BackColor = Color.PowderBlue
                    .AlternatingRowsDefaultCellStyle.BackColor = Color.Beige
                    .DataSource = Ds.Tables("SKSuperOutParty" & Node_Id) : .Refresh()
                    ' The name column takes nearly all of the 450-wide grid. The code column is
                    ' given width 0.
                    .Columns(0).Width = 425
                    .Columns(1).Width = 0
                End With
                ' Mirrors the typed text into the party combo. That text has no backtick, so the
                ' party handlers above reject it until an entry carrying a code replaces it.
                CmbParty.Text = TxtSearch.Text
            End With
        End If
    End Sub


    Private Sub TxtSearch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        ' Down moves focus into the grid at row 0, column 1 (the code column), when it has more
        ' than one row.
        If e.KeyCode = Keys.Down Then
            With DataSearch
                If .RowCount > 1 Then
                    .FirstDisplayedScrollingRowIndex = 0
                    .CurrentCell = .Item(1, 0)
                    .Refresh()
                    .Focus()
                End If
            End With
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape keeps the typed text as a free-form party with code 0 and no cell number, and
            ' closes the search.
            SMSCusCode = 0
            SMSCusName = TxtSearch.Text
            CmbParty.Text = TxtSearch.Text
            TxtSearch.Visible = False
            DataSearch.Visible = False
            Call CmbParty_Leave(CmbParty, e)
            TxtCellNo.Text = ""
            TxtCellNo.Focus()
        ElseIf e.KeyCode = Keys.Enter Then
            If Not Trim(TxtSearch.Text) = "" Then
                If DataSearch.RowCount > 1 Then
                    ' Adding a space and then trimming it leaves the text unchanged but raises
                    ' TextChanged twice. "RAM" first searches "RAM% %" and then "RAM%" again,
                    ' refreshing the grid before the Enter is passed on to the grid's own KeyDown
                    ' handler.
                    TxtSearch.Text = TxtSearch.Text & " "
                    TxtSearch.Text = RTrim(TxtSearch.Text)
                    With DataSearch
                        If .RowCount > 1 Then
                            .FirstDisplayedScrollingRowIndex = 0
                            .CurrentCell = .Item(1, 0)
                            .Refresh()
                            .Focus()
                            DataSearch_KeyDown(DataSearch, e)
                            Exit Sub
                        End If
                    End With
                Else
                    ' With one row or none, Enter just closes the grid and moves on to the cell
                    ' number.
                    DataSearch.Visible = False
                    TxtCellNo.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub TxtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSearch.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtSubNo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSubNo.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
