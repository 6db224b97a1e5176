' Handles the keys on the cover receipts form. Enter moves focus from branch to project to receipt
' number, and separately through the party, date, node, user, bill number and amount filters. Most
' of those filter steps call CmdView_Click, so the view refreshes each time a filter is confirmed.
' F1 reloads a combo box's list from MainCon, either through FillComboBox/FillComboBox1 or through
' an inline reader. The projectEmptyShown field links cboProject's Enter and GotFocus handlers so
' that GotFocus shows the empty-project message at most once per entry.
Imports System.Data.SqlClient

Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On Enter, if a project is already filled in, the same Enter KeyEventArgs is passed to
    ''' cboProject_KeyDown, which sends focus straight to TxtReceiptNo and skips the project box.
    ''' </summary>
    Private Sub CboBranch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If e.KeyCode = Keys.Enter Then
            If cboProject.Text <> "" Then
                Call cboProject_KeyDown(Me.cboProject, e)
            Else
                cboProject.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' For these company codes, F1 lists the branches whose codes appear in the
            ' MULTYBRANCHCODE parameter text, which is pasted raw into IN(...). For example, a
            ' parameter of "3,5" gives IN(3,5). If the parameter is blank, Val(DefaultBranch) is
            ' used instead, so a DefaultBranch of "7" gives IN(7).
            If (UCase(Trim(compcode)) = "SRR95") Or (UCase(Trim(compcode)) = "SRR96") Or (UCase(Trim(compcode)) = "SRR97") Or (UCase(Trim(compcode)) = "SRRAJ") Or (UCase(Trim(compcode)) = "SRRAS") Or (UCase(Trim(compcode)) = "SRR99") Or (UCase(Trim(compcode)) = "SRRAA") Or (UCase(Trim(compcode)) = "SRR09") Or (UCase(Trim(compcode)) = "SRR15") Or (UCase(Trim(compcode)) = "SRR20") Or (UCase(Trim(compcode)) = "SRR21") Or (UCase(Trim(compcode)) = "SRR22") Or (UCase(Trim(compcode)) = "SRR23") Or (UCase(Trim(compcode)) = "SRR72") Or (UCase(Trim(compcode)) = "SRRAT") Or (UCase(Trim(compcode)) = "SRR18") Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
            Else
                ' For other companies, a branch office sees only the branch tied to its own
                ' compcode, while the head office sees every active branch. Doubling the quotes
                ' keeps a compcode that contains an apostrophe inside the SQL literal.
                If HeadOffice = False Then
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
                Else
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
                End If
            End If

            ' Preselects the first branch so the box is not left blank after the list is refilled.
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        ElseIf (e.KeyCode = Keys.D1 And e.Modifiers = Keys.Alt) Or (e.KeyCode = Keys.NumPad1 And e.Modifiers = Keys.Alt) Then
            ' Alt+1 works like F1 except that SRR18 is not in this list and the default branch is
            ' always added to the parameter's codes. For example, a parameter of "3,5" with
            ' DefaultBranch 7 gives IN(3,5,7).
            If (UCase(Trim(compcode)) = "SRR95") Or (UCase(Trim(compcode)) = "SRR96") Or (UCase(Trim(compcode)) = "SRR97") Or (UCase(Trim(compcode)) = "SRRAJ") Or (UCase(Trim(compcode)) = "SRRAS") Or (UCase(Trim(compcode)) = "SRR99") Or (UCase(Trim(compcode)) = "SRRAA") Or (UCase(Trim(compcode)) = "SRR09") Or (UCase(Trim(compcode)) = "SRR15") Or (UCase(Trim(compcode)) = "SRR20") Or (UCase(Trim(compcode)) = "SRR21") Or (UCase(Trim(compcode)) = "SRR22") Or (UCase(Trim(compcode)) = "SRR23") Or (UCase(Trim(compcode)) = "SRR72") Or (UCase(Trim(compcode)) = "SRRAT") Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) & "," & Val(DefaultBranch)) & ") ", MainCon, "", 1)
            Else

                If HeadOffice = False Then
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
                Else
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
                End If
            End If
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        End If
    End Sub
    ''' <summary>
    ''' Records whether "Project Name Empty" has already been shown since focus last entered
    ''' cboProject. This stops repeated GotFocus events, such as the one when focus returns after
    ''' the message box closes, from showing it again.
    ''' </summary>
    Private projectEmptyShown As Boolean
    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        ' Resets the flag on each new entry so the message can appear once more.
        projectEmptyShown = False
        Call BackColorSk(sender, 1)
    End Sub
    Private Sub cboProject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.GotFocus
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        ElseIf Not projectEmptyShown Then
            projectEmptyShown = True
            MsgBox("Project Name Empty")
        End If
        ' F4 opens the combo's dropdown. It is sent whether or not the list has any items.
        SendKeys.Send("{f4}")

    End Sub
    Private Sub cboProject_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboProject.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' Reloads the list with only the project whose code is SeleProjectCode, appended
            ' unquoted as a number.
            cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
            If cboProject.Items.Count > 0 Then
                cboProject.Text = cboProject.Items(0)
            Else
                MsgBox("Project Name Empty")
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            TxtReceiptNo.Focus()
        End If
    End Sub
    Private Sub CmbParty1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty1.KeyDown
        Dim DaT As System.Data.SqlClient.SqlDataReader = Nothing
        Dim DR As String = ""
        If e.KeyCode = Keys.Enter Then
            With LstName
                .Items.Clear()
                .Clear()
                ' Takes the customer code from the text after the first backtick. For "RAJ
                ' STORES`42", InStr returns 11, Mid starts at 12 and Val gives 42. With no
                ' backtick, InStr is 0, so Val runs on the whole text. DealerSeal is the first one
                ' found in the TRANDB AcHeadMaster table for that customer.
                DaT = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))), MainCon)
                R = 0
                Do While DaT.Read
                    .Clear()
                    ' Clearing inside the loop removes the previous row's column and lines, so
                    ' only the last matching customer is displayed. The customer name becomes the
                    ' single column header, 500 pixels wide.
                    .Columns.Add(IIf(DaT("cusname") & "" = "", "", DaT("cusname")), 500, HorizontalAlignment.Left)
                    DR = ""
                    ' Each field becomes one line of LstName only if it is not blank after
                    ' trimming. A DBNull concatenated with "" compares equal to "", so null fields
                    ' are skipped. The lines follow a fixed order: dealer seal, sof, cof, door
                    ' number, the three address lines, area, city with pincode, phone and cell.
                    DR = IIf(DaT("DealerSeal") & "" = "", "", DaT("DealerSeal"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))

                    DR = ""
                    DR = IIf(DaT("sof") & "" = "", "", DaT("sof"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))

                    DR = ""
                    DR = IIf(DaT("cof") & "" = "", "", DaT("cof"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))

                    DR = ""
                    DR = IIf(DaT("doorno") & "" = "", "", DaT("doorno"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))

                    DR = ""
                    DR = IIf(DaT("add1") & "" = "", "", DaT("add1"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))

                    DR = ""
                    DR = IIf(DaT("add2") & "" = "", "", DaT("add2"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))

                    DR = ""
                    DR = IIf(DaT("add3") & "" = "", "", DaT("add3"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))

                    DR = ""
                    DR = IIf(DaT("area") & "" = "", "", DaT("area"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))

                    DR = ""
                    ' City and pincode share one line, separated by three spaces. If both are
                    ' blank the trimmed line is empty and is skipped. If only the pincode is
                    ' present, Trim removes the leading spaces.
                    DR = IIf(DaT("city") & "" = "", "", DaT("city")) & "   " & IIf(DaT("pincode") & "" = "", "", DaT("pincode"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))

                    DR = ""
                    DR = IIf(DaT("phone") & "" = "", "", DaT("phone"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))

                    DR = ""
                    DR = IIf(DaT("cell") & "" = "", "", DaT("cell"))
                    If Trim(DR) <> "" Then .Items.Add(Trim(DR))
                    R = R + 1
                Loop
                DaT.Close()
            End With
            ' Once the party details are shown, the view is refreshed with SKClick as the event
            ' args, and the user moves on to the start date.
            Call CmdView_Click(CmdView, SKClick)
            DtpView.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            With CmbParty1
                .Items.Clear()
                ' Loads every customer not flagged de='Y', sorted by name. Each item is written as
                ' "Name`Code", which is exactly the form the Enter branch parses.
                MainForm.StrSql = New SqlCommand("select CusName,CusCode from customer where isnull(de,'')<>'Y' Order By CusName", MainCon)
                ' Any state other than Closed counts as True here, so an open connection is closed
                ' first and Open does not fail.
                If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.StrSql.ExecuteNonQuery()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                R = 0
                Do While MainForm.RSS.Read
                    ' A customer with a blank name is added as an empty item with no code, so
                    ' choosing it makes Val return 0.
                    .Items.Add(IIf(Trim(MainForm.RSS("CusName") & "") = "", "", Trim(MainForm.RSS("CusName") & "") & "`" & IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode") & "")))
                    R = R + 1
                Loop
                MainForm.RSS.Close()
                ' R counts the rows read. The first party is selected only when at least one was
                ' loaded.
                If R > 0 Then
                    .Text = .Items(0)
                    .Focus()
                Else
                    MsgBox("Party Name Empty")
                End If
            End With
        End If
    End Sub
    Private Sub DtpView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpView.KeyDown
        ' Enter moves from the start date to the end date without refreshing the view.
        If e.KeyCode = Keys.Enter Then DtpViewTo.Focus()
    End Sub
    Private Sub DtpViewTo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpViewTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' From here on, each Enter in the filter chain refreshes the view before moving to the
            ' next control.
            Call CmdView_Click(CmdView, SKClick)
            CboNode.Focus()
        End If
    End Sub
    Private Sub CboNode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboNode.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            cbouser.Focus()
        End If
    End Sub
    Private Sub cbouser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbouser.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            TxtSearchBillNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Refills the operator list with only active operators, in name order. The "ALL"
            ' argument is passed to FillComboBox1 along with the query.
            cbouser = FillComboBox1(cbouser, "select OperName Name,Oper_Code code from Operator where isnull(active,'')<>'N' order by OperName", MainCon, "ALL", 1)
        End If
    End Sub
    Private Sub CboNode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboNode.SelectedIndexChanged
    End Sub
    Private Sub TxtSearchBillNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Copies the start bill number into the end field, so a single number is searched as a
            ' range of one. For example, entering 120 searches 120 to 120 until the user changes
            ' the upper bound.
            TxtSearchBillNoTo.Text = TxtSearchBillNo.Text
            Call CmdView_Click(CmdView, SKClick)
            TxtSearchBillNoTo.Focus()
        End If
    End Sub
    Private Sub TxtSearchBillNoTo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNoTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            TxtFrAmt.Focus()
        End If
    End Sub
    Private Sub TxtFrAmt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFrAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Same pattern as the bill numbers: the upper amount starts equal to the lower one, so
            ' entering 500 first filters on exactly 500.
            TxtToAmt.Text = TxtFrAmt.Text
            Call CmdView_Click(CmdView, SKClick)
            TxtToAmt.Focus()
        End If
    End Sub
    Private Sub TxtToAmt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtToAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' This is the last filter in the chain, so Enter only refreshes the view and focus
            ' stays where it is.
            Call CmdView_Click(CmdView, SKClick)
        End If
    End Sub
End Class
