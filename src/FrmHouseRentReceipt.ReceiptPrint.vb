' Prints a house-rent receipt for one collection entry and draws every item twice, once at its row
' and again 28 rows (560 units) lower, so one page carries two matching copies. The PrintPage
' handler first reads the entry's keys from a small text file in SKCurDir. It then queries the
' Collection table to pick a payment-mode label and narration, looks up the customer, and queries
' Trans joined to Addre for the rent amount, unit and due month. The Page counter is a row index,
' and each row's y is Page*20 + Ypos1. If no rent row is found, it shows a message and stops
' before drawing the amount lines.
Imports System.Drawing.Printing
Partial Public Class FrmHouseRentReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when SKPrint renders a page; on the success path it ends with HasMorePages False, so
    ''' each print job produces one page.
    ''' </summary>
    Private Sub SKPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        ' Called before any drawing, so whatever it sets on e applies to all the coordinates used
        ' below.
        PrintPageUnit(sender, e)
        Dim SNo As Double
        Dim strPaymentMode As String
        Dim Pn As Pen
        Dim FSt As StringFormat
        Dim ChqNo As String
        Dim B As Boolean
        Dim rf As RectangleF
        Dim FntItem As Font
        Dim FntColTitle As Font
        Dim FntCardBillNo As Font
        Dim FntTitle As Font
        Dim FntFooter As Font
        Dim FntFooterB As Font
        Dim FntTimeNewRoman8 As Font
        Dim FntTimeNewRoman10B As Font
        Dim FntTimeNewRoman10 As Font
        Dim FntTimeNewRoman11B As Font
        Dim FntTimeNewRoman11 As Font
        Dim FntTimeNewRoman12B As Font
        Dim FntTimeNewRoman12 As Font
        Dim FntTimeNewRoman14B As Font
        Dim FntTimeNewRoman14 As Font
        Dim SBrush As SolidBrush
        Dim fxy As Integer
        Dim Fnt As Font
        Dim FStL As StringFormat
        Dim Page As Integer
        Dim NetAmount As Double
        Dim Des As Boolean
        Dim FStR As StringFormat
        Dim BillNarr As String
        Dim TrvBg As Integer
        Dim RdBillNoPropSet As SqlClient.SqlDataReader = Nothing
        Dim RdSubCus As SqlClient.SqlDataReader
        Dim TotAmt As Double
        Dim SCom As SqlClient.SqlCommand
        Dim SkLine As Double
        Dim Desc(5) As String
        Dim strText As String = ""
        Dim Flag(10) As String
        Dim A As Double = 0
        Dim Remark As String = ""
        Dim BillYear As String = ""
        Dim BillDate As Date = Nothing
        Dim CardAmo As Double = 0
        Dim CashAmo As Double = 0
        Dim ChqAmo As Double = 0
        Dim OnlAmo As Double = 0
        Dim CrDb As Double = 0
        CardAmo = 0
        CashAmo = 0
        ChqAmo = 0
        OnlAmo = 0
        Des = False
        Page = 0
        ' Three formats give left, right and centred alignment; LineLimit stops a partly fitting
        ' last line from being drawn when text wraps past a rectangle's height.
        FStL = New StringFormat
        FStL.Alignment = StringAlignment.Near
        FStL.FormatFlags = StringFormatFlags.LineLimit
        FStR = New StringFormat
        FStR.Alignment = StringAlignment.Far
        FStR.FormatFlags = StringFormatFlags.LineLimit
        FSt = New StringFormat
        FSt.Alignment = StringAlignment.Center
        FSt.FormatFlags = StringFormatFlags.LineLimit
        rf = New RectangleF(80, 0, 150, 15)
        Pn = New Pen(Color.Black, 1)
        ' Every font below except the last two is requested as "BebasNeue-Bold"; the point sizes
        ' in the constructors, not the numbers in the variable names, are what print (for example
        ' FntTimeNewRoman8 is 10 pt).
        FntItem = New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        FntColTitle = New Font("BebasNeue-Bold", 6, FontStyle.Bold)
        FntCardBillNo = New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        FntTitle = New Font("BebasNeue-Bold", 8, FontStyle.Bold)
        FntFooter = New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        FntFooterB = New Font("BebasNeue-Bold", 9, FontStyle.Bold)
        FntTimeNewRoman8 = New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        FntTimeNewRoman10B = New Font("BebasNeue-Bold", 10, FontStyle.Bold)
        FntTimeNewRoman10 = New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        FntTimeNewRoman11B = New Font("BebasNeue-Bold", 11, FontStyle.Bold)
        FntTimeNewRoman11 = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        FntTimeNewRoman12B = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        FntTimeNewRoman12 = New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        FntTimeNewRoman14B = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
        ' Times New Roman 16 bold, used for the payment mode, receipt number and date.
        FntTimeNewRoman14 = New Font("Times New Roman", 16, FontStyle.Bold)
        Fnt = New Font("Lucida Console", 10, FontStyle.Bold)
        SBrush = New SolidBrush(Color.Black)
        TotAmt = 0
        Remark = ""
        BillYear = ""
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        fxy = 0
        Do While Not EOF(1)
            fxy = fxy + 1
            ap = LineInput(1)
            Select Case fxy
                Case 1
                    ' A and SNo are Doubles, so a non-numeric value here raises a conversion
                    ' error.
                    A = Mid(ap, InStr(1, ap, ":") + 1)
                Case 2
                    SNo = Mid(ap, InStr(1, ap, ":") + 1)
                Case 3
                    Remark = Mid(ap, InStr(1, ap, ":") + 1)
                Case 4
                    BillYear = Mid(ap, InStr(1, ap, ":") + 1)
                Case 5
                    BillDate = Mid(ap, InStr(1, ap, ":") + 1)
                    ' Formatting and parsing back drops any time part, so the date matches
                    ' day-only comparisons in the queries.
                    BillDate = CDate(BillDate.ToString("dd/MMM/yyyy"))
            End Select
        Loop
        ' File number 1 is released before the database work.
        FileClose(1)

        Page = 0
        NetAmount = 0
        BillNarr = ""
        ChqNo = ""
        ' Payment mode is found by trying flags in order R (CARD), Q (CHEQUE), O (ONLINE) and then
        ' CH (CHIT); the first flag with a row wins, and CASH is the fallback. Every query filters
        ' on reference number, receipt number, year code, not deleted (de other than 'Y') and
        ' rdate equal to the bill date; the year code has its quotes doubled and both numbers go
        ' through Val.
        RdBillNoPropSet = SKDATA(("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(A) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(BillYear).Replace("'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'"), TranCon)
        If RdBillNoPropSet.Read = True Then
            strPaymentMode = "CARD"
            ChqNo = Trim(RdBillNoPropSet!ChqNo & "")
            BillNarr = Trim(RdBillNoPropSet!AcName & "") & " " & Trim(RdBillNoPropSet!Remarks & "")
        Else
            RdBillNoPropSet.Close()
            RdBillNoPropSet = SKDATA(("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(A) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(BillYear).Replace("'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'"), TranCon)
            If RdBillNoPropSet.Read = True Then
                strPaymentMode = "CHEQUE"
                ChqNo = Trim(RdBillNoPropSet!ChqNo & "")
                ' Cheque narration uses only the remarks, while card and online narrations also
                ' prefix the customer name.
                BillNarr = Trim(RdBillNoPropSet!Remarks & "")
            Else
                RdBillNoPropSet.Close()
                RdBillNoPropSet = SKDATA(("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(A) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(BillYear).Replace("'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'"), TranCon)
                If RdBillNoPropSet.Read = True Then
                    strPaymentMode = "ONLINE"
                    ChqNo = Trim(RdBillNoPropSet!ChqNo & "")
                    BillNarr = Trim(RdBillNoPropSet!AcName & "") & " " & Trim(RdBillNoPropSet!Remarks & "")
                Else
                    RdBillNoPropSet.Close()
                    RdBillNoPropSet = SKDATA(("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(A) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(BillYear).Replace("'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='CH'"), TranCon)
                    R = 0
                    ' Every CH row adds its SavNo to a comma-joined list in ChqNo, so rows with 12
                    ' and 15 give "12,15"; BillNarr ends with the last row's remarks.
                    Do While RdBillNoPropSet.Read = True
                        strPaymentMode = "CHIT"
                        If Trim(ChqNo) <> "" Then ChqNo = ChqNo & ","
                        ChqNo = ChqNo & Trim(RdBillNoPropSet!SavNo & "")
                        BillNarr = Trim(RdBillNoPropSet!Remarks & "")
                        R = R + 1
                    Loop
                    RdBillNoPropSet.Close()

                    ' Without a flag filter this counts all matching rows and overwrites BillNarr
                    ' with the last row's remarks.
                    RdBillNoPropSet = SKDATA(("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(A) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(BillYear).Replace("'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "'"), TranCon)
                    R = 0
                    Do While RdBillNoPropSet.Read = True
                        BillNarr = Trim(RdBillNoPropSet!Remarks & "")
                        R = R + 1
                    Loop
                    RdBillNoPropSet.Close()

                    ' The label stays CHIT only when CH rows were found and the unfiltered query
                    ' returned rows, with the chit list put before the narration, e.g. "12,15 May
                    ' rent". Otherwise strPaymentMode, still unset when no CH row existed, becomes
                    ' CASH.
                    If strPaymentMode = "CHIT" Then
                        BillNarr = ChqNo & " " & BillNarr
                        If R > 0 Then GoTo SkipCash
                    End If
                    strPaymentMode = "CASH"
SkipCash:
                End If
            End If
        End If
        ' Closes whichever reader the chosen branch left open.
        RdBillNoPropSet.Close()


        Dim Ypos1 As Integer
        Dim Xpos1 As Integer

        ' Layout origin: with Page = 1 the top copy's row sits at y 104 and the lower copy at
        ' (1+28)*20+84 = 664.
        Ypos1 = 84
        Xpos1 = 40
        Dim FntTimeNewRoman15 As Font
        FntTimeNewRoman15 = New Font("Times New Roman", 20, FontStyle.Bold)

        Page = Page + 1

        strText = strPaymentMode
        ' The mode label is centred across a 720-wide band starting at x 45.
        rf = New RectangleF(Xpos1 + 5, Page * 20 + Ypos1, 720, 40)
        e.Graphics.DrawString(strText, FntTimeNewRoman14, Brushes.Black, rf, FSt)

        rf = New RectangleF(Xpos1 + 5, (Page + 28) * 20 + Ypos1, 720, 40)
        e.Graphics.DrawString(strText, FntTimeNewRoman14, Brushes.Black, rf, FSt)
        SkLine = 0

        ' Row 3 holds the receipt number at x 95 and the date right-aligned inside a 550-wide
        ' band, so it ends at x 595.
        Page = Page + 2

        strText = SNo
        rf = New RectangleF(Xpos1 + 5 + 50, Page * 20 + Ypos1 + 5, 200, 20)
        e.Graphics.DrawString(strText, FntTimeNewRoman14, Brushes.Black, rf, FStL)

        rf = New RectangleF(Xpos1 + 5 + 50, (Page + 28) * 20 + Ypos1 + 5, 200, 20)
        e.Graphics.DrawString(strText, FntTimeNewRoman14, Brushes.Black, rf, FStL)

        ' The printed date uses dots, unlike the dd/MMM/yyyy form used in the SQL text.
        strText = Format(BillDate, "dd.MM.yyyy")
        rf = New RectangleF(Xpos1 + 5, Page * 20 + Ypos1 + 5, 550, 20)
        e.Graphics.DrawString(strText, FntTimeNewRoman14, Brushes.Black, rf, FStR)

        rf = New RectangleF(Xpos1 + 5, (Page + 28) * 20 + Ypos1 + 5, 550, 20)
        e.Graphics.DrawString(strText, FntTimeNewRoman14, Brushes.Black, rf, FStR)

        ' The customer comes from the first Trans row for this entry, matched on m_date rather
        ' than rdate, and is read through MainCon.
        RdSubCus = SKDATA(("Select * from customer where CusCode=(Select top 1 TcusCode from Trans S where refno=" & Val(A) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(BillYear).Replace("'", "''") & "' and isnull(de,'')<>'Y' and m_date='" & BillDate.ToString("dd/MMM/yyyy") & "') "), MainCon)
        Dim AppName As String = ""
        Dim AppMob As String = ""
        Dim ShopNo As String = ""
        If RdSubCus.Read = True Then
            ' A blank salutation prints as "Mr/Ms". If no customer row is found, AppName and
            ' AppMob stay empty and printing carries on.
            strText = IIf(Trim(RdSubCus!Salutation & "") = "", "Mr/Ms", Trim(RdSubCus!Salutation & "")) & " : " & RdSubCus!Cusname & ""
            AppName = strText
            strText = Trim(RdSubCus!Cell & "")
            ' Cell and phone are joined with ", " only when both are present; with only one, it
            ' prints alone.
            If Trim(strText) <> "" And Trim(RdSubCus!Phone & "") <> "" Then strText = strText & ", "
            strText = Trim(strText) & Trim(RdSubCus!Phone & "")
            AppMob = Trim(strText)
            ShopNo = Trim(RdSubCus!EmployeeNo & "")
        End If
        RdSubCus.Close()



        Page = Page + 2
        strText = "Received with thanks from "
        rf = New RectangleF(Xpos1 + 5 + 10, Page * 20 + Ypos1, 740, 40)
        e.Graphics.DrawString(strText, FntTimeNewRoman12, Brushes.Black, rf, FStL)

        rf = New RectangleF(Xpos1 + 5 + 10, (Page + 28) * 20 + Ypos1, 740, 40)
        e.Graphics.DrawString(strText, FntTimeNewRoman12, Brushes.Black, rf, FStL)

        strText = AppName '   customer name
        ' The name starts at x 295, beside the fixed "Received with thanks from" text.
        rf = New RectangleF(Xpos1 + 5 + 250, Page * 20 + Ypos1, 500, 40)
        e.Graphics.DrawString(strText, FntTimeNewRoman14B, Brushes.Black, rf, FStL)

        rf = New RectangleF(Xpos1 + 5 + 250, (Page + 28) * 20 + Ypos1, 500, 40)
        e.Graphics.DrawString(strText, FntTimeNewRoman14B, Brushes.Black, rf, FStL)

        Dim Donation As Double = 0
        R = 0
        Dim SQty As Double = 0
        Dim D As Double = 0
        Donation = 0
        ' Sums RENT amounts by sign (RecIss 'R' adds, anything else subtracts) per unit and due
        ' month, and adds a Discount column that sums flag 'LS' collection rows the same way. Only
        ' the first group returned is read, so an entry spanning several units or months prints
        ' just one.
        RdBillNoPropSet = SKDATA(("Select D.HType,D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,due,sum(Case when RecIss='R' then amount else -amount end) Amount,'RENT' BillTypes,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(A) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(BillYear).Replace("'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "' ) Discount  from " & MAINDB & ".Dbo.Trans S inner join " & MAINDB & ".Dbo.Addre D on D.RefNo=S.ShopRefNo  where ISNULL(AcName,'')='RENT' and isnull(de,'')<>'Y' and S.refno=" & Val(A) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(BillYear).Replace("'", "''") & "' and isnull(de,'')<>'Y' and m_date='" & BillDate.ToString("dd/MMM/yyyy") & "' group by D.HType,D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,due "), TranCon)
        If RdBillNoPropSet.Read = True Then
            ' Net amount is rent plus discount, e.g. 5000 and 500 give 5500. A null Discount
            ' becomes an empty string, which Val turns into 0.
            strText = Val(RdBillNoPropSet!Amount & "") + Val(RdBillNoPropSet!Discount & "")
            Donation = Val(RdBillNoPropSet!discount & "")
            NetAmount = Val(strText)
            Dim NumberWords As String = ""
            ' A negative net is turned positive for NoToWord, so the words give the size of the
            ' amount without its sign.
            If Val(NetAmount) < 0 Then
                NumberWords = SKPer.NoToWord(Val(NetAmount) * -1)
            Else
                NumberWords = SKPer.NoToWord(Val(NetAmount))
            End If
            strText = NumberWords
            ' Cleared so the printed line starts with the mobile label rather than repeating the
            ' words.
            strText = ""
            Page = Page + 2
            strText = strText & "Mobile No : " & AppMob & " a sum of " & NumberWords
            rf = New RectangleF(Xpos1 + 5 + 10, Page * 20 + Ypos1, 740, 80)
            e.Graphics.DrawString(strText, FntTimeNewRoman12, Brushes.Black, rf, FStL)
            rf = New RectangleF(Xpos1 + 5 + 10, (Page + 28) * 20 + Ypos1, 740, 80)
            e.Graphics.DrawString(strText, FntTimeNewRoman12, Brushes.Black, rf, FStL)

            strText = "towards "
            ' Advances three rows because the previous 80-tall rectangle may wrap the amount in
            ' words onto a second line.
            Page = Page + 3
            rf = New RectangleF(Xpos1 + 5 + 10, Page * 20 + Ypos1, 625, 80)
            e.Graphics.DrawString(strText, FntTimeNewRoman12, Brushes.Black, rf, FStL)

            rf = New RectangleF(Xpos1 + 5 + 10, (Page + 28) * 20 + Ypos1, 625, 80)
            e.Graphics.DrawString(strText, FntTimeNewRoman12, Brushes.Black, rf, FStL)

            ' HType "V" labels the door number as a vehicle number and anything else as a room; an
            ' empty DoorNo leaves out the label and number completely. The due month prints as
            ' MMM/yyyy.
            strText = Trim(RdBillNoPropSet!BillTypes & "") & " to " & IIf(Trim(RdBillNoPropSet!DoorNo & "") = "", "", IIf(UCase(Trim(RdBillNoPropSet!HType & "")) = "V", " Veh No : ", " Room No : ") & Trim(RdBillNoPropSet!DoorNo & "")) & " for the month of " & Format(RdBillNoPropSet!Due, "MMM/yyyy") & "."
            rf = New RectangleF(Xpos1 + 5 + 90, Page * 20 + Ypos1, 700, 80)
            e.Graphics.DrawString(strText, FntTimeNewRoman14B, Brushes.Black, rf, FStL)
            rf = New RectangleF(Xpos1 + 5 + 90, (Page + 28) * 20 + Ypos1, 700, 80)
            e.Graphics.DrawString(strText, FntTimeNewRoman14B, Brushes.Black, rf, FStL)

            ' The pattern has no decimal places, so fractions are rounded away. The grouping
            ' follows the current culture's group sizes, not the spacing of the commas in the
            ' pattern.
            strText = "Rs. " & Format(Val(NetAmount), "##,##,##,##,###") & "/-"
            Page = Page + 2
            rf = New RectangleF(Xpos1 + 5 + 10, Page * 20 + Ypos1, 675, 40)
            e.Graphics.DrawString(strText, FntTimeNewRoman15, Brushes.Black, rf, FStR)

            rf = New RectangleF(Xpos1 + 5 + 10, (Page + 28) * 20 + Ypos1, 675, 40)
            e.Graphics.DrawString(strText, FntTimeNewRoman15, Brushes.Black, rf, FStR)

            Flag(0) = BillNarr
            ' LSet pads or cuts mode plus cheque or chit numbers to 30 characters, and RSet
            ' right-aligns the two-decimal amount in 13.
            Flag(6) = LSet(Trim(strPaymentMode) & " " & Trim(ChqNo), 30)
            Flag(7) = RSet(Format(Val(NetAmount), "0.00"), 13)
            strText = Flag(6)
            ' The mode-and-number line is drawn only when a cheque or chit number exists, 8 units
            ' above the row, and it pushes the narration down one row; without one, the narration
            ' takes this row.
            If Trim(ChqNo) <> "" Then
                rf = New RectangleF(Xpos1 + 5 + 10 + 0, Page * 20 + (Ypos1 - 8), 500, 40)
                e.Graphics.DrawString(strText, FntTimeNewRoman10, Brushes.Black, rf, FStL)
                rf = New RectangleF(Xpos1 + 5 + 10 + 0, (Page + 28) * 20 + (Ypos1 - 8), 500, 40)
                e.Graphics.DrawString(strText, FntTimeNewRoman10, Brushes.Black, rf, FStL)
                Page = Page + 1
            End If
            strText = Flag(0) & " " & Flag(6) & " " & Flag(7)
            ' Only the narration is drawn; the combined string just above is replaced.
            strText = Trim(Flag(0))
            rf = New RectangleF(Xpos1 + 5 + 10 + 0, Page * 20 + (Ypos1 - 8), 500, 80)
            e.Graphics.DrawString(strText, FntTimeNewRoman10, Brushes.Black, rf, FStL)
            rf = New RectangleF(Xpos1 + 5 + 10 + 0, (Page + 28) * 20 + (Ypos1 - 8), 500, 80)
            e.Graphics.DrawString(strText, FntTimeNewRoman10, Brushes.Black, rf, FStL)
        Else
            ' No rent row: the mode, receipt number, date and name drawn so far stay on the page,
            ' and the method returns without drawing the amount lines or setting HasMorePages.
            MsgBox("Invalid Entry")
            RdBillNoPropSet.Close()
            FileClose(1)
            DisposeAll(Pn, SBrush, FntItem, FntColTitle, FntCardBillNo, FntTitle, FntFooter, FntFooterB, FntTimeNewRoman8, FntTimeNewRoman10B, FntTimeNewRoman10, FntTimeNewRoman11B, FntTimeNewRoman11, FntTimeNewRoman12B, FntTimeNewRoman12, FntTimeNewRoman14B, FntTimeNewRoman14, FntTimeNewRoman15, Fnt)
            Exit Sub
        End If
        RdBillNoPropSet.Close()
        ' The drawing objects are handed to DisposeAll on this path as on the failure path, after
        ' the last DrawString that uses them.
        DisposeAll(Pn, SBrush, FntItem, FntColTitle, FntCardBillNo, FntTitle, FntFooter, FntFooterB, FntTimeNewRoman8, FntTimeNewRoman10B, FntTimeNewRoman10, FntTimeNewRoman11B, FntTimeNewRoman11, FntTimeNewRoman12B, FntTimeNewRoman12, FntTimeNewRoman14B, FntTimeNewRoman14, FntTimeNewRoman15, Fnt)
        ' Marks this page as the last one.
        e.HasMorePages = False


    End Sub

End Class
