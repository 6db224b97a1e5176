' Adds a new customer row and handles key and focus events for the branch, project and party
' controls of the burial entry form. SaveCustomer takes a start number from the Code table and
' bumps it inside a transaction on its own connection. It then probes Customer for the first free
' number, writes that number back to Code and inserts the row in the same transaction. On success
' it commits, stores the number in shared fields and appends it to the party text. The branch and
' project handlers fill their combos on F1 (or Alt+1 for branch) and pass focus along on Enter.
Imports System.Data.SqlClient
Partial Public Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

    Private Sub RecPrint()

    End Sub
    ''' <summary>
    ''' Returns True only when CheckErr finds no error description and the transaction is committed;
    ''' otherwise it returns False after showing the message.
    ''' </summary>
    Private Function SaveCustomer()
        Dim Sqlstring As String, ErrMsg As Object
        Dim Tran As SqlTransaction
        Dim Dst1, Dst As SqlDataReader
        ErrMsg = False
        Dim con As New SqlConnection

        On Error GoTo CheckErr

        ' Columns and values are built side by side, so each column name must stay at the same
        ' position as its value; Cuscode comes last with no value yet, because its number is
        ' appended only after the free-number search.
        StrColumn = "cusname,"
        StrInsert = "@cusname,"

        StrColumn = StrColumn + "cof,"
        StrInsert = StrInsert + "@cof,"

        StrColumn = StrColumn + "cell,"
        StrInsert = StrInsert + "@cell,"

        StrColumn = StrColumn + "category,"
        StrInsert = StrInsert + "'CUSTOMER',"

        StrColumn = StrColumn + "baddebts,"
        StrInsert = StrInsert + "'N',"

        StrColumn = StrColumn + "updated,"
        StrInsert = StrInsert + "'" & Now.ToString("dd/MMM/yyyy") & "',"


        StrColumn = StrColumn + "upstaff,"
        ' Val turns a non-numeric user code into 0, and the value is inserted without quotes.
        StrInsert = StrInsert & Val(Trim(My.Forms.frmSKSUNMAIN.lblusercode.Text)) & ","

        StrColumn = StrColumn + "uptime,"
        ' Parts are not zero-padded, so 9 hours 5 minutes 7 seconds is stored as "9:5:7".
        StrInsert = StrInsert + "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"


        StrColumn = StrColumn + "edi,"
        StrInsert = StrInsert + "'N',"

        StrColumn = StrColumn + "de,"
        StrInsert = StrInsert + "'N',"

        StrColumn = StrColumn + "Branch,"
        StrInsert = StrInsert & Val(conset.DefaultBranch) & ","

        StrColumn = StrColumn + "Cuscode"
        'SEQ NUMBER
        On Error Resume Next
        Dst1 = SKDATA("Select * from code", MainCon)
        Dim StrAcCode1 As Double
        StrAcCode1 = 1
        If Dst1.Read Then
            ' An empty cuscode starts numbering at 1; otherwise the search starts one past it,
            ' e.g. 41 gives 42.
            StrAcCode1 = If((Dst1!cuscode & "") = "", 1, Dst1!cuscode + 1)
        End If
        If Dst1.IsClosed = False Then Dst1.Close()

        'SEQ NUMBER
        Dim oConnection1, oConnection As SqlConnection
        oConnection1 = New SqlConnection(MainStr)
        con = New SqlConnection(tranStr)

        oConnection1.Open()
        con.Open()
        Dim oCommand1, oCommand As SqlCommand
        ' Both probe queries return no rows, and each reader is closed at once so its connection
        ' can run the next command.
        oCommand1 = New SqlCommand("Select * from sysobjects where 1=2", oConnection1)
        Dst = oCommand1.ExecuteReader()
        If Dst.IsClosed = False Then Dst.Close()

        oCommand = New SqlCommand("Select * from sysobjects where 1=2", con)
        Dst1 = oCommand.ExecuteReader()
        If Dst1.IsClosed = False Then Dst1.Close()
        ' Only the MainStr connection is enlisted; the tranStr connection takes no part in the
        ' writes below.
        Tran = oConnection1.BeginTransaction

        oCommand1.Transaction = Tran
        ' This increment is later overwritten by the number actually used.
        oCommand1.CommandText = "Update Code set cuscode=cuscode+1"
        oCommand1.ExecuteNonQuery()

        Dim b As Boolean = False
        ' Each probe goes through SKDATA on MainCon, outside the transaction and with nolock.
        ' Starting at 42 with 42 and 43 taken, the loop stops at 44, and Code is then set to 44.
        Do While b = False
            Dst1 = SKDATA("Select * from Customer with (nolock) where CusCode=" & StrAcCode1, MainCon)
            If Not Dst1.Read Then
                b = True
            Else
                StrAcCode1 = StrAcCode1 + 1
            End If
        Loop
        If Dst1.IsClosed = False Then Dst1.Close()

        oCommand1.CommandText = "Update Code set cuscode=" & StrAcCode1
        oCommand1.ExecuteNonQuery()

        StrInsert = StrInsert & StrAcCode1

        ' Only name, surname and cell are bound as parameters; all other values are literals
        ' already in StrInsert.
        oCommand1.CommandText = "insert into Customer(" & StrColumn & ") values (" & StrInsert & ")"
        oCommand1.Parameters.AddWithValue("@cusname", UCase(Trim((CmbParty.Text))))
        oCommand1.Parameters.AddWithValue("@cof", UCase(Trim(TxtSurName.Text)))
        oCommand1.Parameters.AddWithValue("@cell", UCase(Trim(TxtCellNo.Text)))
        oCommand1.ExecuteNonQuery()

        SMSCusCode = StrAcCode1
        SMSCusName = UCase(Trim((CmbParty.Text)))


