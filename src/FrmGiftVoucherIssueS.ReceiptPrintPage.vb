' Prints a payment receipt for one collection entry. The selection comes from the first five lines
' of SupSalPrint.txt, and the details are read from the Collection, MemberTrans and Customer
' tables. SKPrint_PrintPage finds the payment mode, the payer's details and the net amount, then
' draws every item twice on the same page, 560 units apart, so one sheet carries two identical
' copies. Every query filters on the same refno, RecIssNo, yearcontrol, de and rdate values, so
' the file must be written before printing starts. TxtPrefix_Enter passes the focused box to
' BackColorSk.
Imports System
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the only page of the receipt. It reads the selection file, works out the payment
    ''' mode, looks up the customer and draws the amount lines, then ends with HasMorePages set to
    ''' False.
    ''' </summary>
    Private Sub SKPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        Dim IRefNo, IRecIssNo As Double
        Dim IDate As Date
        Dim BillStr, PrnStr As String
        Dim ABill, ANarration As String
        Dim Reclen As Integer
        Dim i, Y, LineGap As Integer
        Dim trand As StringFormat
        Dim Rs, Rs1 As SqlClient.SqlDataReader
        Dim PrintRecCount As Integer
        Dim objpen As System.Drawing.Pen
        Dim Xa As Double
        Dim PrnSpace As String
        Dim MyFont As Font

        Dim MainHead As Font
        Dim SubHead As Font
        Dim MyFont0 As Font
        Dim MyFont0b As Font
        Dim MyFont5 As Font
        Dim MyFont5b As Font
        Dim MyFont6 As Font
        Dim MyFont6b As Font
        Dim MyFont8 As Font
        Dim MyFont8b As Font
        Dim MyFont10 As Font
        Dim MyFont10b As Font
        Dim MyFont11 As Font

        Dim MyFont11b As Font
        Dim MyFont12 As Font
        Dim MyFont12b As Font
        Dim MyFont14 As Font
        Dim MyFont14b As Font
        Dim MyFont16 As Font
        Dim MyFont16b As Font

        Dim PrintFont As Font
        Dim Brs As SolidBrush
        Dim FontHite As Integer
        Dim xrect As RectangleF
        Dim NewPage As Boolean
        Dim PageNo As Integer
        Dim trand1 As StringFormat
        Dim ReadStr As String
        Dim CompCode As String
        Dim PrintFormat As Integer
        Dim TotAmount As Double
        Dim CItemList(10) As String
        Dim CRemarks As String
        Dim ChqStr As String
        Dim PrintDate As Date

        Dim AccName, Cell, DR_Cr, Chit_BillType, BDiscount, NRefNo, BYearControl As String
        Dim BRecIssNo, DayBalance As Double

        Dim BankGL, TotDebitAmt As Double
        Dim ABankCode, BankALocCode As String

        ' NewPage is never set to True, so the PrintDocument stops after this page.
        NewPage = False
        Y = 0
        ' trand left-aligns, trand1 right-aligns and trand2 centres text inside each layout
        ' rectangle. LineLimit drops any line that would only partly fit.
        trand = New StringFormat
        trand.Alignment = StringAlignment.Near
        trand.FormatFlags = StringFormatFlags.LineLimit
        trand1 = New StringFormat
        trand1.Alignment = StringAlignment.Far
        trand1.FormatFlags = StringFormatFlags.LineLimit
        Dim trand2 As New StringFormat
        trand2.Alignment = StringAlignment.Center
        trand2.FormatFlags = StringFormatFlags.LineLimit
        xrect = New RectangleF(80, 0, 150, 15)
        objpen = New System.Drawing.Pen(Color.Black, 1)
        MyFont6 = New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        MyFont6b = New Font("BebasNeue-Bold", 6, FontStyle.Bold)
        MyFont8 = New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        MyFont8b = New Font("BebasNeue-Bold", 8, FontStyle.Bold)
        MyFont10 = New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        MyFont10b = New Font("BebasNeue-Bold", 9, FontStyle.Bold)
        MyFont11 = New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        MyFont11b = New Font("BebasNeue-Bold", 10, FontStyle.Bold)
        MyFont12 = New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        MyFont12b = New Font("BebasNeue-Bold", 11, FontStyle.Bold)

        MyFont14 = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        MyFont14b = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        MyFont16 = New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        MyFont16b = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
        MainHead = New Font("Times New Roman", 16, FontStyle.Bold)
        MyFont = New Font("Lucida Console", 10, FontStyle.Bold)

        Brs = New SolidBrush(Color.Black)

        Xa = 0
        ABankCode = ""
        Dim Col_Chit As String = ""

        ' Each line is read as "label:value", and only the text after the first colon is kept. A
        ' line with no colon gives InStr 0, so Mid returns the whole line. Lines after the fifth
        ' are ignored, and missing lines leave the defaults (0 or "").
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        i = 0
        While Not EOF(1)
            i = i + 1
            ap = LineInput(1)
            If i = 1 Then
                IRefNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 2 Then
                Xa = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 3 Then
                ABankCode = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 4 Then
                Col_Chit = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 5 Then
                Dim DDate As Date
                ' Formatting the parsed date as dd/MMM/yyyy and assigning it back to a Date keeps
                ' only the day, month and year. This matters because the rdate comparisons in the
                ' queries are built from that same string.
                DDate = Mid(ap, InStr(1, ap, ":") + 1)
                PrintDate = DDate.ToString("dd/MMM/yyyy")
            End If
        End While
        FileClose(1)

        PrintRecCount = 0
        TotAmount = 0
        ANarration = ""
        ChqStr = ""
        ' Payment modes are tried in a fixed order by Flag: R prints CARD, Q prints CHEQUE and O
        ' prints ONLINE. The first match stops the search, and only its first row supplies the
        ' cheque number and narration.
        Rs = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(IRefNo) & " and RecIssNo=" & Val(Xa) & " and yearcontrol='" & Replace(Trim(Col_Chit), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & PrintDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If Rs.Read = True Then
            ABill = "CARD"
            ChqStr = Trim(Rs("ChqNo") & "")
            ANarration = Trim(Rs("AcName") & "") + " " + Trim(Rs("Remarks") & "")
        Else
            Rs.Close()
            Rs = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(IRefNo) & " and RecIssNo=" & Val(Xa) & " and yearcontrol='" & Replace(Trim(Col_Chit), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & PrintDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If Rs.Read = True Then
                ABill = "CHEQUE"
                ChqStr = Trim(Rs("ChqNo") & "")
                ANarration = Trim(Rs("Remarks") & "")
            Else
                Rs.Close()
                Rs = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(IRefNo) & " and RecIssNo=" & Val(Xa) & " and yearcontrol='" & Replace(Trim(Col_Chit), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & PrintDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'", TranCon)
                If Rs.Read = True Then
                    ABill = "ONLINE"
                    ChqStr = Trim(Rs("ChqNo") & "")
                    ANarration = Trim(Rs("AcName") & "") + " " + Trim(Rs("Remarks") & "")
                Else
                    Rs.Close()
                    ' A chit payment can span several rows. The SavNo of each row is joined with
                    ' commas (for example "12,15"), and the narration is taken from the last row
                    ' read.
                    Rs = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(IRefNo) & " and RecIssNo=" & Val(Xa) & " and yearcontrol='" & Replace(Trim(Col_Chit), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & PrintDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='CH'", TranCon)
                    R = 0
                    While Rs.Read = True
                        ABill = "CHIT"
                        If Trim(ChqStr) <> "" Then
                            ChqStr = ChqStr & ","
                        End If
                        ChqStr = ChqStr & Trim(Rs("SavNo") & "")
                        ANarration = Trim(Rs("Remarks") & "")
                        R = R + 1
                    End While
                    Rs.Close()
                    ' This query has no Flag filter, so it counts every live row for the entry in
                    ' R and takes the narration from the last one. A chit prefix is then added in
                    ' front of that narration.
                    Rs = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(IRefNo) & " and RecIssNo=" & Val(Xa) & " and yearcontrol='" & Replace(Trim(Col_Chit), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & PrintDate.ToString("dd/MMM/yyyy") & "'", TranCon)
                    R = 0
                    While Rs.Read = True
                        ANarration = Trim(Rs("Remarks") & "")
                        R = R + 1
                    End While
                    Rs.Close()

                    ' The GoTo skips the CASH fallback only for chit payments. Any entry that
                    ' matched none of the four flags is printed as CASH, even when this last query
                    ' found no rows.
                    If ABill = "CHIT" Then
                        ANarration = ChqStr + " " + ANarration
                        If R > 0 Then
                            GoTo HH
                        End If
                    End If
                    ABill = "CASH"
                End If
            End If
        End If
HH:


        ' The layout is row based: a row's top is PrintRecCount * 20 + Y. The copy is drawn at
        ' (PrintRecCount + 28) * 20 + Y. For example, row 1 gives 104 for the first copy and 664
        ' for the second.
        Y = 84
        LineGap = 40
        SubHead = New Font("Times New Roman", 20, FontStyle.Bold)
        PrintRecCount = PrintRecCount + 1
        PrnSpace = ABill

        xrect = New RectangleF(LineGap + 5, PrintRecCount * 20 + Y, 720, 40)
        e.Graphics.DrawString(PrnSpace, MainHead, Brushes.Black, xrect, trand2)

        xrect = New RectangleF(LineGap + 5, (PrintRecCount + 28) * 20 + Y, 720, 40)
        e.Graphics.DrawString(PrnSpace, MainHead, Brushes.Black, xrect, trand2)


        Dim ReceiptNo As Double = 0

        PrintRecCount = PrintRecCount + 2
        ' The value read from the second line of the file is printed as the receipt number, and
        ' the date is right-aligned on the same row.
        PrnSpace = Xa
        xrect = New RectangleF(LineGap + 5 + 50, PrintRecCount * 20 + Y + 5, 200, 20)
        e.Graphics.DrawString(PrnSpace, MainHead, Brushes.Black, xrect, trand)

        xrect = New RectangleF(LineGap + 5 + 50, (PrintRecCount + 28) * 20 + Y + 5, 200, 20)
        e.Graphics.DrawString(PrnSpace, MainHead, Brushes.Black, xrect, trand)

        PrnSpace = Format(PrintDate, "dd.MM.yyyy")
        xrect = New RectangleF(LineGap + 5, PrintRecCount * 20 + Y + 5, 550, 20)
        e.Graphics.DrawString(PrnSpace, MainHead, Brushes.Black, xrect, trand1)

        xrect = New RectangleF(LineGap + 5, (PrintRecCount + 28) * 20 + Y + 5, 550, 20)
        e.Graphics.DrawString(PrnSpace, MainHead, Brushes.Black, xrect, trand1)

        ' The payer is found through the first MemberTrans row for the entry. Customer is read
        ' over MainCon, while MemberTrans is named with the TRANDB prefix.
        Rs1 = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.MemberTrans S where refno=" & Val(IRefNo) & " and RecIssNo=" & Val(Xa) & " and yearcontrol='" & Replace(Trim(Col_Chit), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & PrintDate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        Dim Semail, SAddress, SubNoIds As String
        Semail = ""
        SAddress = ""
        SubNoIds = ""


        If Rs1.Read = True Then
            ' Semail holds the name line, with "Mr/Ms" used when no salutation is stored. SAddress
            ' holds the contact numbers, with ", " placed between cell and phone only when both
            ' are present. If no customer is found, all three strings stay empty.
            PrnSpace = IIf(Trim(Rs1("Salutation") & "") = "", "Mr/Ms", Trim(Rs1("Salutation") & "")) & " : " & Rs1("Cusname") & ""
            Semail = PrnSpace
            PrnSpace = Trim(Rs1("Cell") & "")
            If Trim(PrnSpace) <> "" And Trim(Rs1("Phone") & "") <> "" Then
                PrnSpace = PrnSpace + ", "
            End If
            PrnSpace = Trim(PrnSpace) + Trim(Rs1("Phone") & "")
            SAddress = Trim(PrnSpace)
            SubNoIds = Trim(Rs1("EmployeeNo") & "")
        End If


        PrintRecCount = PrintRecCount + 2
        PrnSpace = "Received with thanks from "
        xrect = New RectangleF(LineGap + 5 + 10, PrintRecCount * 20 + Y, 740, 40)
        e.Graphics.DrawString(PrnSpace, MyFont16, Brushes.Black, xrect, trand)

        xrect = New RectangleF(LineGap + 5 + 10, (PrintRecCount + 28) * 20 + Y, 740, 40)
        e.Graphics.DrawString(PrnSpace, MyFont16, Brushes.Black, xrect, trand)


        PrnSpace = Semail
        xrect = New RectangleF(LineGap + 5 + 250, PrintRecCount * 20 + Y, 500, 40)
        e.Graphics.DrawString(PrnSpace, MyFont16b, Brushes.Black, xrect, trand)

        xrect = New RectangleF(LineGap + 5 + 250, (PrintRecCount + 28) * 20 + Y, 500, 40)
        e.Graphics.DrawString(PrnSpace, MyFont16b, Brushes.Black, xrect, trand)


        CRemarks = ""
        Dim DDiscount As Double = 0
        R = 0
        Dim RDiscount As Double = 0
        Dim TotalBill As Double = 0
        DDiscount = 0
        ' The amount is a signed sum over MemberTrans: RecIss 'R' adds and anything else
        ' subtracts. It is grouped by BillTypes, and only the first group read is printed. The
        ' Discount column is the same signed sum over Collection rows with flag LS, repeated on
        ' every group row.
        Rs = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,BillTypes,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(IRefNo) & " and RecIssNo=" & Val(Xa) & " and yearcontrol='" & Replace(Trim(Col_Chit), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & PrintDate.ToString("dd/MMM/yyyy") & "' ) Discount " & _
                    " from MemberTrans S where refno=" & Val(IRefNo) & " and RecIssNo=" & Val(Xa) & " and yearcontrol='" & Replace(Trim(Col_Chit), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & PrintDate.ToString("dd/MMM/yyyy") & "' group by billTypes ", TranCon)
        If Rs.Read = True Then

            ' The printed total is amount plus discount. For example, Amount 900 and Discount 100
            ' give TotalBill 1000.
            PrnSpace = Val(Rs("Amount") & "") + Val(Rs("Discount") & "")
            DDiscount = Val(Rs("discount") & "")

            TotalBill = Val(PrnSpace)
            Dim Bstr As String

            Bstr = ""
            ' A negative net, such as a refund, is turned into words from its absolute value, so
            ' the words never carry a sign. The figure printed below keeps the sign.
            If Val(TotalBill) < 0 Then
                Bstr = SKPer.NoToWord(Val(TotalBill) * -1)
            Else
                Bstr = SKPer.NoToWord(Val(TotalBill))
            End If
            PrnSpace = Bstr

            ' PrnSpace is cleared so the Sub.No prefix is added only when EmployeeNo was found.
            PrnSpace = ""

            PrintRecCount = PrintRecCount + 2
            If Trim(SubNoIds) <> "" Then
                PrnSpace = "Sub.No : " + SubNoIds + ", "
            End If
            ' This line can wrap within its 80-unit-high rectangle, so the row counter moves on by
            ' 3 afterwards instead of 2.
            PrnSpace = PrnSpace & "Mobile No : " + SAddress & " a sum of " & Bstr & ""
            xrect = New RectangleF(LineGap + 5 + 10, PrintRecCount * 20 + Y, 740, 80)
            e.Graphics.DrawString(PrnSpace, MyFont16, Brushes.Black, xrect, trand)

            xrect = New RectangleF(LineGap + 5 + 10, (PrintRecCount + 28) * 20 + Y, 740, 80)
            e.Graphics.DrawString(PrnSpace, MyFont16, Brushes.Black, xrect, trand)

            PrnSpace = "towards "
            PrintRecCount = PrintRecCount + 3
            xrect = New RectangleF(LineGap + 5 + 10, PrintRecCount * 20 + Y, 625, 80)
            e.Graphics.DrawString(PrnSpace, MyFont16, Brushes.Black, xrect, trand)

            xrect = New RectangleF(LineGap + 5 + 10, (PrintRecCount + 28) * 20 + Y, 625, 80)
            e.Graphics.DrawString(PrnSpace, MyFont16, Brushes.Black, xrect, trand)

            PrnSpace = Trim(Rs("BillTypes") & "") + "."
            xrect = New RectangleF(LineGap + 5 + 90, PrintRecCount * 20 + Y, 700, 80)
            e.Graphics.DrawString(PrnSpace, MyFont16b, Brushes.Black, xrect, trand)

            xrect = New RectangleF(LineGap + 5 + 90, (PrintRecCount + 28) * 20 + Y, 700, 80)
            e.Graphics.DrawString(PrnSpace, MyFont16b, Brushes.Black, xrect, trand)



            ' The figure is rounded to whole rupees and shown with group separators and no
            ' decimals.
            PrnSpace = "Rs. " & Format(Val(TotalBill), "##,##,##,##,###") & "/-"
            PrintRecCount = PrintRecCount + 2
            xrect = New RectangleF(LineGap + 5 + 10, PrintRecCount * 20 + Y, 675, 40)
            e.Graphics.DrawString(PrnSpace, SubHead, Brushes.Black, xrect, trand1)

            xrect = New RectangleF(LineGap + 5 + 10, (PrintRecCount + 28) * 20 + Y, 675, 40)
            e.Graphics.DrawString(PrnSpace, SubHead, Brushes.Black, xrect, trand1)

            CItemList(0) = ANarration
            ' The mode and cheque text is padded or cut to exactly 30 characters with LSet, and
            ' the amount is right-aligned in 13 characters with RSet.
            CItemList(6) = LSet(Trim(ABill) & " " & Trim(ChqStr), 30)
            CItemList(7) = RSet(Format(Val(TotalBill), "0.00"), 13)
            PrnSpace = CItemList(6)
            ' The mode/cheque line is drawn only when there is a cheque, reference or chit number.
            ' The counter is then advanced so the narration moves down one row. Both lines sit 8
            ' units above the normal row position.
            If Trim(ChqStr) <> "" Then
                xrect = New RectangleF(LineGap + 5 + 10 + 0, PrintRecCount * 20 + (Y - 8), 500, 40)
                e.Graphics.DrawString(PrnSpace, MyFont12, Brushes.Black, xrect, trand)

                xrect = New RectangleF(LineGap + 5 + 10 + 0, (PrintRecCount + 28) * 20 + (Y - 8), 500, 40)
                e.Graphics.DrawString(PrnSpace, MyFont12, Brushes.Black, xrect, trand)

                PrintRecCount = PrintRecCount + 1
            End If
            BillStr = CItemList(0) & " " & CItemList(6) & " " & CItemList(7)


            PrnSpace = Trim(CItemList(0))

            xrect = New RectangleF(LineGap + 5 + 10 + 0, PrintRecCount * 20 + (Y - 8), 500, 80)
            e.Graphics.DrawString(PrnSpace, MyFont12, Brushes.Black, xrect, trand)

            xrect = New RectangleF(LineGap + 5 + 10 + 0, (PrintRecCount + 28) * 20 + (Y - 8), 500, 80)
            e.Graphics.DrawString(PrnSpace, MyFont12, Brushes.Black, xrect, trand)


        Else
            ' When MemberTrans has no rows for the selection, nothing is drawn past the header
            ' rows. The reader is closed and the drawing objects are released before leaving.
            MsgBox("Invalid Entry")
            Rs.Close()
            FileClose(1)
            DisposeAll(objpen, Brs, MainHead, SubHead, MyFont, MyFont6, MyFont6b, MyFont8, MyFont8b, MyFont10, MyFont10b, _
                MyFont11, MyFont11b, MyFont12, MyFont12b, MyFont14, MyFont14b, MyFont16, MyFont16b)
            Exit Sub
        End If
        ' DisposeAll releases the pen, brush and fonts created above once drawing is finished.
        e.HasMorePages = NewPage
        DisposeAll(objpen, Brs, MainHead, SubHead, MyFont, MyFont6, MyFont6b, MyFont8, MyFont8b, MyFont10, MyFont10b, _
            MyFont11, MyFont11b, MyFont12, MyFont12b, MyFont14, MyFont14b, MyFont16, MyFont16b)

    End Sub

    Private Sub TxtSubNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSubNo.TextChanged

    End Sub


    ''' <summary>
    ''' Passes the box that just gained focus to BackColorSk with the value 1.
    ''' </summary>
    Private Sub TxtPrefix_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPrefix.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
