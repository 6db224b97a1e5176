' Prints one advance receipt page, with the same receipt drawn twice, one copy below the other.
' SKPrint_PrintPage reads the receipt's keys from SupSalPrint.txt in the folder SKCurDir. It then
' works out the payment mode from Collection rows, loads the customer from the MAINDB Customer
' table and the amount and room from the Trans and Addre tables. The form-level variables ap and R
' serve as scratch for the file lines and the row counts. Each block is drawn at a row offset, and
' the second copy is always 28 rows (560 units) lower than the first. CboColl_Enter only hands
' focus changes to BackColorSk.
Imports System.Data.SqlClient
Imports System
Imports System.Drawing
Partial Public Class FrmHouseAdvanceReceipt
    Inherits System.Windows.Forms.Form

#Region "Generel "

    Private Sub SKPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        Dim ST As SqlDataReader = Nothing
        Dim RS As SqlDataReader
        Dim DupRws As Double
        Dim MyDate As DateTime
        Dim cmd As SqlCommand
        Dim MyTax, TaxOnly As Double
        ' Only slots 0, 6 and 7 of ComTypeName are used below: the narration, the padded mode and
        ' cheque text, and the padded amount.
        Dim DataAvl() As String = New String(5) {}
        Dim ComTypeName() As String = New String(10) {}
        Dim GSRef As Double = 0
        Dim Bill As String = ""
        Dim BillType As String = ""
        Dim YearControl As String = ""
        Dim iSNo As Double
        Dim PayMode As String
        MyDate = Nothing
        MyTax = 0
        Dim PaidPre As Double = 0
        Dim NewTaxPer As Double = 0
        Dim T1Tax As Double = 0
        TaxOnly = 0
        MyTax = 0
        PaidPre = 0
        NewTaxPer = 0
        T1Tax = 0
        Dim T1DisUpd As Boolean = False

        Dim rptXRow As Integer = 0

        ' The three formats give left (Near), right (Far) and centred alignment. LineLimit draws
        ' only lines that fit whole inside the rectangle, so long text is cut at the box edge
        ' rather than spilling.
        Dim StrFmt As New StringFormat
        StrFmt.Alignment = StringAlignment.Near
        StrFmt.FormatFlags = StringFormatFlags.LineLimit

        Dim StrFmt1 As New StringFormat
        StrFmt1.Alignment = StringAlignment.Far
        StrFmt1.FormatFlags = StringFormatFlags.LineLimit

        Dim StrFmt2 As New StringFormat
        StrFmt2.Alignment = StringAlignment.Center
        StrFmt2.FormatFlags = StringFormatFlags.LineLimit


        Dim Myrectangle As RectangleF
        Myrectangle = New RectangleF(80, 0, 150, 15)   'Item Name

        Dim printPen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim printFont8 As New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        Dim printFont8B As New Font("BebasNeue-Bold", 6, FontStyle.Bold)
        Dim printFont9 As New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        Dim printFont9B As New Font("BebasNeue-Bold", 8, FontStyle.Bold)
        Dim printFont10 As New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        Dim printFont10B As New Font("BebasNeue-Bold", 9, FontStyle.Bold)

        Dim printFont As New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        Dim printFont1 As New Font("BebasNeue-Bold", 10, FontStyle.Bold)
        Dim printFont1a As New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        Dim printFont2 As New Font("BebasNeue-Bold", 11, FontStyle.Bold)
        Dim FontM As New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        Dim FontMB As New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        Dim printFontM As New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        Dim PrintFontM1 As New Font("BebasNeue-Bold", 14, FontStyle.Bold)
        Dim printFontG As New Font("Times New Roman", 16, FontStyle.Bold)

        Dim printFontH As New Font("Lucida Console", 10, FontStyle.Bold)

        Dim myBrush As SolidBrush = New SolidBrush(Color.Black)

        Dim MTotal As Double
        Dim NewDis As Boolean
        Dim RxN As Integer

        DupRws = 0
        BillType = ""
        YearControl = ""
        ' Each input line carries its value after the first colon, and the line order is fixed: 1
        ' reference, 2 receipt number, 3 bill type, 4 year control, 5 date. Later lines are
        ' ignored. For example, "Ref:1234" yields "1234". If a line has no colon, InStr returns 0
        ' and Mid starts at 1, so the whole line is taken.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        Dim SNo As Integer = 0
        While Not EOF(1)
            SNo = SNo + 1
            ap = LineInput(1)
            If SNo = 1 Then
                GSRef = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf SNo = 2 Then
                iSNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf SNo = 3 Then
                BillType = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf SNo = 4 Then
                ' Single quotes are doubled because YearControl is placed inside quoted SQL
                ' literals in every query below.
                YearControl = Replace(Mid(ap, InStr(1, ap, ":") + 1), "'", "''")
            ElseIf SNo = 5 Then
                Dim DATE1 As Date
                DATE1 = Mid(ap, InStr(1, ap, ":") + 1)
                ' Formatting to dd/MMM/yyyy and parsing back drops any time part, so MyDate
                ' matches the day-only rdate and m_date comparisons.
                MyDate = CDate(DATE1.ToString("dd/MMM/yyyy"))
            End If
        End While
        FileClose(1)

        rptXRow = 0
        Dim SaleAmt As Double = 0
        Dim MyNarr As String = ""
        Dim MyCheque As String = ""

        ' The payment mode is chosen by trying Flag values in order: R gives CARD, Q gives CHEQUE,
        ' O gives ONLINE, and CH gives CHIT. Only the first matching row of each of the first
        ' three queries is read. CARD and ONLINE prefix the narration with the customer name, but
        ' CHEQUE does not.
        ST = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(GSRef) & " and RecIssNo=" & Val(iSNo) & " and yearcontrol='" & Trim(YearControl) & "' and isnull(de,'')<>'Y' and rdate='" & MyDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If (ST.Read()) Then
            PayMode = "CARD"
            MyCheque = Trim(ST!ChqNo & "")
            MyNarr = Trim(ST!AcName & "") & " " & Trim(ST!Remarks & "")
        Else
            ST.Close()
            ST = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(GSRef) & " and RecIssNo=" & Val(iSNo) & " and yearcontrol='" & Trim(YearControl) & "' and isnull(de,'')<>'Y' and rdate='" & MyDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If (ST.Read()) Then
                PayMode = "CHEQUE"
                MyCheque = Trim(ST!ChqNo & "")
                MyNarr = Trim(ST!Remarks & "")
            Else
                ST.Close()
                ST = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(GSRef) & " and RecIssNo=" & Val(iSNo) & " and yearcontrol='" & Trim(YearControl) & "' and isnull(de,'')<>'Y' and rdate='" & MyDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'", TranCon)
                If (ST.Read()) Then
                    PayMode = "ONLINE"
                    MyCheque = Trim(ST!ChqNo & "")
                    MyNarr = Trim(ST!AcName & "") & " " & Trim(ST!Remarks & "")
                Else
                    ST.Close()
                    ST = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(GSRef) & " and RecIssNo=" & Val(iSNo) & " and yearcontrol='" & Trim(YearControl) & "' and isnull(de,'')<>'Y' and rdate='" & MyDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='CH'", TranCon)
                    ' Every CH row is read: the saving numbers are joined with commas, for example
                    ' "12,15", and only the last row's Remarks survive.
                    R = 0
                    While ST.Read
                        PayMode = "CHIT"
                        If Trim(MyCheque) <> "" Then
                            MyCheque = MyCheque & ","
                        End If
                        MyCheque = MyCheque & Trim(ST!SavNo & "")
                        MyNarr = Trim(ST!Remarks & "")
                        R = R + 1
                    End While
                    ST.Close()
                    ' This query has no flag filter, so R counts all rows of the receipt and
                    ' MyNarr ends as the remarks of the last row read.
                    ST = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(GSRef) & " and RecIssNo=" & Val(iSNo) & " and yearcontrol='" & Trim(YearControl) & "' and isnull(de,'')<>'Y' and rdate='" & MyDate.ToString("dd/MMM/yyyy") & "'", TranCon)
                    R = 0
                    While ST.Read
                        MyNarr = Trim(ST!Remarks & "")
                        R = R + 1
                    End While
                    ST.Close()
                    ' For a chit receipt the saving numbers are put in front of the narration. The
                    ' jump skips the Close below because the reader was already closed above.
                    ' Without any chit rows, the mode falls through to CASH.
                    If PayMode = "CHIT" Then
                        MyNarr = MyCheque & " " & MyNarr
                        If R > 0 Then GoTo CHTCNT
                    End If
                    PayMode = "CASH"
                End If
            End If
        End If
        ST.Close()
