' Looks up a member in the Customer table and shows their name, family ID, address lines, phone
' and mobile in LstName, with a photo in PhotoPicture. The member number comes either from TxtNo
' or from the selected row of the Msf grid. Both lookups also set the form fields CustomerName,
' MobileNo, CustEmailID and SMSSendYN, which other code in the form can read. The grid handler
' prints on Ctrl+P and, on F4, exports to an .xls file that is then opened in Excel. Pressing
' Enter moves focus from TxtPendingFrom to TxtPending to TxtNo, and Enter in TxtNo and the View
' button both end by calling FillDatas.
Imports System.Data.SqlClient
Partial Public Class FrmSubscriptionStatusReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the Enter key does anything. If a member matches, their details are shown and FillDatas
    ''' is called. If none matches, a message appears and the handler returns before FillDatas,
    ''' leaving the list empty.
    ''' </summary>
    Private Sub TxtNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtNo.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        Dim RdPhoto As SqlDataReader
        Dim PictPath As String
        Dim Str As String
        Dim CusCode As Double
        Dim LvItems As ListView
        Str = ""
        PictPath = ""
        CusCode = 0
        ' ListView.Clear removes columns as well as items, so each lookup rebuilds the single
        ' 500-wide column whose header is the member's name.
        LvItems = Me.LstName
        With LvItems
            .Clear()
            .Items.Clear()
        End With
        ' Single quotes in the typed number are doubled so they stay inside the SQL literal.
        ' isnull makes a null EmployeeNo compare as blank, and rows whose de is 'Y' are excluded.
        ' Only the first matching row is read.
        RdPhoto = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(Me.TxtNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
        If RdPhoto.Read Then
            ' Val returns 0 when CusCode is not numeric.
            CusCode = Val(RdPhoto("CusCode") & "")
            ' Appending "" turns a DBNull into an empty string, so every IIf test here catches
            ' both null and empty columns.
            LvItems.Columns.Add(IIf(RdPhoto("cusname") & "" = "", "", RdPhoto("cusname")), 500, HorizontalAlignment.Left)
            Me.CustomerName = IIf(RdPhoto("cusname") & "" = "", "", RdPhoto("cusname"))
            Str = ""
            Str = IIf(RdPhoto("MemberEmployeeNo") & "" = "", "", RdPhoto("MemberEmployeeNo"))
            ' Each field is added only if it is non-blank after trimming, so the list has no empty
            ' rows. The order here sets the display order.
            If Trim(Str) <> "" Then LvItems.Items.Add("Family_ID : " & Trim(Str))
            Str = ""
            Str = IIf(RdPhoto("sof") & "" = "", "", RdPhoto("sof"))
            If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
            Str = ""
            Str = IIf(RdPhoto("cof") & "" = "", "", RdPhoto("cof"))
            If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
            Str = ""
            Str = IIf(RdPhoto("doorno") & "" = "", "", RdPhoto("doorno"))
            If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
            Str = ""
            Str = IIf(RdPhoto("add1") & "" = "", "", RdPhoto("add1"))
            If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
            Str = ""
            Str = IIf(RdPhoto("add2") & "" = "", "", RdPhoto("add2"))
            If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
            Str = ""
            Str = IIf(RdPhoto("add3") & "" = "", "", RdPhoto("add3"))
            If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
            Str = ""
            Str = IIf(RdPhoto("area") & "" = "", "", RdPhoto("area"))
            If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
            Str = ""
            ' City and pincode are joined by three spaces. If both are empty, the string is just
            ' the spaces, which trims to blank and is skipped. If only the pincode is present,
            ' trimming leaves the pincode alone.
            Str = IIf(RdPhoto("city") & "" = "", "", RdPhoto("city")) & "   " & IIf(RdPhoto("pincode") & "" = "", "", RdPhoto("pincode"))
            If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
            Str = ""
            Str = IIf(RdPhoto("phone") & "" = "", "", RdPhoto("phone"))
            If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
            ' Reset to True on every lookup. Only a trimmed "n" or "N" in the sms column turns it
            ' off, so a null or any other value keeps SMS enabled.
            SMSSendYN = True
            Str = ""
            Str = IIf(RdPhoto("sms") & "" = "", "", RdPhoto("sms"))
            If UCase(Trim(Str)) = "N" Then SMSSendYN = False
            Str = ""
            Str = IIf(RdPhoto("cell") & "" = "", "", RdPhoto("cell"))
            Me.MobileNo = ""
            ' The colon keeps both statements under the If, so MobileNo is set only when the cell
            ' column is non-blank. The reset just above stops an earlier member's number from
            ' carrying over.
            If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str)) : Me.MobileNo = Trim(Str)
            Me.CustEmailID = ""
            Str = ""
            Str = IIf(RdPhoto("Email") & "" = "", "", RdPhoto("Email"))
            ' The email is stored on the form but never added to the list.
            If Trim(Str) <> "" Then Me.CustEmailID = Trim(Str)
            PictPath = ""
            ' The DBNull check runs first because assigning a DBNull to a String would throw.
            If (RdPhoto("pictpath") Is System.DBNull.Value) = False Then
                PictPath = RdPhoto("pictpath")
                ' Dir tests that the file exists under PICTPATH. If the path is blank or the file
                ' is missing, the default sksun.jpg from SKCurDir is shown instead.
                If Trim(PictPath) <> "" AndAlso Dir(conset.PICTPATH + "\" + PictPath) <> "" Then
                    Me.PhotoPicture.Load(conset.PICTPATH + "/" + PictPath)
                Else
                    Me.PhotoPicture.Load(conset.SKCurDir + "/sksun.jpg")
                End If
            Else
                Me.PhotoPicture.Load(conset.SKCurDir + "/sksun.jpg")
            End If
        Else
            MsgBox("Invalid Member No")
            Exit Sub
        End If
        LvItems = Nothing

        FillDatas()
    End Sub
    Private Sub TxtNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        ' Modifiers must equal exactly Control, so Ctrl+Shift+P does not print. The header carries
        ' the DtpTranDate value as dd/MMM/yyyy, and the grid fills the page number placeholders in
        ' the tab-aligned footer.
        If e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then
            Dim TmpText As String
            TmpText = ""
            TmpText = "SUBSCRIPTION PENDING REPORT AS ON "
            TmpText += Format(DtpTranDate.Value, "dd/MMM/yyyy")
            Msf.PrintGrid("SubscriptionPending", CType(29, C1.Win.C1FlexGrid.PrintGridFlags), TmpText, _
                          vbTab & vbTab & "Page {0} of {1}")

        ElseIf e.KeyCode = Keys.F4 Then

            ' F4 export. Cancelling the dialog leaves the name blank, which triggers the "InValid
            ' File" message and an exit.
            Dim FSAVE As New Windows.Forms.SaveFileDialog()
            Dim FSAVENAME As String = "", oExcel As Object

            FSAVE.Filter = "(*.xls)|*.xls"
            If FSAVE.ShowDialog() = Windows.Forms.DialogResult.OK Then
                FSAVENAME = FSAVE.FileName
            End If
            ' The dialog is disposed before the name is checked, so it is released on both the
            ' cancel path and the OK path.
            FSAVE.Dispose()
            If Trim(FSAVENAME) = "" Then MsgBox("InValid File") : Exit Sub


            ' The grid is written to disk before Excel is checked, so the .xls file exists even
            ' when Excel cannot be started.
            Msf.SaveExcel(FSAVENAME, "SubscriptionPending", CType(1, C1.Win.C1FlexGrid.FileFlags))


            ' oExcel is an Object, so the Workbooks and Visible calls below are late-bound. A
            ' Nothing result is treated as Excel being unavailable.
            oExcel = CreateExcelApp()

            If oExcel Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If


            oExcel.Workbooks.Open(FSAVENAME)
            oExcel.Visible = True

        End If
    End Sub

    ''' <summary>
    ''' Shows the details of the member in the newly selected grid row, read from its MemberNo
    ''' column. Rows numbered below 1 are ignored. Unlike the TxtNo handler, it does not call
    ''' FillDatas, and when no customer matches it shows no message and just leaves the list
    ''' cleared.
    ''' </summary>
    Private Sub Msf_RowColChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Msf.RowColChange
        Dim Rs As SqlDataReader
        Dim Str As String
        Dim Pic As String
        With Me.Msf
            If .Row < 1 Then Exit Sub
            ' While VisibleYN is False, row changes do not touch the detail panel.
            If VisibleYN = False Then Exit Sub
            Dim LvItems As ListView
            LvItems = Me.LstName
            With LvItems
                .Clear()
                .Items.Clear()
            End With
            ' Uses the same quote doubling and de filter as the TxtNo lookup, so both paths find
            ' the same customer for the same number.
            Rs = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(.Item(.Row, "MemberNo") & ""), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
            If Rs.Read Then
                LvItems.Columns.Add(IIf(Rs("cusname") & "" = "", "", Rs("cusname")), 500, HorizontalAlignment.Left)
                Me.CustomerName = IIf(Rs("cusname") & "" = "", "", Rs("cusname"))
                Str = ""
                Str = IIf(Rs("MemberEmployeeNo") & "" = "", "", Rs("MemberEmployeeNo"))
                If Trim(Str) <> "" Then LvItems.Items.Add("Family_ID : " & Trim(Str))
                Str = ""
                Str = IIf(Rs("sof") & "" = "", "", Rs("sof"))
                If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
                Str = ""
                Str = IIf(Rs("cof") & "" = "", "", Rs("cof"))
                If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
                Str = ""
                Str = IIf(Rs("doorno") & "" = "", "", Rs("doorno"))
                If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
                Str = ""
                Str = IIf(Rs("add1") & "" = "", "", Rs("add1"))
                If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
                Str = ""
                Str = IIf(Rs("add2") & "" = "", "", Rs("add2"))
                If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
                Str = ""
                Str = IIf(Rs("add3") & "" = "", "", Rs("add3"))
                If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
                Str = ""
                Str = IIf(Rs("area") & "" = "", "", Rs("area"))
                If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
                Str = ""
                Str = IIf(Rs("city") & "" = "", "", Rs("city")) & "   " & IIf(Rs("pincode") & "" = "", "", Rs("pincode"))
                If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
                Str = ""
                Str = IIf(Rs("phone") & "" = "", "", Rs("phone"))
                If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str))
                SMSSendYN = True
                Str = ""
                Str = IIf(Rs("sms") & "" = "", "", Rs("sms"))
                ' SMSSendYN, MobileNo and CustEmailID are reset here just as in the TxtNo lookup,
                ' so they always describe the member shown last.
                If UCase(Trim(Str)) = "N" Then SMSSendYN = False
                Str = ""
                Str = IIf(Rs("cell") & "" = "", "", Rs("cell"))
                Me.MobileNo = ""
                If Trim(Str) <> "" Then LvItems.Items.Add(Trim(Str)) : Me.MobileNo = Trim(Str)
                Me.CustEmailID = ""
                Str = ""
                Str = IIf(Rs("Email") & "" = "", "", Rs("Email"))
                If Trim(Str) <> "" Then Me.CustEmailID = Trim(Str)
                Pic = ""
                If (Rs("pictpath") Is System.DBNull.Value) = False Then
                    Pic = Rs("pictpath")
                    If Trim(Pic) <> "" AndAlso Dir(conset.PICTPATH + "\" + Pic) <> "" Then
                        Me.PhotoPicture.Load(conset.PICTPATH + "/" + Pic)
                    Else
                        Me.PhotoPicture.Load(conset.SKCurDir + "/sksun.jpg")
                    End If
                Else
                    Me.PhotoPicture.Load(conset.SKCurDir + "/sksun.jpg")
                End If
            End If
            LvItems = Nothing
        End With
    End Sub
    Private Sub TxtPending_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPending.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter moves on to TxtNo, finishing the keyboard chain from TxtPendingFrom to TxtPending to
    ''' TxtNo.
    ''' </summary>
    Private Sub TxtPending_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPending.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtNo.Focus()
        End If
    End Sub

    Private Sub TxtPending_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPending.Leave
        BackColorSk(sender, 2)
    End Sub

    Private Sub TxtPending_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPending.TextChanged

    End Sub

    Private Sub TxtPendingFrom_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPendingFrom.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter moves focus to TxtPending, the next field in the chain.
    ''' </summary>
    Private Sub TxtPendingFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPendingFrom.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtPending.Focus()
        End If
    End Sub

    Private Sub TxtPendingFrom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPendingFrom.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' Calls FillDatas directly, without the member lookup that Enter in TxtNo performs first.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        FillDatas()
    End Sub

    Private Sub DtpTranDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpTranDate.ValueChanged

    End Sub
End Class