' Reached both by normal fall-through and by a jump from the On Error GoTo section.
CheckErr:
        If Not Trim(Err.Description) = "" Then
            MsgBox(Err.Description)
            Tran.Rollback()
        Else
            Tran.Commit()
            returntext = StrAcCode1
            ErrMsg = True
            ' The party text gains a backtick and the number, e.g. "ABC" becomes "ABC`44".
            CmbParty.Text = Trim(CmbParty.Text) & "`" & Val((StrAcCode1))
        End If

        If oConnection1 IsNot Nothing Then oConnection1.Close()
        If con IsNot Nothing Then con.Close()

        Return ErrMsg
    End Function


    Private Sub CboBranch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranch.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' With a project already chosen, the same key event is forwarded so focus moves on to
            ' CboCemetery; otherwise the project combo takes focus.
            If Not cboProject.Text = "" Then

                cboProject_KeyDown(cboProject, e)
            Else
                cboProject.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' For these company codes, F1 limits branches to the MULTYBRANCHCODE list, or to the
            ' default branch when that list is blank. Other companies see only their own branch,
            ' or every active branch when HeadOffice is set.
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(conset.DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", conset.MainCon, "", 1)
            Else
                If HeadOffice = False Then
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Trim(compcode) & "')", conset.MainCon, "", 1)
                Else
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", conset.MainCon, "", 1)
                End If
            End If
            ' The first loaded branch is preselected.
            If CboBranch.Items.Count > 0 Then
                CboBranch.Text = CboBranch.Items(0)
            End If
        ElseIf e.KeyCode = Keys.D1 And e.Modifiers = Keys.Alt Or e.KeyCode = Keys.NumPad1 And e.Modifiers = Keys.Alt Then
            ' Unlike F1, this list leaves out SRR18 and adds the default branch to the parameter
            ' list.
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(conset.DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) & "," & Val(conset.DefaultBranch)) & ") ", conset.MainCon, "", 1)
            Else
                If HeadOffice = False Then
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Trim(compcode) & "')", conset.MainCon, "", 1)
                Else
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", conset.MainCon, "", 1)
                End If
            End If
            If CboBranch.Items.Count > 0 Then
                CboBranch.Text = CboBranch.Items(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the empty-project message to once per entry into the combo, because GotFocus can fire
    ''' again without Enter.
    ''' </summary>
    Private blnProjectEmptyShown As Boolean

    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        blnProjectEmptyShown = False
        BackColorSk(sender, 1)
    End Sub

    Private Sub cboProject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.GotFocus
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        ElseIf Not blnProjectEmptyShown Then
            blnProjectEmptyShown = True
            MsgBox("Project Name Empty")
        End If
        ' F4 opens the drop-down list.
        SendKeys.Send("{f4}")
    End Sub


    Private Sub cboProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboProject.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' Only the project matching SeleProjectCode is loaded; Exit Sub keeps F1 from reaching
            ' the Enter check.
            cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
            If cboProject.Items.Count > 0 Then
                cboProject.Text = cboProject.Items(0)
            Else : MsgBox("Project Name Empty")
            End If
            Exit Sub
        End If
        If e.KeyCode = Keys.Enter Then
            CboCemetery.Focus()
        End If
    End Sub


    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        ' Entering the party combo clears ViewState and moves focus to the search box.
        ViewState = False
        BackColorSk(sender, 1)
        TxtSearch.Visible = True
        TxtSearch.Focus()
    End Sub

End Class
