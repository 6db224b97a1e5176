' Handles keys pressed in the member grid. Ctrl+P prints covers, member cards or the whole grid;
' Space, Ctrl+A and Ctrl+R set or clear a "Y" selection flag in column 10; L copies map
' coordinates; F4 exports to Excel; F finds text; F3 renumbers members in one transaction.
' Selection is the state the keys share: both print paths act only on rows whose column 8 code is
' above zero and whose column 10 holds "Y", so rows must be marked before Ctrl+P. Reads go through
' SKDATA and writes through SKCREATE on MainCon, except F3, which opens its own connection.
Imports System.Data.Sql
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmMemberList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Branches on the key and modifiers. Each branch works on the grid's current row or on every
    ''' row from the first non-fixed row to the last.
    ''' </summary>
    Private Sub Msf_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown

        With Msf
            Dim InvG As C1.Win.C1FlexGrid.CellStyle = Nothing
            ' Both styles are added on every key press and then applied to whole rows below. Gray
            ' marks a row flagged "Y", and white marks a cleared row.
            InvG = .Styles.Add("Gray")
            InvG.BackColor = Color.LightGray

            'Selected Row Grid Normal Color
            Dim InvW As C1.Win.C1FlexGrid.CellStyle = Nothing
            InvW = .Styles.Add("White")
            InvW.BackColor = Color.White
            ' Ctrl+P chooses the cover path or the member card path from the two check boxes, with
            ' covers taking priority. If neither box is checked, the whole grid is printed.
            If e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then

                Dim QryStrE As String = "", PrtText As String = ""
                If ChkCoverPrint.Checked Then
                    If MsgBox("Cover Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "S.Solsatro") = MsgBoxResult.No Then Exit Sub
                    Dim DlgRows As Integer = 0
                    ' Counts the rows that will be printed, using the same test as the print loop.
                    ' A row with code 12 and flag "y" counts, because the flag is trimmed and
                    ' upper-cased. A row with code 0 never counts.
                    For Ik As Integer = .Rows.Fixed To .Rows.Count - 1
                        If Val(.Item(Ik, 8) & "") > 0 And UCase(Trim(.Item(Ik, 10) & "")) = "Y" Then DlgRows = DlgRows + 1
                    Next
                    If Not DlgRows > 0 Then
                        MsgBox("No Records Selected")
                        Exit Sub
                    End If
                    If MsgBox("Selected Rows Count = " & DlgRows & " Are You Cover Print", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "S.Solsatro") = MsgBoxResult.Yes Then
                        ' PrnLine is a class-level variable. The loop below reuses it as its
                        ' counter, so it holds the row being handled when Print is called.
                        PrnLine = .Rows.Fixed
                        CoverPrintYN = True
                        SplPrint = False
                        ' SplPrint defaults to False and becomes True only on a Yes answer. It is
                        ' set before the printer is chosen.
                        If MsgBox("Special Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "S.Solsatro") = MsgBoxResult.Yes Then SplPrint = True
                        ' Cancelling the printer dialog ends the whole command before anything is
                        ' printed.
                        If SKPrintDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
                        SKPrint.PrinterSettings.Copies = 1
                        SKPrint.DefaultPageSettings.Landscape = False
                        Dim Prtrptype As String = ""
                        With Msf
                            For PrnLine = .Rows.Fixed To .Rows.Count - 1
                                If Val(.Item(PrnLine, 8) & "") > 0 And UCase(Trim(.Item(PrnLine, 10) & "")) = "Y" Then
                                    ' In Tamil mode the text columns come from customerT, while
                                    ' cell, phone, employee number and order come from the
                                    ' matching Customer row. The aliases keep the field names the
                                    ' same, so the reading code below serves both languages.
                                    If ChkTamil.Checked Then
                                        QryStrE = "select s.SalutationT Salutation,s.cusnameT cusname,S.DoorNoT DoorNo,s.add1T add1,s.add2T add2,s.add3T add3,s.SofT sof,s.areaT area,s.cityT city,s1.Cell,s1.phone phone,s.pincodeT pincode,s1.employeeno,s1.CusOrder  from customerT s inner join Customer S1 on S1.CusCode=S.CusCode where isnull(s.de,'')<>'Y' and isnull(s1.de,'')<>'Y' and s1.CusCode=" & Val(.Item(PrnLine, 8) & "")
                                    Else
                                        QryStrE = "select s.Salutation,s.cusname,s.DoorNo,s.add1,s.add2,s.add3,s.Sof,s.area,s.city,s.Cell,s.phone,s.pincode,s.employeeno,s.CusOrder from customer s where isnull(s.de,'')<>'Y' and CusCode=" & Val(.Item(PrnLine, 8) & "")
                                    End If

                                    ' A row is only used when its customer is found and not
                                    ' flagged deleted (de <> 'Y'). Otherwise the row is skipped
                                    ' silently.
                                    Dim Rs As SqlDataReader = SKDATA(QryStrE, MainCon)
                                    If Rs.Read() Then
                                        Dim Prtfld As String = ""
                                        Prtfld = Trim(Rs("EmployeeNo") & "")
                                        ' The preview begins with the employee number, then the
                                        ' name. A salutation of "Mr" and a name of "Ravi" give
                                        ' "Mr.Ravi"; a blank salutation adds no dot.
                                        Prtfld = Prtfld & vbCrLf & IIf(Trim(Rs("Salutation") & "") = "", "", Trim(Rs("Salutation") & "") & ".") & Trim(Rs("cusname") & "")
                                        PrtText = Trim(Rs("area") & "")
                                        If Not Trim(PrtText) = "" Then Prtfld = Prtfld & vbCrLf & Trim(PrtText)
                                        PrtText = Trim(Rs("city") & "")
                                        ' Pincode is appended only when a city exists. City
                                        ' "Salem" with pin "636001" gives "Salem-636001", while a
                                        ' blank city drops both.
                                        If Not Trim(PrtText) = "" Then
                                            If Not Trim(Rs("PinCode") & "") = "" Then
                                                PrtText = PrtText & "-" & Trim(Rs("PinCode") & "")
                                            End If
                                            Prtfld = Prtfld & vbCrLf & Trim(PrtText)
                                        End If
                                        ' OkCancel (1) plus AbortRetryIgnore (2) adds up to 3, the
                                        ' Yes/No/Cancel button set. The result, turned into a
                                        ' string, is "6" for Yes and "7" for No.
                                        Dim PrintM As String = MsgBox(Prtfld & vbCrLf & vbCrLf & vbCrLf & "Do You Want Print", MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, "S.Solsatro")
                                        If PrintM = "6" Then 'YES
                                            SKPrint.Print()
                                        ElseIf PrintM = "7" Then 'No
                                        Else
                                            ' Any other answer, including Cancel, stops the loop,
                                            ' so rows after this one are not printed.
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            Next
                        End With
                    End If
                ElseIf ChkMemberCard.Checked Then
                    ' The member card path mirrors the cover path. It prints with SKPrint1 and
                    ' does not set CoverPrintYN or SplPrint.
                    If MsgBox("Member Card Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "S.Solsatro") = MsgBoxResult.No Then Exit Sub
                    Dim DlgRows As Integer = 0
                    For Ik As Integer = .Rows.Fixed To .Rows.Count - 1
                        If Val(.Item(Ik, 8) & "") > 0 And UCase(Trim(.Item(Ik, 10) & "")) = "Y" Then DlgRows = DlgRows + 1
                    Next
                    If Not DlgRows > 0 Then
                        MsgBox("No Records Selected")
                        Exit Sub
                    End If
                    If MsgBox("Selected Rows Count = " & DlgRows & " Are You Member Card Print", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "S.Solsatro") = MsgBoxResult.Yes Then
                        PrnLine = .Rows.Fixed
                        If SKPrintDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                        SKPrint1.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
                        SKPrint1.PrinterSettings.Copies = 1
                        SKPrint1.DefaultPageSettings.Landscape = False
                        Dim Prtrptype As String = ""
                        With Msf
                            For PrnLine = .Rows.Fixed To .Rows.Count - 1
                                If Val(.Item(PrnLine, 8) & "") > 0 And UCase(Trim(.Item(PrnLine, 10) & "")) = "Y" Then
                                    If ChkTamil.Checked Then
                                        ' An initial is placed before the name with a dot, so "K"
                                        ' and "Ravi" become "K.Ravi"; a blank initial leaves only
                                        ' the name. MemberJDate is also selected for this path.
                                        QryStrE = "select s.SalutationT Salutation,MemberJDate,(case when isnull(s.initialT,'')<>'' then isnull(s.initialT,'')+'.' else '' end) + isnull(s.cusnameT,'') cusname,S.DoorNoT DoorNo,s.add1T add1,s.add2T add2,s.add3T add3,s.SofT sof,s.areaT area,s.cityT city,s1.Cell,s1.phone phone,s.pincodeT pincode,s1.employeeno,s1.CusOrder  from customerT s inner join Customer S1 on S1.CusCode=S.CusCode where isnull(s.de,'')<>'Y' and isnull(s1.de,'')<>'Y'  and s1.CusCode=" & Val(.Item(PrnLine, 8) & "")
                                    Else
                                        QryStrE = "select s.Salutation,MemberJDate,(case when isnull(s.initial,'')<>'' then isnull(s.initial,'')+'.' else '' end) + isnull(s.cusname,'') CusName,s.DoorNo,s.add1,s.add2,s.add3,s.Sof,s.area,s.city,s.Cell,s.phone,s.pincode,s.employeeno,s.CusOrder from customer s where isnull(s.de,'')<>'Y' and CusCode=" & Val(.Item(PrnLine, 8) & "")
                                    End If
                                    ' PhotoPrint is reset for each row before printing.
                                    PhotoPrint = False
                                    ' The reader is kept in the RsPrint field rather than a local,
                                    ' so it stays reachable after this row's Print call.
                                    RsPrint = SKDATA(QryStrE, MainCon)
                                    If RsPrint.Read() Then
                                        Dim Prtfld As String = ""
                                        Prtfld = Trim(RsPrint("EmployeeNo") & "")
                                        Prtfld = Prtfld & vbCrLf & IIf(Trim(RsPrint("Salutation") & "") = "", "", Trim(RsPrint("Salutation") & "") & ".") & Trim(RsPrint("cusname") & "")
                                        PrtText = Trim(RsPrint("area") & "")
                                        If Not Trim(PrtText) = "" Then Prtfld = Prtfld & vbCrLf & Trim(PrtText)
                                        PrtText = Trim(RsPrint("city") & "")
                                        If Not Trim(PrtText) = "" Then
                                            If Not Trim(RsPrint("PinCode") & "") = "" Then
                                                PrtText = PrtText & "-" & Trim(RsPrint("PinCode") & "")
                                            End If
                                            Prtfld = Prtfld & vbCrLf & Trim(PrtText)
                                        End If
                                        Dim PrintM As String = MsgBox(Prtfld & vbCrLf & vbCrLf & vbCrLf & "Do You Want Print", MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, "S.Solsatro")
                                        If PrintM = "6" Then 'YES
                                            SKPrint1.Print()
                                        ElseIf PrintM = "7" Then 'No
                                        Else
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            Next
                        End With
                    End If
                Else
                    ' QryStrE is still empty here, so the grid prints with no header text. The two
                    ' tabs in the footer push the page count toward the right.
                    .PrintGrid("MEMBERLIST", C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, QryStrE, vbTab & vbTab & "Page {0} of {1}")
                End If
            ElseIf e.KeyCode = Keys.Space Then
                ' Space toggles the flag only on a data row with a positive code in column 8. The
                ' row is recoloured across every column.
                If Val(.Item(.Row, 8) & "") > 0 And .Row >= .Rows.Fixed Then
                    If UCase(Trim(.Item(.Row, 10) & "")) = "Y" Then
                        .Item(.Row, 10) = ""
                        For Ik As Integer = 0 To .Cols.Count - 1
                            .SetCellStyle(.Row, Ik, InvW)
                        Next
                    Else
                        .Item(.Row, 10) = "Y"
                        For Ik As Integer = 0 To .Cols.Count - 1
                            .SetCellStyle(.Row, Ik, InvG)
                        Next
                    End If
                End If
            ElseIf e.KeyCode = Keys.A AndAlso e.Modifiers = Keys.Control Then
                ' Ctrl+A flags every row with a positive code and turns it gray. Rows without a
                ' code keep their flag and colour.
                For Jk As Integer = .Rows.Fixed To .Rows.Count - 1
                    If Val(.Item(Jk, 8) & "") > 0 Then
                        .Item(Jk, 10) = "Y"
                        For Ik As Integer = 0 To .Cols.Count - 1
                            .SetCellStyle(Jk, Ik, InvG)
                        Next
                    End If
                Next
            ElseIf e.KeyCode = Keys.R AndAlso e.Modifiers = Keys.Control Then
                ' Ctrl+R clears the flag on the same rows that Ctrl+A would flag.
                For Jk As Integer = .Rows.Fixed To .Rows.Count - 1
                    If Val(.Item(Jk, 8) & "") > 0 Then
                        .Item(Jk, 10) = ""
                        For Ik As Integer = 0 To .Cols.Count - 1
                            .SetCellStyle(Jk, Ik, InvW)
                        Next
                    End If
                Next
            ElseIf e.KeyCode = Keys.L Then
                ' L copies latitude and longitude from the customer whose number is typed in onto
                ' the customer in column 1 of the current row.
                If MsgBox("Confirm UpDate Location", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "S.Solsatro") = MsgBoxResult.Yes Then
                    Dim InpText As String = InputBox("Enter the Copy Location Subcription Number")
                    Dim Latitude As String = "", Longitude As String = ""
                    If Trim(InpText) = "" Then Exit Sub
                    ' The source must not be deleted and must have both coordinates filled. Single
                    ' quotes in the typed number are doubled so it stays one SQL string literal.
                    Dim Rs As SqlDataReader = SKDATA("Select * from Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'')='" & Replace(Trim(InpText), "'", "''") & "' and isnull(Latitude,'')<>'' and isnull(Longitude,'')<>'' ", MainCon)
                    If Rs.Read Then
                        Latitude = Trim(Rs("Latitude") & "")
                        Longitude = Trim(Rs("Longitude") & "")
                        ' The update matches on EmployeeNo taken from column 1 of the current grid
                        ' row. The reader opened above is not consulted again once both values are
                        ' copied.
                        If Not SKCREATE("Update Customer Set Latitude='" & Replace(Trim(Latitude), "'", "''") & "',Longitude='" & Replace(Trim(Longitude), "'", "''") & "' where EmployeeNo='" & Replace(Trim(.Item(.Row, 1) & ""), "'", "''") & "'", MainCon) Then
                            MsgBox("Error. Kindly ReTry")
                        Else
                            ' Column 15 is set to "Y" only after the update reports success.
                            .Item(.Row, 15) = "Y"
                            MsgBox("Success")
                        End If
                    Else
                        MsgBox("Invalid Subcription No")
                    End If
                End If
            ElseIf e.KeyCode = Keys.F4 Then
                ' F4 saves the grid, fixed header cells included, to the chosen .xls file, then
                ' opens that file in Excel through late binding.
                Dim xlSave As New System.Windows.Forms.SaveFileDialog
                Dim FilePath As String = ""
                xlSave.Filter = "(*.xls)|*.xls"
                If xlSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    FilePath = xlSave.FileName
                End If
                xlSave.Dispose()
                ' Cancelling the dialog leaves FilePath empty, which ends here before anything is
                ' written.
                If Trim(FilePath) = "" Then
                    MsgBox("InValid File")
                    Exit Sub
                End If
                Msf.SaveExcel(FilePath, "MEMBERLIST", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
                ' The file is already saved before this check, so it remains on disk even when
                ' Excel cannot be started.
                Dim ExcelApp As Object = CreateExcelApp()
                If ExcelApp Is Nothing Then
                    MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                ExcelApp.Workbooks.Open(FilePath)
                ExcelApp.Visible = True
            ElseIf e.KeyCode = Keys.F Then
                ' F compares the typed text with the current column, ignoring case and outer
                ' spaces. Empty input matches the first blank cell.
                Dim FindS As String = Trim(InputBox("Find", "S.Solsatro"))
                ' The search starts at the current row itself and runs down only, so rows above
                ' the cursor are never checked.
                For Ik As Integer = .Row To .Rows.Count - 1
                    If UCase(Trim(.Item(Ik, .Col) & "")) = UCase(Trim(FindS)) Then
                        .Row = Ik
                        .Col = .Col
                        .Focus()
                        Exit Sub
                    End If
                Next
                MsgBox("No Record Found")
            ElseIf e.KeyCode = Keys.F3 Then
                ' F3 needs the first area item unchecked and exactly one item checked. Otherwise
                ' it does nothing.
                If LstArea.Items(0).Checked Then Exit Sub
                If Not LstArea.CheckedItems.Count = 1 Then Exit Sub
                Dim CoverNo As Boolean = False, Titles As String = ""
                ' Cover order writes MemberNo and member order writes CusOrder. With neither radio
                ' button set, nothing happens.
                If RadioCover.Checked Then
                    CoverNo = True
                    Titles = "Cover No Ascending Order"
                ElseIf RadioMember.Checked Then
                    CoverNo = False
                    Titles = "Member No Ascending Order"
                Else
                    Exit Sub
                End If
                MsgReturn = ""
                MsgMessage = "Enter Password for " & Titles & " UpDate"
                MsgTitle = "S.Solsatro"
                ' FrmMsgBox is driven through shared globals: MsgMessage and MsgTitle go in,
                ' MsgShow "3" selects password entry, and MsgReturn comes back.
                FrmMsgBox.TxtInput.PasswordChar = "*"
                FrmMsgBox.TxtInput.Text = ""
                MsgShow = "3" '/Password
                FrmMsgBox.ShowDialog()
                ' The mask is removed once the dialog closes, so later uses of the same input box
                ' show plain text.
                FrmMsgBox.TxtInput.PasswordChar = ""
                ' The entry is trimmed and upper-cased before comparison, so letter case in the
                ' password does not matter.
                If (UCase(Trim(MsgReturn))) <> "ML*" Then
                    MsgBox("Invalid Password")
                    Exit Sub
                End If
                If (MsgBox("Confirm UpDate " & Titles, MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "S.Solsatro") = MsgBoxResult.No) Then Exit Sub
                'Transaction Code Begin
                On Error GoTo TRBegin
                ' From here on, any runtime error jumps to TRBegin, which decides between rollback
                ' and commit.
                Dim RsM As SqlDataReader = SKDATA("Select * from code", MainCon)
                If Not RsM.IsClosed Then RsM.Close()
                Dim Conm As New SqlClient.SqlConnection(MainStr)
                Conm.Open()
                ' The command is created on the new connection and reused for every statement in
                ' the transaction. The 1=2 filter returns no rows.
                Dim cmdM As New SqlClient.SqlCommand("Select * from sysobjects where 1=2", Conm)
                RsM = cmdM.ExecuteReader()
                If Not RsM.IsClosed Then RsM.Close()
                ' The transaction must be attached to the command before any ExecuteNonQuery, or
                ' the updates would not belong to it.
                Dim trn As SqlClient.SqlTransaction = Conm.BeginTransaction()
                cmdM.Transaction = trn
                ' This assignment changes no value but writes to Code inside the transaction, so
                ' those rows stay locked until commit or rollback.
                cmdM.CommandText = "Update Code set cuscode=cuscode"
                cmdM.ExecuteNonQuery()
                Dim OrderNo As Integer = 0
                ' Numbers are handed out in grid order, counting only rows whose column 0 is
                ' positive. Values 5, 0 and 9 in that column give orders 1, skip, 2.
                For Ik As Integer = 1 To .Rows.Count - 1
                    If Val(.Item(Ik, 0) & "") > 0 Then
                        OrderNo = OrderNo + 1
                        If CoverNo Then
                            cmdM.CommandText = "UpDate Customer Set MemberNo=" & OrderNo & " where EmployeeNo=@EmployeeNo"
                        Else
                            cmdM.CommandText = "UpDate Customer Set CusOrder=" & OrderNo & " where EmployeeNo=@EmployeeNo"
                        End If
                        ' Parameters are cleared so each pass binds only the EmployeeNo from
                        ' column 1 of the current row.
                        cmdM.Parameters.Clear()
                        cmdM.Parameters.AddWithValue("@EmployeeNo", Trim(.Item(Ik, 1) & ""))
                        cmdM.ExecuteNonQuery()
                    End If
                Next
TRBegin:
                ' An empty Err.Description means no error occurred, so all updates are committed
                ' together. Otherwise they are all rolled back.
                If Trim(Err.Description) <> "" Then
                    MsgBox(Err.Description)
                    ' trn is Nothing when the error happened before BeginTransaction, and in that
                    ' case there is nothing to roll back.
                    If trn IsNot Nothing Then trn.Rollback() 'Rollback All
                Else
                    trn.Commit() 'Commit
                    MsgBox("Cover Order UpDate Success", vbInformation + vbMsgBoxSetForeground, "S.Solsatro")
                End If
                ' The connection is disposed on both the commit and the rollback paths.
                If Conm IsNot Nothing Then Conm.Dispose()
                'Transaction Code End
            End If

        End With
    End Sub

End Class
