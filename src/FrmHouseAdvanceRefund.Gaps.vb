' Members that the pieces of FrmHouseAdvanceRefund use and that no piece declared.
Partial Public Class FrmHouseAdvanceRefund
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the advance refunds (Trans rows with AcName 'ADVANCE REFUND' that Save writes) made
    ''' between DtpFrDate and DtpToDate, with the same columns as the other room forms' views. With
    ''' FILTER VIEW checked, a rent above zero and each non-blank address field narrow the list.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim ViewCon As New SqlConnection
        ViewCon.ConnectionString = HouseStr
        Dim ViewAda As SqlDataAdapter
        Dim ViewDs As DataSet
        Dim ViewSql As String = ""
        ViewSql = "Select T.M_Date,convert(varchar,T.M_Date,103) RecDate,T.BRefNo BillNo,T.Amount,Narr Remarks,"
        ViewSql = ViewSql & "(select top 1 PartyName from Party where CusCode=T.TCusCode) PartyName,"
        ViewSql = ViewSql & "(select top 1 Cell from Customer where CusCode=T.TCusCode) Cell, "
        ViewSql = ViewSql & "D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,isnull(ACYN,'') AC,YearControl,RecIssNo,T.RefNo,Branch "
        ViewSql = ViewSql & "from Trans T  inner join Addre D on D.RefNo=T.ShopRefNo "
        ViewSql = ViewSql & "WHERE isnull(T.de,'')<>'Y' and ISNULL(AcName,'')='ADVANCE REFUND' "
        ViewSql = ViewSql & " and T.M_Date between @FrDate and @ToDate "
        If ChkFilter.Checked = True Then
            If Val(TxtAmount.Text) > 0 Then ViewSql = ViewSql & " AND ISNULL(D.RENT,0)=@Rent "
            If Trim(TxtDoorNo.Text) <> "" Then ViewSql = ViewSql & " AND ISNULL(D.DOORNO,'')=@DoorNo "
            If Trim(TxtShopNo.Text) <> "" Then ViewSql = ViewSql & " AND ISNULL(D.SHOPNO,'')=@ShopNo "
            If Trim(CboStreet.Text) <> "" Then ViewSql = ViewSql & " AND ISNULL(D.STREET,'')=@Street "
            If Trim(CboArea.Text) <> "" Then ViewSql = ViewSql & " AND ISNULL(D.AREA,'')=@Area "
            If Trim(CboCity.Text) <> "" Then ViewSql = ViewSql & " AND ISNULL(D.CITY,'')=@City "
        End If
        ViewSql = ViewSql & " Order by M_Date,billno,D.DoorNo,D.Street,D.Area,D.City "
        ViewAda = New SqlDataAdapter(ViewSql, ViewCon)
        ' The pickers' dates without their time of day, so both end days are included.
        ViewAda.SelectCommand.Parameters.AddWithValue("@FrDate", DtpFrDate.Value.Date)
        ViewAda.SelectCommand.Parameters.AddWithValue("@ToDate", DtpToDate.Value.Date)
        ' A parameter the query text does not use is left unused, so all are added.
        ViewAda.SelectCommand.Parameters.AddWithValue("@Rent", Val(TxtAmount.Text))
        ViewAda.SelectCommand.Parameters.AddWithValue("@DoorNo", Trim(TxtDoorNo.Text))
        ViewAda.SelectCommand.Parameters.AddWithValue("@ShopNo", Trim(TxtShopNo.Text))
        ViewAda.SelectCommand.Parameters.AddWithValue("@Street", Trim(CboStreet.Text))
        ViewAda.SelectCommand.Parameters.AddWithValue("@Area", Trim(CboArea.Text))
        ViewAda.SelectCommand.Parameters.AddWithValue("@City", Trim(CboCity.Text))
        ViewDs = New DataSet
        ' The table name carries Node_Id; the binding below must use the same name.
        ViewAda.Fill(ViewDs, "HouserecV" & Node_Id)
        With Msf
            .DataSource = Nothing
            .DataSource = ViewDs.Tables("HouserecV" & Node_Id)
            ' The raw M_Date stays readable by column name for a duplicate print.
            .Cols(0).Visible = False
            .Refresh()
        End With
        ViewShowTF = True
    End Sub

    ''' <summary>
    ''' Prints the refund named in SupSalPrint.txt through SKPrint on the printer chosen in the
    ''' dialog, one copy.
    ''' </summary>
    Private Sub RecPrint()
        SKPrintDialog.ShowDialog()
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        SKPrint.PrinterSettings.Copies = 1
        SKPrint.Print()
    End Sub
End Class
