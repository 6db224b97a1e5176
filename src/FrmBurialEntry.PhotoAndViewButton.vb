' Handles the photo and search parts of a burial entry form. A webcam snapshot, a chosen image
' file or a default image is shown in PhotoPicture, and the first two are stored as Node_Id.jpg in
' SKCurDir. The family-name box upper-cases what is typed, changes colour on focus and moves to
' the certificate box on Enter. The view button filters burialregister rows by the view controls
' and binds them to MsfView, and page printing is passed to PrintPageUnit.
Imports Microsoft.Win32
Imports ADODB
Partial Public Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

#Region " Code to snap an image"
    Private Sub cmdSnap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnap.Click
        Dim myCapture As New SKWEBCAMARA.SKWEBCAM 'Reference
        ' A zero hCap means no capture window is open, so there is nothing to snap.
        If hCap = 0 Then Exit Sub
        ''take picture
        SendMessage(hCap, WM_CAP_SET_PREVIEW, 0, 0)
        myCapture.SKWeb(hCap, WM_CAP_FILE_SAVEDIBA, 0, SKCurDir + "\" + Node_Id + ".jpg")
        SendMessage(hCap, WM_CAP_SET_PREVIEW, -1, 0)
        PhotoPicture.Load(SKCurDir + "/" + Node_Id + ".jpg")
        ' After the snapshot, the camera is closed through its own button handler and focus moves
        ' on to the next field.
        cmdCloseCamara_Click(cmdCloseCamara, e)
        CboBuriedBy.Focus()
    End Sub
#End Region

#Region " Code for loading default image"
    Private Sub cmdphotoclear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdphotoclear.Click
        PhotoPicture.Load(SKCurDir + "/sksun.jpg")
    End Sub
#End Region
#Region "File Loading"
    Private Sub cmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFile.Click

        If SKOpenFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' Dir returns an empty string for a path that does not exist, so a blank or missing file
        ' falls back to the default image.
        If Trim(SKOpenFileDialog.FileName) = "" Or Dir(SKOpenFileDialog.FileName) = "" Then
            PhotoPicture.Load(SKCurDir + "/sksun.jpg")
        Else
            ' The box is switched to the default image before Node_Id.jpg is overwritten, so it is
            ' not showing the file being replaced at copy time.
            PhotoPicture.Load(SKCurDir + "/sksun.jpg")
            FileCopy(SKOpenFileDialog.FileName, SKCurDir + "\" + Node_Id + ".jpg")
            PhotoPicture.Load(SKCurDir + "/" + Node_Id + ".jpg")
        End If
        ' PhotoPicture is always left visible and PhotoPicture1 hidden, whichever branch ran.
        PhotoPicture.Visible = True
        PhotoPicture1.Visible = False
        PhotoPicture.Refresh()
        PhotoPicture1.Refresh()
        CboBuriedBy.Focus()
    End Sub
#End Region
#Region " SURNAME TEXTCHANGE "
    Private Sub TxtSurName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSurName.TextChanged

    End Sub
#End Region
    Private Sub TxtFamilyName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFamilyName.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtFamilyName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFamilyName.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtCertificateNo.Focus()
        End If
    End Sub
    Private Sub TxtFamilyName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtFamilyName.KeyPress
        ' Each typed character is replaced by its upper-case form, so the family name is stored in
        ' capitals.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtFamilyName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFamilyName.Leave

        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtFamilyName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFamilyName.TextChanged

    End Sub

    Private Sub TxtRemarks_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged

    End Sub


    Private Sub TxtSubNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSubNo.TextChanged

    End Sub
    Private Sub SKPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)

    End Sub
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim n As Integer
        MsfSpecial.Visible = False
        Dim conn As New SqlClient.SqlConnection
        conn.ConnectionString = MainStr
        conn.Open()
        Dim COMMAND As SqlClient.SqlDataAdapter
        Dim ds As DataSet
        Dim SSQL As String = ""

        SSQL = "select convert(varchar,ReceiptDate,103) RecDate,ReceiptNo,SubNo,(Select top 1 CusName from Customer where Cuscode=D.Cuscode) Name,Sof FamilyMember,CellNo,"
        SSQL = SSQL & " convert(varchar,DiedDate,103) DiedOn,CauseofDeath,TombNo,convert(varchar,DateofBirth,103) DOB,Age,convert(varchar,BuriedDate,103) BuriedOn,CemeteryName,BuriedBy,ReceiptAmount RecAmount,convert(varchar,TombReceiptDate,103) TombConRecDate,TombReceiptNo TombConRecNo,TombReceiptAmount TombConRecAmount,DeathCertificateNo,VettiyanName,VettiyanLicense,Convert(varchar,RDate,103) EntryDate,Snos,FamilyName,"
        SSQL = SSQL & " Remarks,Billno,RefNo,RecIssNo,YearControl,Branch,RDate,CusCode,DiedDate,DateofBirth,BuriedDate,Node_Id,CashCounterCode,(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=D.Branch) BranchName,Branch,(Select top 1 pictpath from Customer where Cuscode=D.Cuscode) pictpath,ReceiptDate,TombReceiptDate "
        SSQL = SSQL & " from  burialregister D where isnull(de,'')<>'Y' "

        ' The customer code is the number after the backtick in CmbParty1; "Ram`15" gives 15. With
        ' no backtick, InStr returns 0 and the whole text is passed to Val.
        If Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) <> 0 Then SSQL = SSQL & " and cusCode =" & Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) & " "
        If Trim(CboCemeteryV.Text) <> "" Then SSQL = SSQL & " and isnull(CemeteryName,'')=@CemeteryName "
        If Trim(TxtTombNoV.Text) <> "" Then SSQL = SSQL & " and isnull(TombNo,'')=@TombNo "
        If Trim(CboBuriedByV.Text) <> "" Then SSQL = SSQL & " and isnull(BuriedBy,'')=@BuriedBy "
        If Trim(CboDeathV.Text) <> "" Then SSQL = SSQL & " and isnull(CauseOfDeath,'')=@CauseOfDeath "
        ' Bill numbers are filtered as a range from TxtSearchBillNo to TxtSearchBillNoTo; if the
        ' upper box is blank, Val gives 0 and "between 5 and 0" matches no row.
        If Val(TxtSearchBillNo.Text) > 0 Then SSQL = SSQL & " and isnull(Snos,0) between " & Val(TxtSearchBillNo.Text) & " and " & Val(TxtSearchBillNoTo.Text) & " "
        Dim FilterCol As String = ""
        ' The chosen column name is bracketed by QuoteIdentifier before it goes into the SQL text,
        ' both here and in the order by clause.
        If Trim(CboFilter.Text) <> "" Then FilterCol = New SqlClient.SqlCommandBuilder().QuoteIdentifier(Trim(CboFilter.Text))
        If Trim(CboFilter.Text) <> "" Then
            ' The date range always applies, on the chosen column or on DiedDate when none is
            ' chosen.
            SSQL = SSQL & " and " & FilterCol & " Between '" & Format(DtpView.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpViewTo.Value, "dd/MMM/yyyy") & "'"
        Else
            SSQL = SSQL & " and DiedDate Between '" & Format(DtpView.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpViewTo.Value, "dd/MMM/yyyy") & "'"
        End If
        SSQL = SSQL & " order by " & IIf(Trim(CboFilter.Text) = "", "DiedDate", FilterCol) & ",Name "

        COMMAND = New SqlClient.SqlDataAdapter(SSQL, conn)
        ' All four parameters are always added, but only those whose placeholders were appended
        ' above are used by the query.
        COMMAND.SelectCommand.Parameters.AddWithValue("@CemeteryName", Trim(CboCemeteryV.Text))
        COMMAND.SelectCommand.Parameters.AddWithValue("@TombNo", Trim(TxtTombNoV.Text))
        COMMAND.SelectCommand.Parameters.AddWithValue("@BuriedBy", Trim(CboBuriedByV.Text))
        COMMAND.SelectCommand.Parameters.AddWithValue("@CauseOfDeath", Trim(CboDeathV.Text))
        ds = New DataSet
        COMMAND.Fill(ds, "SKBurialEntView" & Node_Id)
        ' The connection is closed once Fill has copied the rows into the DataSet, and the grid
        ' binds to that copy.
        conn.Dispose()
        With MsfView
            .Cols.Fixed = 0
            .DataSource = Nothing
            .DataSource = ds.Tables("SKBurialEntView" & Node_Id)
            .Refresh()
            ' With no fixed column, grid column n matches select column n, so RecDate to Remarks
            ' (0 to 24) stay visible and Billno onward is hidden; adding a select column before
            ' Remarks shifts this split.
            For n = 25 To .Cols.Count - 1
                .Cols(n).Visible = False
            Next
            .AutoSizeCols()
        End With
    End Sub
End Class