CHTCNT:
        Dim YVal As Integer
        Dim xAxis As Integer
        ' Each block's top is rptXRow * 20 + YVal. For example, rptXRow 1 gives y 104 for the
        ' first copy and (1 + 28) * 20 + 84 = 664 for the second.
        YVal = 84
        xAxis = 40

        Dim printFontK As New Font("Times New Roman", 20, FontStyle.Bold)

        rptXRow = rptXRow + 1  'for page numbers
        Bill = PayMode
        ' The mode title is centred across a 720-unit box starting at x 45.
        Myrectangle = New RectangleF(xAxis + 5, (rptXRow * 20) + YVal, 720, 40)
        e.Graphics.DrawString(Bill, printFontG, Brushes.Black, Myrectangle, StrFmt2)

        Myrectangle = New RectangleF(xAxis + 5, ((rptXRow + 28) * 20) + YVal, 720, 40)
        e.Graphics.DrawString(Bill, printFontG, Brushes.Black, Myrectangle, StrFmt2)

        MTotal = 0

        rptXRow = rptXRow + 2  'for page numbers
        ' The receipt number is drawn left-aligned at x 95. On the same row the date is
        ' right-aligned in a 550-wide box, so its right edge sits at x 595.
        Bill = iSNo
        Myrectangle = New RectangleF(xAxis + 5 + 50, (rptXRow * 20) + YVal + 5, 200, 20)
        e.Graphics.DrawString(Bill, printFontG, Brushes.Black, Myrectangle, StrFmt)

        Myrectangle = New RectangleF(xAxis + 5 + 50, ((rptXRow + 28) * 20) + YVal + 5, 200, 20)
        e.Graphics.DrawString(Bill, printFontG, Brushes.Black, Myrectangle, StrFmt)

        Bill = Format(MyDate, "dd.MM.yyyy")
        Myrectangle = New RectangleF(xAxis + 5, (rptXRow * 20) + YVal + 5, 550, 20)
        e.Graphics.DrawString(Bill, printFontG, Brushes.Black, Myrectangle, StrFmt1)
        Myrectangle = New RectangleF(xAxis + 5, ((rptXRow + 28) * 20) + YVal + 5, 550, 20)
        e.Graphics.DrawString(Bill, printFontG, Brushes.Black, Myrectangle, StrFmt1)

        ' The customer comes through the MainCon connection, using the TcusCode of the first Trans
        ' row that matches the same reference, receipt number, year control and date.
        RS = SKDATA("Select * from customer where CusCode=(Select top 1 TcusCode from Trans S where refno=" & Val(GSRef) & " and RecIssNo=" & Val(iSNo) & " and yearcontrol='" & Trim(YearControl) & "' and isnull(de,'')<>'Y' and m_date='" & MyDate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        Dim CusName As String = ""
        Dim Tamizhname As String = ""
        Dim Masterid As String = ""
        If RS.Read Then
            ' A blank salutation is printed as "Mr/Ms". For example, an empty salutation with name
            ' "Ravi" gives "Mr/Ms : Ravi".
            Bill = IIf(Trim((RS!Salutation & "")) = "", "Mr/Ms", Trim((RS!Salutation & ""))) & " : " & RS!Cusname & ""
            CusName = Bill
            Bill = Trim(RS!Cell & "")
            ' The separator ", " is added only when both cell and phone are present, so a single
            ' number prints alone. Tamizhname ends up holding these contact numbers.
            If Trim(Bill) <> "" And Trim(RS!Phone & "") <> "" Then Bill = Bill & ", "
            Bill = Trim(Bill) & Trim(RS!Phone & "")
            Tamizhname = Trim(Bill)
            Masterid = Trim(RS!EmployeeNo & "")
        End If
        RS.Close()
        rptXRow = rptXRow + 2  'for page numbers
        Bill = "Received with thanks from "
        Myrectangle = New RectangleF(xAxis + 5 + 10, (rptXRow * 20) + YVal, 740, 40)
        e.Graphics.DrawString(Bill, printFontM, Brushes.Black, Myrectangle, StrFmt)

        Myrectangle = New RectangleF(xAxis + 5 + 10, ((rptXRow + 28) * 20) + YVal, 740, 40)
        e.Graphics.DrawString(Bill, printFontM, Brushes.Black, Myrectangle, StrFmt)


        Bill = CusName
        Myrectangle = New RectangleF(xAxis + 5 + 250, (rptXRow * 20) + YVal, 500, 40)
        e.Graphics.DrawString(Bill, PrintFontM1, Brushes.Black, Myrectangle, StrFmt)

        Myrectangle = New RectangleF(xAxis + 5 + 250, ((rptXRow + 28) * 20) + YVal, 500, 40)
        e.Graphics.DrawString(Bill, PrintFontM1, Brushes.Black, Myrectangle, StrFmt)

        Dim DisAmt As Double = 0
        R = 0

        Dim TBallance As Double = 0

        Dim CBallance As Double = 0
        DisAmt = 0

        ' Amount nets the receipt rows (RecIss R) against all others for the ADVANCE account,
        ' grouped per address. Discount nets the LS-flag Collection rows of the same receipt. Only
        ' the first group row is read.
        ST = SKDATA("Select D.HType,D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,due,sum(Case when RecIss='R' then amount else -amount end) Amount,'ADVANCE' BillTypes,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(GSRef) & " and RecIssNo=" & Val(iSNo) & " and yearcontrol='" & Trim(YearControl) & "' and isnull(de,'')<>'Y' and rdate='" & MyDate.ToString("dd/MMM/yyyy") & "' ) Discount  from " & MAINDB & ".Dbo.Trans S inner join " & MAINDB & ".Dbo.Addre D on D.RefNo=S.ShopRefNo  where ISNULL(AcName,'')='ADVANCE' and S.refno=" & Val(GSRef) & " and RecIssNo=" & Val(iSNo) & " and yearcontrol='" & Trim(YearControl) & "' and isnull(de,'')<>'Y' and m_date='" & MyDate.ToString("dd/MMM/yyyy") & "' group by D.HType,D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,due ", TranCon)

        If ST.Read Then

            ' The printed amount is the net advance plus the discount. For example, Amount 9000
            ' and Discount 1000 print 10000. A null Discount reads as 0 through Val on an empty
            ' string.
            Bill = Val(ST!Amount & "") + Val(ST!Discount & "")
            DisAmt = Val(ST!discount & "")


            SaleAmt = Val(Bill)

            Dim TxtWrd As String = ""

            ' NoToWord is given the absolute value, so a negative net prints its size in words,
            ' while the figure line further down keeps the minus sign.
            If Val(SaleAmt) < 0 Then
                TxtWrd = SKPer.NoToWord(Val(SaleAmt) * -1)
            Else
                TxtWrd = SKPer.NoToWord(Val(SaleAmt))
            End If
            Bill = TxtWrd
            Bill = ""

            rptXRow = rptXRow + 2  'for page numbers
            Bill = Bill & "Mobile No : " & Tamizhname & " a sum of " & TxtWrd
            Myrectangle = New RectangleF(xAxis + 5 + 10, (rptXRow * 20) + YVal, 740, 80)
            e.Graphics.DrawString(Bill, printFontM, Brushes.Black, Myrectangle, StrFmt)

            Myrectangle = New RectangleF(xAxis + 5 + 10, ((rptXRow + 28) * 20) + YVal, 740, 80)
            e.Graphics.DrawString(Bill, printFontM, Brushes.Black, Myrectangle, StrFmt)

            Bill = "towards "
            ' This advances three rows instead of two because the amount-in-words box above is 80
            ' units tall and may wrap onto a second line.
            rptXRow = rptXRow + 3  'for page numbers
            Myrectangle = New RectangleF(xAxis + 5 + 10, (rptXRow * 20) + YVal, 625, 80)
            e.Graphics.DrawString(Bill, printFontM, Brushes.Black, Myrectangle, StrFmt)

            Myrectangle = New RectangleF(xAxis + 5 + 10, ((rptXRow + 28) * 20) + YVal, 625, 80)
            e.Graphics.DrawString(Bill, printFontM, Brushes.Black, Myrectangle, StrFmt)

            ' With no DoorNo the line reads "ADVANCE to ." An HType of V, in any case, labels the
            ' number as a vehicle; any other value labels it as a room. For example, "ADVANCE to
            ' Room No : 12."
            Bill = Trim(ST!BillTypes & "") & " to " & IIf(Trim(ST!DoorNo & "") = "", "", IIf(UCase(Trim(ST!HType & "")) = "V", " Veh No : ", " Room No : ") & Trim(ST!DoorNo & "")) & "."

            Myrectangle = New RectangleF(xAxis + 5 + 90, (rptXRow * 20) + YVal, 700, 80)
            e.Graphics.DrawString(Bill, PrintFontM1, Brushes.Black, Myrectangle, StrFmt)

            Myrectangle = New RectangleF(xAxis + 5 + 90, ((rptXRow + 28) * 20) + YVal, 700, 80)
            e.Graphics.DrawString(Bill, PrintFontM1, Brushes.Black, Myrectangle, StrFmt)

            ' The format has no decimal places, so the amount is rounded to a whole number before
            ' the "/-" suffix.
            Bill = "Rs. " & Format(Val(SaleAmt), "##,##,##,##,###") & "/-"
            rptXRow = rptXRow + 2  'for page numbers
            Myrectangle = New RectangleF(xAxis + 5 + 10, (rptXRow * 20) + YVal, 675, 40)
            e.Graphics.DrawString(Bill, printFontK, Brushes.Black, Myrectangle, StrFmt1)
            Myrectangle = New RectangleF(xAxis + 5 + 10, ((rptXRow + 28) * 20) + YVal, 675, 40)
            e.Graphics.DrawString(Bill, printFontK, Brushes.Black, Myrectangle, StrFmt1)


            ComTypeName(0) = MyNarr
            ' LSet pads or cuts the mode and cheque text to exactly 30 characters, and RSet
            ' right-aligns the two-decimal amount in 13 characters.
            ComTypeName(6) = LSet(Trim(PayMode) & " " & Trim(MyCheque), 30)
            ComTypeName(7) = RSet(Format(Val(SaleAmt), "0.00"), 13)


            Bill = ComTypeName(6)

            ' The mode and cheque or chit numbers get their own line only when a number exists,
            ' and that pushes the narration one row down. Both lines are drawn 8 units above their
            ' row position.
            If Trim(MyCheque) <> "" Then

                Myrectangle = New RectangleF(xAxis + 5 + 10 + 0, (rptXRow * 20) + (YVal - 8), 500, 40)
                e.Graphics.DrawString(Bill, printFont1a, Brushes.Black, Myrectangle, StrFmt)
                Myrectangle = New RectangleF(xAxis + 5 + 10 + 0, ((rptXRow + 28) * 20) + (YVal - 8), 500, 40)
                e.Graphics.DrawString(Bill, printFont1a, Brushes.Black, Myrectangle, StrFmt)
                rptXRow = rptXRow + 1
            End If


            Bill = ComTypeName(0) & " " & ComTypeName(6) & " " & ComTypeName(7)
            Bill = Trim(ComTypeName(0))

            ' The narration box is 80 units tall, so long remarks can wrap to several lines before
            ' LineLimit cuts them.
            Myrectangle = New RectangleF(xAxis + 5 + 10 + 0, (rptXRow * 20) + (YVal - 8), 500, 80)
            e.Graphics.DrawString(Bill, printFont1a, Brushes.Black, Myrectangle, StrFmt)

            Myrectangle = New RectangleF(xAxis + 5 + 10 + 0, ((rptXRow + 28) * 20) + (YVal - 8), 500, 80)
            e.Graphics.DrawString(Bill, printFont1a, Brushes.Black, Myrectangle, StrFmt)


        Else
            ' When no advance row matches, a message is shown and the handler returns without
            ' drawing the amount block. It still releases the drawing objects, and HasMorePages
            ' keeps its default of False.
            MsgBox("Invalid Entry")
            ST.Close()
            FileClose(1)
            DisposeAll(printPen, printFont8, printFont8B, printFont9, printFont9B, printFont10, printFont10B, printFont, printFont1, printFont1a, printFont2, FontM, FontMB, printFontM, PrintFontM1, printFontG, printFontH, printFontK, myBrush, StrFmt, StrFmt1, StrFmt2)
            Exit Sub
        End If
        ST.Close()
        ' The fonts, pen, brush and string formats created at the top are all passed to DisposeAll
        ' on both exit paths.
        DisposeAll(printPen, printFont8, printFont8B, printFont9, printFont9B, printFont10, printFont10B, printFont, printFont1, printFont1a, printFont2, FontM, FontMB, printFontM, PrintFontM1, printFontG, printFontH, printFontK, myBrush, StrFmt, StrFmt1, StrFmt2)
        ' The receipt always fits on one page, so printing stops after this page.
        e.HasMorePages = False
    End Sub
#End Region

    ''' <summary>
    ''' When the combo box gains focus, the sender and the value 1 are passed to BackColorSk.
    ''' </summary>
    Private Sub CboColl_Enter(sender As System.Object, e As System.EventArgs) Handles CboColl.Enter
        BackColorSk(sender, 1)
    End Sub

End Class
