' Prints a payment receipt for one collection entry from the print document's PrintPage event. The
' entry's key fields come from a text file. The Collection, Customer and MemberTrans tables then
' give the payment kind, the customer details, the amount and its purpose. Every text item is
' drawn twice, the second copy 560 units lower, so one page carries two identical receipts. Fonts,
' pens and string formats created at the start go to DisposeAll on both exit paths. A focus
' handler on TxtPrefix passes the box to BackColorSk.
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the whole page in one pass, with no state kept between pages. FileOpen in Input mode
    ''' fails when SupSalPrint.txt is absent from SKCurDir, so that file must be written with its
    ''' five fields before printing starts.
    ''' </summary>
    Private Sub SKPrint_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        Dim Rs As SqlClient.SqlDataReader
        Dim Rs1 As SqlClient.SqlDataReader
        Dim AcName As String
        Dim billDT As Date
        Dim Cdiscount As Double
        Dim BillType As String
        Dim AmtWords As String
        Dim Area As RectangleF
        Dim P1, P2, P3, p4, p5, P6, p7, P8, P9, p10, p11, p12, p13, p14 As Font
        Dim p15, p16 As System.Drawing.Font
        Dim BB1 As SolidBrush
        Dim BB As System.Drawing.Pen
        Dim LineCount As Integer
        Dim strFormat As System.Drawing.StringFormat
        Dim strFormatR As System.Drawing.StringFormat
        Dim strFormatC As System.Drawing.StringFormat

        Dim j As Integer
        Dim s As String
        Dim X As Double
        Dim CurAmt As Double
        Dim AmtRow As String()
        Dim remarks As String
        Dim RcCur As Boolean
        Dim DiscAmt As Double
        Dim CID As Double
        Dim Issno As Double
        Dim RefIssueno As Double
        Dim YearCode As String
        Dim TotCur As Double
        s = ""
        RcCur = False
        LineCount = 0
        strFormat = New System.Drawing.StringFormat
        strFormat.Alignment = StringAlignment.Near
        strFormat.FormatFlags = StringFormatFlags.LineLimit
        strFormatR = New System.Drawing.StringFormat
        strFormatR.Alignment = StringAlignment.Far
        strFormatR.FormatFlags = StringFormatFlags.LineLimit
        strFormatC = New System.Drawing.StringFormat
        strFormatC.Alignment = StringAlignment.Center
        strFormatC.FormatFlags = StringFormatFlags.LineLimit

        Area = New RectangleF(80, 0, 150, 15)
        BB = New System.Drawing.Pen(Color.Black, 1)

        P1 = New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        P2 = New Font("BebasNeue-Bold", 6, FontStyle.Bold)
        P3 = New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        p4 = New Font("BebasNeue-Bold", 8, FontStyle.Bold)
        p5 = New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        P6 = New Font("BebasNeue-Bold", 9, FontStyle.Bold)
        p7 = New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        P8 = New Font("BebasNeue-Bold", 10, FontStyle.Bold)
        P9 = New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        p10 = New Font("BebasNeue-Bold", 11, FontStyle.Bold)
        p11 = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        p12 = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        p13 = New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        p14 = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
        p15 = New Font("Times New Roman", 16, FontStyle.Bold)
        p16 = New System.Drawing.Font("Lucida Console", 10, FontStyle.Bold)

        BB1 = New SolidBrush(Color.Black)

        ' Only slots 0, 6 and 7 of this eleven-slot array are filled below.
        ReDim AmtRow(10)
        RefIssueno = 0
        remarks = ""
        Dim suffix As String
        YearCode = ""

        Dim Salutation, cusphone As String

        Dim BDate As DateTime
        FileOpen(1, SKCurDir + "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        j = 0
        Do Until EOF(1)
            j += 1
            ap = LineInput(1)
            ' Each field is chosen by its line position: customer reference, issue number,
            ' remarks, year code, then date. Lines after the fifth are ignored. The text after the
            ' first colon is kept; a line with no colon makes InStr return 0, so Mid starts at 1
            ' and keeps the whole line.
            Select Case j
                Case 1
                    CID = Mid(ap, InStr(1, ap, ":") + 1)
                Case 2
                    Issno = Mid(ap, InStr(1, ap, ":") + 1)
                Case 3
                    remarks = Mid(ap, InStr(1, ap, ":") + 1)
                Case 4
                    YearCode = Mid(ap, InStr(1, ap, ":") + 1)
                Case 5
                    BDate = Mid(ap, InStr(1, ap, ":") + 1)
                    ' Formatting to a day string and parsing it back keeps only the calendar day,
                    ' so the time of day is dropped before the date is used in queries and
                    ' printed.
                    billDT = CDate(BDate.ToString("dd/MMM/yyyy"))
            End Select
        Loop
        FileClose(1)

        LineCount = 0
        Dim ChqNo As String

        CurAmt = 0
        AcName = ""
        ChqNo = ""

        ' Payment kind is found by trying flags in turn: R is card, then Q cheque, then O online,
        ' then CH chit, and otherwise cash. Single quotes in the year code are doubled so the SQL
        ' literal stays intact.
        Rs = SKDATA("Select (Select top 1 CusName from " + MAINDB + ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" + CStr(Val(CID)) + " and RecIssNo=" + CStr(Val(Issno)) + " and yearcontrol='" + Replace(Trim(YearCode), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" + billDT.ToString("dd/MMM/yyyy") + "' and isnull(Flag,'')='R'", TranCon)
        If Rs.Read Then
            BillType = "CARD"
            ChqNo = Trim(Rs!ChqNo & "")
            AcName = Trim(Rs!AcName & "") & " " & Trim(Rs!Remarks & "")
        Else
            Rs.Close()
            ' Cheque receipts use only the entry's Remarks as the name line, without the customer
            ' name.
            Rs = SKDATA("Select (Select top 1 CusName from " + MAINDB + ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" + CStr(Val(CID)) + " and RecIssNo=" + CStr(Val(Issno)) + " and yearcontrol='" + Replace(Trim(YearCode), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" + billDT.ToString("dd/MMM/yyyy") + "' and isnull(Flag,'')='Q'", TranCon)
            If Rs.Read Then
                BillType = "CHEQUE"
                ChqNo = Trim(Rs!ChqNo & "")
                AcName = Trim(Rs!Remarks & "")
            Else
                Rs.Close()
                Rs = SKDATA("Select (Select top 1 CusName from " + MAINDB + ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" + CStr(Val(CID)) + " and RecIssNo=" + CStr(Val(Issno)) + " and yearcontrol='" + Replace(Trim(YearCode), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" + billDT.ToString("dd/MMM/yyyy") + "' and isnull(Flag,'')='O'", TranCon)
                If Rs.Read Then
                    BillType = "ONLINE"
                    ChqNo = Trim(Rs!ChqNo & "")
                    AcName = Trim(Rs!AcName & "") & " " & Trim(Rs!Remarks & "")
                Else
                    Rs.Close()
                    ' All chit rows are read, and their SavNo values are joined with commas, so
                    ' two rows with 12 and 15 give "12,15".
                    Rs = SKDATA("Select (Select top 1 CusName from " + MAINDB + ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" + CStr(Val(CID)) + " and RecIssNo=" + CStr(Val(Issno)) + " and yearcontrol='" + Replace(Trim(YearCode), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" + billDT.ToString("dd/MMM/yyyy") + "' and isnull(Flag,'')='CH'", TranCon)
                    R = 0
                    Do While Rs.Read = True
                        BillType = "CHIT"
                        If Trim(ChqNo) <> "" Then ChqNo = ChqNo & ","
                        ChqNo = ChqNo & Trim(Rs!SavNo & "")
                        AcName = Trim(Rs!Remarks & "")
                        R += 1
                    Loop
                    Rs.Close()
                    ' This query has no flag filter, so AcName ends as the Remarks of the last row
                    ' read and R counts every row for the entry.
                    Rs = SKDATA("Select (Select top 1 CusName from " + MAINDB + ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" + CStr(Val(CID)) + " and RecIssNo=" + CStr(Val(Issno)) + " and yearcontrol='" + Replace(Trim(YearCode), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" + billDT.ToString("dd/MMM/yyyy") + "'", TranCon)
                    R = 0
                    Do While Rs.Read = True
                        AcName = Trim(Rs!Remarks & "")
                        R += 1
                    Loop
                    Rs.Close()

                    ' The unfiltered query also returns the chit rows, so R is above zero whenever
                    ' chit rows were found. The jump then skips the cash assignment, and the name
                    ' line becomes, for example, "12,15 " followed by the remarks.
                    If BillType = "CHIT" Then
                        AcName = ChqNo & " " & AcName
                        If R > 0 Then GoTo ERRTRAN
                    End If

                    BillType = "CASH"
                End If
            End If
        End If
ERRTRAN:
        ' On the card, cheque and online paths this closes the open reader. On the other paths the
        ' reader is already closed, and closing a closed SqlDataReader has no effect.
        Rs.Close()
        Dim H, HH As Integer
        ' H is the top offset and HH the left margin for every box drawn below.
        H = 84
        HH = 40
        Dim bigfont As Font
        bigfont = New Font("Times New Roman", 20, FontStyle.Bold)

        LineCount += 1
        s = BillType
        Area = New RectangleF(HH + 5, (LineCount * 20) + H, 720, 40)
        e.Graphics.DrawString(s, p15, Brushes.Black, Area, strFormatC)
        ' Adding 28 lines of 20 units places the second copy 560 units lower; with LineCount 1 the
        ' two titles sit at 104 and 664.
        Area = New RectangleF(HH + 5, (LineCount + 28) * 20 + H, 720, 40)
        e.Graphics.DrawString(s, p15, Brushes.Black, Area, strFormatC)

        X = 0
        LineCount += 2
        s = Issno
        ' The issue number starts at x 95 on the left. The date on the same row is right-aligned
        ' inside a box spanning x 45 to 595.
        Area = New RectangleF(HH + 5 + 50, (LineCount * 20) + H + 5, 200, 20)
        e.Graphics.DrawString(s, p15, Brushes.Black, Area, strFormat)
        Area = New RectangleF(HH + 5 + 50, (LineCount + 28) * 20 + H + 5, 200, 20)
        e.Graphics.DrawString(s, p15, Brushes.Black, Area, strFormat)

        s = Format(billDT, "dd.MM.yyyy")
        Area = New RectangleF(HH + 5, (LineCount * 20) + H + 5, 550, 20)
        e.Graphics.DrawString(s, p15, Brushes.Black, Area, strFormatR)
        Area = New RectangleF(HH + 5, (LineCount + 28) * 20 + H + 5, 550, 20)
        e.Graphics.DrawString(s, p15, Brushes.Black, Area, strFormatR)

        ' The customer is the one whose CusCode appears on the first MemberTrans row of this
        ' entry. That row is read through TRANDB while the outer query runs on MainCon.
        Rs1 = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " + TRANDB + ".Dbo.MemberTrans S where refno=" + CStr(Val(CID)) + " and RecIssNo=" + CStr(Val(Issno)) + " and yearcontrol='" + Replace(Trim(YearCode), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" + billDT.ToString("dd/MMM/yyyy") + "') ", MainCon)
        Salutation = ""
        cusphone = ""
        suffix = ""


        If Rs1.Read Then
            ' A blank salutation falls back to "Mr/Ms".
            s = IIf(Trim(Rs1!Salutation & "") = "", "Mr/Ms", Trim(Rs1!Salutation & "")) & " : " & Rs1!Cusname & ""
            Salutation = s
            s = Trim(Rs1!Cell & "")
            ' The comma goes in only when both numbers exist, so Cell A and Phone B give "A, B",
            ' and either one alone prints without a separator.
            If Trim(s) <> "" And Trim(Rs1!Phone & "") <> "" Then s = s & ", "
            s = Trim(s) & Trim(Rs1!Phone & "")
            cusphone = Trim(s)
            suffix = Trim(Rs1!EmployeeNo & "")

        End If
        Rs1.Close()
        LineCount += 2
        s = "Received with thanks from "
        Area = New RectangleF(HH + 5 + 10, (LineCount * 20) + H, 740, 40)
        e.Graphics.DrawString(s, p13, Brushes.Black, Area, strFormat)
        Area = New RectangleF(HH + 5 + 10, (LineCount + 28) * 20 + H, 740, 40)
        e.Graphics.DrawString(s, p13, Brushes.Black, Area, strFormat)


        s = Salutation
        ' The name prints on the same row as the lead-in text, shifted 250 units right and in the
        ' bold size.
        Area = New RectangleF(HH + 5 + 250, (LineCount * 20) + H, 500, 40)
        e.Graphics.DrawString(s, p14, Brushes.Black, Area, strFormat)
        Area = New RectangleF(HH + 5 + 250, (LineCount + 28) * 20 + H, 500, 40)
        e.Graphics.DrawString(s, p14, Brushes.Black, Area, strFormat)

        s = ""
        Cdiscount = 0
        R = 0
        DiscAmt = 0
        TotCur = 0
        Cdiscount = 0

        ' Sums MemberTrans amounts per BillTypes, adding rows marked R and subtracting all others.
        ' The Discount column is the same signed sum over Collection rows flagged LS. Only the
        ' first group is read.
        Rs = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,BillTypes,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" + CStr(Val(CID)) + " and RecIssNo=" + CStr(Val(Issno)) + " and yearcontrol='" + Replace(Trim(YearCode), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" + billDT.ToString("dd/MMM/yyyy") + "' ) Discount  from MemberTrans S where refno=" + CStr(Val(CID)) + " and RecIssNo=" + CStr(Val(Issno)) + " and yearcontrol='" + Replace(Trim(YearCode), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" + billDT.ToString("dd/MMM/yyyy") + "' group by billTypes ", TranCon)
        If Rs.Read Then
            ' The printed amount includes the discount: an Amount of 900 with a Discount of 100
            ' gives 1000.
            s = Val(Rs!Amount & "") + Val(Rs!Discount & "")
            Cdiscount = Val(Rs!discount & "")
            CurAmt = Val(s)
            AmtWords = ""
            ' The words are built from the absolute value, so a net issue of -500 is worded the
            ' same as 500.
            If Val(CurAmt) < 0 Then
                AmtWords = SKPer.NoToWord(Val(CurAmt) * -1)
            Else
                AmtWords = SKPer.NoToWord(Val(CurAmt))
            End If
            s = AmtWords
            s = ""
            LineCount += 2
            ' The Sub.No prefix appears only when the customer's EmployeeNo is non-blank.
            If Trim(suffix) <> "" Then s = "Sub.No : " & suffix & ", "
            s = s & "Mobile No : " & cusphone & " a sum of " & AmtWords
            ' The 80-unit-high box lets the words wrap onto a second line, which is why LineCount
            ' then advances by 3 instead of 2.
            Area = New RectangleF(HH + 5 + 10, (LineCount * 20) + H, 740, 80)
            e.Graphics.DrawString(s, p13, Brushes.Black, Area, strFormat)
            Area = New RectangleF(HH + 5 + 10, (LineCount + 28) * 20 + H, 740, 80)
            e.Graphics.DrawString(s, p13, Brushes.Black, Area, strFormat)


            s = "towards "
            LineCount += 3
            Area = New RectangleF(HH + 5 + 10, (LineCount * 20) + H, 625, 80)
            e.Graphics.DrawString(s, p13, Brushes.Black, Area, strFormat)
            Area = New RectangleF(HH + 5 + 10, (LineCount + 28) * 20 + H, 625, 80)
            e.Graphics.DrawString(s, p13, Brushes.Black, Area, strFormat)

            ' Purpose text is the BillTypes value of the first group returned, followed by a full
            ' stop.
            s = Trim(Rs!BillTypes & "") & "."
            Area = New RectangleF(HH + 5 + 90, (LineCount * 20) + H, 700, 80)
            e.Graphics.DrawString(s, p14, Brushes.Black, Area, strFormat)
            Area = New RectangleF(HH + 5 + 90, (LineCount + 28) * 20 + H, 700, 80)
            e.Graphics.DrawString(s, p14, Brushes.Black, Area, strFormat)

            ' The pattern has no decimal placeholder, so the amount prints as a whole number with
            ' group separators.
            s = "Rs. " & Format(Val(CurAmt), "##,##,##,##,###") & "/-"
            LineCount += 2
            Area = New RectangleF(HH + 5 + 10, (LineCount * 20) + H, 675, 40)
            e.Graphics.DrawString(s, bigfont, Brushes.Black, Area, strFormatR)
            Area = New RectangleF(HH + 5 + 10, (LineCount + 28) * 20 + H, 675, 40)
            e.Graphics.DrawString(s, bigfont, Brushes.Black, Area, strFormatR)


            AmtRow(0) = AcName
            ' LSet pads or cuts the kind and reference numbers to exactly 30 characters.
            AmtRow(6) = LSet(Trim(BillType) & " " & Trim(ChqNo), 30)
            AmtRow(7) = RSet(Format(Val(CurAmt), "0.00"), 13)
            s = AmtRow(6)

            ' The kind and reference line prints only when there is a reference number, and it
            ' pushes the name line down by one row.
            If Trim(ChqNo) <> "" Then
                Area = New RectangleF(HH + 5 + 10 + 0, (LineCount * 20) + (H - 8), 500, 40)
                e.Graphics.DrawString(s, P9, Brushes.Black, Area, strFormat)
                Area = New RectangleF(HH + 5 + 10 + 0, (LineCount + 28) * 20 + (H - 8), 500, 40)
                e.Graphics.DrawString(s, P9, Brushes.Black, Area, strFormat)
                LineCount += 1
            End If
            s = AmtRow(0) & " " & AmtRow(6) & " " & AmtRow(7)
            s = Trim(AmtRow(0))
            Area = New RectangleF(HH + 5 + 10 + 0, (LineCount * 20) + (H - 8), 500, 80)
            e.Graphics.DrawString(s, P9, Brushes.Black, Area, strFormat)
            Area = New RectangleF(HH + 5 + 10 + 0, (LineCount + 28) * 20 + (H - 8), 500, 80)
            e.Graphics.DrawString(s, P9, Brushes.Black, Area, strFormat)

        Else
            ' With no transaction rows nothing after the title, number, date and customer line is
            ' drawn. Resources are disposed and the handler ends here.
            MsgBox("Invalid Entry")
            Rs.Close()
            FileClose(1)
            DisposeAll(P1, P2, P3, p4, p5, P6, p7, P8, P9, p10, p11, p12, p13, p14, p15, p16, bigfont, BB, BB1, strFormat, strFormatR, strFormatC)
            Exit Sub
        End If

        Rs.Close()
        DisposeAll(P1, P2, P3, p4, p5, P6, p7, P8, P9, p10, p11, p12, p13, p14, p15, p16, bigfont, BB, BB1, strFormat, strFormatR, strFormatC)

        ' Setting this to False ends the print job after this single page.
        e.HasMorePages = False
    End Sub

    Private Sub TxtSubNo_TextChanged(sender As Object, e As EventArgs) Handles TxtSubNo.TextChanged

    End Sub

    Private Sub TxtPrefix_Enter(sender As Object, e As EventArgs) Handles TxtPrefix.Enter
        ' Runs when TxtPrefix gains focus, passing the box and 1 to BackColorSk.
        BackColorSk(sender, 1)
    End Sub
End Class
