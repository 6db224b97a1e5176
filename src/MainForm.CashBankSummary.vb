' MainForm's screen and resolution state, the licence days field, the server date read and the
' day's cash and bank summary.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ViewName of the screen that MnuNext, MnuPrevious or the recent-screens list reopens.
    ''' </summary>
    Dim StrMenuName As String
    ''' <summary>
    ''' Screen resolution parsed from DispSet ("width*height") and restored on log out.
    ''' </summary>
    Dim strwidth, strheight As Integer
    ''' <summary>
    ''' Days from the server date to the licence end date, shown in lbllicense.
    ''' </summary>
    Dim LicenseValidDays As Long

    ''' <summary>
    ''' Reads the server's date (getdate()) into ServerDate, as VISIBLES does on every menu open. It
    ''' runs on a connection of its own, so a reader a screen holds open on MainCon stays open.
    ''' </summary>
    Sub ServerDateRead()
        Using Con As New SqlConnection(MainStr)
            Con.Open()
            ServerDate = CDate(New SqlCommand("Select getdate()", Con).ExecuteScalar).Date
        End Using
    End Sub

    ''' <summary>
    ''' Fills MsfBank with the cash and bank summary of the day StrDate (dd/MMM/yyyy): one row per
    ''' account, the cash account of ParamControl CASHCODE, the default bank account of BANKCODE
    ''' and each active bank of BankMaster, with its Collection balance before that day, the money
    ''' received and paid on that day and the balance at its end. On a cash or bank account,
    ''' RecIss 'I' is money received and 'R' money paid out, as the receipt and refund forms post
    ''' them.
    ''' </summary>
    Public Sub FillCashBankDetails(ByVal StrDate As String)
        Dim RDate As Date = StrDate
        Dim Accounts As New DataTable
        Dim Opening, Receipt, Payment As Double

        Using AcCon As New SqlConnection(MainStr)
            Dim AcAda As New SqlDataAdapter("Select 1 Sno,P.ParamLong Code,(Select top 1 CusName from Customer where CusCode=P.ParamLong) Name from ParamControl P where P.ParamCode='CASHCODE' and isnull(P.ParamLong,0)<>0" & _
                " union Select 2 Sno,P.ParamLong Code,(Select top 1 CusName from Customer where CusCode=P.ParamLong) Name from ParamControl P where P.ParamCode='BANKCODE' and isnull(P.ParamLong,0)<>0" & _
                " and P.ParamLong not in(Select BankAcCode from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0)" & _
                " union Select 3 Sno,BankAcCode Code,BankName Name from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 Order by Sno,Name", AcCon)
            AcAda.Fill(Accounts)
        End Using

        With MsfBank
            .Clear()
            .Rows.Count = 1
            .Cols.Count = 7
            .Item(0, 0) = Format(RDate, "dd/MMM/yyyy")
            .Item(0, 1) = "Code"
            .Item(0, 2) = "Cash / Bank"
            .Item(0, 3) = "Opening"
            .Item(0, 4) = "Receipt"
            .Item(0, 5) = "Payment"
            .Item(0, 6) = "Closing"
            .Cols(0).Width = 95
            .Cols(1).Width = 60
            .Cols(2).Width = 210
            .Cols(3).Width = 95
            .Cols(4).Width = 95
            .Cols(5).Width = 95
            .Cols(6).Width = 95

            Using TrnCon As New SqlConnection(TranStr)
                Dim Cmd As New SqlCommand("Select isnull(sum(case when RDate<@RDate then case when RecIss='I' then Amount else -Amount end else 0 end),0) Opening," & _
                    "isnull(sum(case when RDate=@RDate and RecIss='I' then Amount else 0 end),0) Receipt," & _
                    "isnull(sum(case when RDate=@RDate and isnull(RecIss,'')<>'I' then Amount else 0 end),0) Payment" & _
                    " from Collection where isnull(de,'')<>'Y' and CusCode=@CusCode and RDate<=@RDate", TrnCon)
                Cmd.Parameters.AddWithValue("@RDate", RDate)
                Cmd.Parameters.Add("@CusCode", SqlDbType.Decimal)
                TrnCon.Open()
                For Each Ac As DataRow In Accounts.Rows
                    Cmd.Parameters("@CusCode").Value = Ac("Code")
                    Opening = 0 : Receipt = 0 : Payment = 0
                    Using Rdr As SqlDataReader = Cmd.ExecuteReader
                        If Rdr.Read Then
                            Opening = Val(Rdr("Opening") & "")
                            Receipt = Val(Rdr("Receipt") & "")
                            Payment = Val(Rdr("Payment") & "")
                        End If
                    End Using
                    .Rows.Count = .Rows.Count + 1
                    .Row = .Rows.Count - 1
                    .Item(.Row, 0) = .Row
                    .Item(.Row, 1) = Val(Ac("Code") & "")
                    .Item(.Row, 2) = Trim(Ac("Name") & "")
                    .Item(.Row, 3) = Format(Opening, "0.00")
                    .Item(.Row, 4) = Format(Receipt, "0.00")
                    .Item(.Row, 5) = Format(Payment, "0.00")
                    ' Closing is opening plus the day's receipts less its payments, e.g. 1000 +
                    ' 250 - 100 = 1150.
                    .Item(.Row, 6) = Format(Opening + Receipt - Payment, "0.00")
                Next
            End Using
        End With
    End Sub
End Class
