Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form
    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        If e.KeyCode = Keys.Enter Then
            With Msf
                ' Enter past column 11 wraps to column 1 of the next row. On the last row it stays
                ' on the same row.
                If .Col >= 11 Then
                    e.Handled = True
                    If .Row < .Rows.Count - 1 Then .Row = .Row + 1
                    .Col = 1
                Else
                    .Row = .Row
                    .Col = .Col + 1
                End If
            End With
        ElseIf e.KeyCode = Keys.F Then
            e.Handled = True
            ' F copies the row above only while column 13 of the current row is blank. Rows with a
            ' value there are left untouched.
            If Trim(Msf(Msf.Row, 13) & "") <> "" Then Exit Sub
            Call FillPreData()
        ElseIf e.KeyCode = Keys.R Then
            e.Handled = True
            ' R clears the row only while column 13 is blank.
            If Trim(Msf(Msf.Row, 13) & "") <> "" Then Exit Sub
            Call FillEmptyData()
        ElseIf e.KeyCode = Keys.E Then
            e.Handled = True
            Dim MResp As MsgBoxResult
            MResp = MsgBox("Are You Confirm Edit", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "A.Sample")
            If MResp = MsgBoxResult.Yes Then
                With Msf
                    EReceiptNo = Val(.Item(.Row, 23) & "")
                    EBranch = Val(.Item(.Row, 21) & "")
                    ERefNo = Val(.Item(.Row, 22) & "")
                    EBillNo = Trim(.Item(.Row, 27) & "")
                    ERDate = Trim(.Item(.Row, 24) & "")
                    EYearNo = Trim(.Item(.Row, 25) & "")
                    ECashCounterCode = Trim(.Item(.Row, 26) & "")
                    ENodeID = Trim(.Item(.Row, 28) & "")
                End With
                ' Edit needs the same six key fields as delete. A row missing any of them is
                ' treated as unsaved.
                If Val(EReceiptNo) <> 0 And Val(EBranch) <> 0 And Val(ERefNo) <> 0 And Trim(EBillNo) <> "" And Trim(ERDate) <> "" And Trim(EYearNo) <> "" Then
                    ' EntMode is set to 2 before LinCalc1 and SAVE run, so both see edit mode.
                    EntMode = 2
                    Call LinCalc1()
                    Call SAVE(False)
                Else
                    MsgBox("No Record Found for Edit")
                End If
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            e.Handled = True
            Dim MResp As MsgBoxResult
            MResp = MsgBox("Are You Confirm Delete", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "A.Sample")
            If MResp = MsgBoxResult.Yes Then
                With Msf
                    EReceiptNo = Val(.Item(.Row, 23) & "")
                    EBranch = Val(.Item(.Row, 21) & "")
                    ERefNo = Val(.Item(.Row, 22) & "")
                    EBillNo = Trim(.Item(.Row, 27) & "")
                    ERDate = Trim(.Item(.Row, 24) & "")
                    EYearNo = Trim(.Item(.Row, 25) & "")
                    ECashCounterCode = Trim(.Item(.Row, 26) & "")
                    ENodeID = Trim(.Item(.Row, 28) & "")
                End With
                ' The full key needs receipt number, branch, RefNo, bill number, date and year.
                ' With it, both Collection and CofRegister are updated.
                If Val(EReceiptNo) <> 0 And Val(EBranch) <> 0 And Val(ERefNo) <> 0 And Trim(EBillNo) <> "" And Trim(ERDate) <> "" And Trim(EYearNo) <> "" Then
                    Dim LCode As Double, rLSt As SqlClient.SqlDataReader
                    LCode = 0
                    ' The member is looked up from TxtNo, not from the grid row. Quotes are
                    ' doubled to keep the SQL literal intact.
                    rLSt = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(TxtNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                    If rLSt.Read Then
                        LCode = Val(rLSt.Item("CusCode") & "")
                        ' A member whose BadDebts is 'Y' needs a password before the delete. The
                        ' typed text is upper-cased before the compare, so its letter case does
                        ' not matter.
                        If UCase(Trim(rLSt.Item("BadDebts") & "")) = "Y" Then
                            MsgReturn = ""
                            MsgMessage = "Enter Password for this Member Removed Reason " & Trim(rLSt.Item("baddebtsReason") & "") & " "
                            MsgTitle = "A.Sample"
                            FrmMsgBox.TxtInput.PasswordChar = "*"
                            FrmMsgBox.TxtInput.Text = ""
                            MsgShow = "3"
                            FrmMsgBox.ShowDialog()
                            ' The mask is removed after the dialog so later prompts through
                            ' FrmMsgBox show plain text.
                            FrmMsgBox.TxtInput.PasswordChar = ""
                            If UCase(Trim(MsgReturn)) = My.Settings.BadDebtDeletePassword Then
                            Else
                                MsgBox("Invalid Password")
                                Exit Sub
                            End If
                        End If
                    End If
                    ' LCode stays 0 when no undeleted customer has this EmployeeNo, or when
                    ' CusCode is blank. Either way the delete stops here.
                    If Val(LCode) = 0 Then
                        MsgBox("Invalid Member")
                        Exit Sub
                    End If
                    ' DEtime is built without zero padding, so 9:05:03 is stored as "9:5:3".
                    If SKCREATE("Update Collection set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where BillNo='" & Replace(Trim(EBillNo), "'", "''") & "' and RecIssNo=" & Val(EReceiptNo) & " and RefNo=" & Val(ERefNo) & " and YearControl ='" & Replace(Trim(EYearNo), "'", "''") & "' and Rdate='" & Replace(Trim(ERDate), "'", "''") & "' and Branch=" & Val(EBranch) & " ", TranCon) Then
                        ' This runs only after the Collection update succeeds. It zeroes every
                        ' amount column and clears the Adjt link fields, so the register row no
                        ' longer points at the deleted receipt. Rows already marked de='Y' are not
                        ' touched.
                        If SKCREATE("UpDate CofRegister Set Amount=0,subscription=0,womensfellowship=0,churchdevelopmentfund=0,thanksoffertory=0,harvestdues=0,missionaryfund=0,dbm=0,biblesociety=0,churchpoorfund=0,cemetryburialfund=0,Adjt='',AdjtCashCounterCode='',AdjtStaff='',EdiStaff='" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & "',AdjtUpDated=Null,AdjtUpTime=Null,AdjtDated=Null,EdiDated='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',AdjtBranch=0,AdjtNode_Id='',AdjtBillNo='',AdjtRefNo=0,AdjtYearControl='',AdjtRecIssNo=0 where isnull(de,'')<>'Y' and AdjtBillNo='" & Replace(Trim(EBillNo), "'", "''") & "' and AdjtRecIssNo=" & Val(EReceiptNo) & " and AdjtRefNo=" & Val(ERefNo) & " and AdjtDated='" & Replace(Trim(ERDate), "'", "''") & "' and AdjtYearControl='" & Replace(Trim(EYearNo), "'", "''") & "' and AdjtBranch=" & Val(EBranch) & " and CusCode=" & Val(LCode) & "", TranCon) Then
                            MsgBox("Delete Success")
                            ' The grid is reloaded by running the member-number key handler again.
                            Call TxtNo_KeyDown(TxtNo, E1)
                        Else
                            MsgBox("Delete Failed. Kindly ReTry")
                        End If
                    Else
                        MsgBox("Delete Failed. Kindly ReTry")
                    End If
                ElseIf Val(ERefNo) <> 0 And Trim(ERDate) <> "" Then
                    Dim LCode As Double, rLSt As SqlClient.SqlDataReader
                    LCode = 0
                    rLSt = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(TxtNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                    If rLSt.Read Then
                        LCode = Val(rLSt.Item("CusCode") & "")
                        If UCase(Trim(rLSt.Item("BadDebts") & "")) = "Y" Then
                            MsgReturn = ""
                            MsgMessage = "Enter Password for this Member Removed Reason " & Trim(rLSt.Item("baddebtsReason") & "") & " "
                            MsgTitle = "A.Sample"
                            FrmMsgBox.TxtInput.PasswordChar = "*"
                            FrmMsgBox.TxtInput.Text = ""
                            MsgShow = "3"
                            FrmMsgBox.ShowDialog()
                            FrmMsgBox.TxtInput.PasswordChar = ""
                            If UCase(Trim(MsgReturn)) = My.Settings.BadDebtDeletePassword Then
                            Else
                                MsgBox("Invalid Password")
                                Exit Sub
                            End If
                        End If
                    End If
                    If Val(LCode) = 0 Then
                        MsgBox("Invalid Member")
                        Exit Sub
                    End If
                    If SKCREATE("UpDate CofRegister Set de='Y',deStaff='" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & "',deDated='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "' where isnull(de,'')<>'Y' and AdjtRefNo=" & Val(ERefNo) & " and AdjtDated='" & Replace(Trim(ERDate), "'", "''") & "' and CusCode=" & Val(LCode) & "", TranCon) Then
                        MsgBox("Delete Success")
                        ' This branch does not reload the grid. It only returns focus to the
                        ' member number.
                        TxtNo.Focus()
                    Else
                        MsgBox("Delete Failed. Kindly ReTry")
                    End If
                Else
                    MsgBox("No Record Found for Delete")
                End If
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            Me.CmdSave.Focus()
        ElseIf e.KeyCode = Keys.Right Then
        ElseIf e.KeyCode = Keys.Left Then
        ElseIf e.KeyCode = Keys.Up Then
        ElseIf e.KeyCode = Keys.Down Then
        ElseIf Msf.Col = 5 Then
            ' Arrow keys are caught by the empty branches above, so they still move out of column
            ' 5. Any other key is marked handled while column 5 is current.
            e.Handled = True
        End If
    End Sub
    Private Sub FillPreData()
        With Msf
            ' Only rows after row 3 take a copy. Columns 1 to 10 come from the row above, then
            ' LinCalc runs.
            If .Row > 3 Then
                .Item(.Row, 1) = .Item(.Row - 1, 1)
                .Item(.Row, 2) = .Item(.Row - 1, 2)
                .Item(.Row, 3) = .Item(.Row - 1, 3)
                .Item(.Row, 4) = .Item(.Row - 1, 4)
                .Item(.Row, 5) = .Item(.Row - 1, 5)
                .Item(.Row, 6) = .Item(.Row - 1, 6)
                .Item(.Row, 7) = .Item(.Row - 1, 7)
                .Item(.Row, 8) = .Item(.Row - 1, 8)
                .Item(.Row, 9) = .Item(.Row - 1, 9)
                .Item(.Row, 10) = .Item(.Row - 1, 10)
                Call LinCalc()
                .Col = 1
                .Focus()
            End If
        End With
    End Sub
End Class
