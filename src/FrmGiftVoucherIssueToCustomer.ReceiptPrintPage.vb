' Prints a two-copy payment receipt for one transaction, which is identified by five values read
' from SupSalPrint.txt in the program's current directory. The key then drives a series of
' queries. Collection rows choose the payment mode and remarks, Customer gives the payer's name
' and phone numbers, and MemberTrans gives the amount and the bill type. Every item is drawn twice
' on the same page, and the second copy sits 28 rows (560 units) below the first. A text-entry
' handler at the end sets the back colour of TxtPrefix through BackColorSk.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Windows.Forms.ListView

Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    Private Sub SKPrint_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        Dim AcNo As Double, RefNo As Double, RecNam As String, ChqNo As String, ChqDat As Date, nTotAmt As Double, nGAmount As Double
        Dim strPrint As String = "", BillPrefix As Boolean = False, nSNo As Integer, sFormat As New StringFormat(), FRect As New RectangleF(80, 0, 150, 15), bPen As New Pen(Color.Black, 1)
        nSNo = 0
        sFormat.Alignment = StringAlignment.Near
        sFormat.FormatFlags = StringFormatFlags.LineLimit
        Dim sRight As New StringFormat
        sRight.Alignment = StringAlignment.Far
        sRight.FormatFlags = StringFormatFlags.LineLimit
        Dim ACenter As New StringFormat
        ACenter.Alignment = StringAlignment.Center
        ACenter.FormatFlags = StringFormatFlags.LineLimit
        Dim fontAddress6 As New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        Dim fontAddressB6 As New Font("BebasNeue-Bold", 6, FontStyle.Bold)
        Dim fontAddress8 As New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        Dim fontAddressB8 As New Font("BebasNeue-Bold", 8, FontStyle.Bold)
        Dim fontAddress9 As New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        Dim fontAddressB9 As New Font("BebasNeue-Bold", 9, FontStyle.Bold)
        Dim fontAddress10 As New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        Dim fontAddressB10 As New Font("BebasNeue-Bold", 10, FontStyle.Bold)
        Dim fontAddress11 As New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        Dim fontAddressB11 As New Font("BebasNeue-Bold", 11, FontStyle.Bold)
        Dim fontAddress12 As New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        Dim fontAddressB12 As New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        Dim fontAddress14 As New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        Dim fontAddressB14 As New Font("BebasNeue-Bold", 14, FontStyle.Bold)

        Dim fontRecName As Font = New Font("Times New Roman", 16, FontStyle.Bold)
        Dim fontAck As Font = New Font("Lucida Console", 10, FontStyle.Bold)
        Dim solidBrush As SolidBrush = New SolidBrush(Color.Black)
        Dim TtRefnum(10), IssRecFlag As String

        Dim nDisCount As Double, ACName As String = "", strUnit As String, Remarks As String, strMobile As String, strEmail As String, SubNo As String
        Dim SQl As String = "", Rs, Rs1, TRRs As SqlDataReader, TAmount As Double, nAmount As Double, Card As String
        ' The file's first five lines each carry a value after their first colon, and any further
        ' lines are read but ignored. The file is closed before any query runs, so the data reader
        ' and the file are never open at the same time.
        FileOpen(1, conset.SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Default, Len(1))
        Dim i As Integer
        i = 0
        nDisCount = 0
        Do While Not EOF(1)
            i = i + 1
            conset.ap = LineInput(1)
            If i = 1 Then
                ' When a line has no colon, InStr returns 0 and Mid starts at 1, so the whole line
                ' is taken. For example, "Ref:125" gives "125". Assigning to a Double converts the
                ' text, so text that is not numeric raises an error here.
                AcNo = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf i = 2 Then
                RefNo = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf i = 3 Then
                RecNam = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf i = 4 Then
                SubNo = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf i = 5 Then
                Dim stDate As DateTime
                ' The date text is parsed, written back as dd/MMM/yyyy and parsed again. This
                ' drops any time of day, so later rdate comparisons match on the whole day.
                stDate = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                ChqDat = CDate(stDate.ToString("dd/MMM/yyyy"))
            End If
        Loop
        FileClose(1)
        ' Single quotes are doubled so the value can sit inside the quoted SQL literal: A'B
        ' becomes A''B.
        SubNo = Replace(SubNo, "'", "''")
        nSNo = 0
        nGAmount = 0
        Remarks = ""
        strPrint = ""
        Dim TtRN1(10) As String
        ' The payment mode is found by probing Collection for flags in the fixed order R, Q, O,
        ' CH. The first flag with a matching row wins, so a key that has both R and Q rows prints
        ' as CARD. Every probe shares the same filter: refno, RecIssNo, yearcontrol and rdate,
        ' with de not 'Y'.
        SQl = "Select (Select top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(AcNo) & " and RecIssNo=" & Val(RefNo) & " and yearcontrol='" & Trim(SubNo) & "' and isnull(de,'')<>'Y' and rdate='" & ChqDat.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'"
        Rs = conset.SKDATA(SQl, conset.TranCon)
        If Rs.Read Then
            Card = "CARD"
            ChqNo = Trim(Rs("ChqNo") & "")
            ' For CARD and ONLINE, the remarks begin with the customer name looked up in the main
            ' database. CHEQUE uses the Remarks column alone.
            Remarks = Trim(Rs("AcName") & "") & " " & Trim(Rs("Remarks") & "")
        Else
            Rs.Close()
            SQl = "Select (Select top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(AcNo) & " and RecIssNo=" & Val(RefNo) & " and yearcontrol='" & Trim(SubNo) & "' and isnull(de,'')<>'Y' and rdate='" & ChqDat.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'"
            Rs = conset.SKDATA(SQl, conset.TranCon)
            If Rs.Read Then
                Card = "CHEQUE"
                ChqNo = Trim(Rs("ChqNo") & "")
                Remarks = Trim(Rs("Remarks") & "")
            Else
                Rs.Close()
                SQl = "Select (Select top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(AcNo) & " and RecIssNo=" & Val(RefNo) & " and yearcontrol='" & Trim(SubNo) & "' and isnull(de,'')<>'Y' and rdate='" & ChqDat.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'"
                Rs = conset.SKDATA(SQl, conset.TranCon)
                If Rs.Read Then
                    Card = "ONLINE"
                    ChqNo = Trim(Rs("ChqNo") & "")
                    Remarks = Trim(Rs("AcName") & "") & " " & Trim(Rs("Remarks") & "")
                Else
                    Rs.Close()
                    SQl = "Select (Select top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(AcNo) & " and RecIssNo=" & Val(RefNo) & " and yearcontrol='" & Trim(SubNo) & "' and isnull(de,'')<>'Y' and rdate='" & ChqDat.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='CH'"
                    Rs = conset.SKDATA(SQl, conset.TranCon)
                    ' R counts the CH rows read. ChqNo then collects each row's SavNo value.
                    R = 0
                    Do While Rs.Read
                        Card = "CHIT"
                        ' Numbers are joined with commas, so SavNo values 12 and 15 give "12,15".
                        ' ChqNo starts as Nothing and Trim returns "" for it, so no comma comes
                        ' before the first number.
                        If Trim(ChqNo) <> "" Then ChqNo = ChqNo & ","
                        ChqNo = ChqNo & Trim(Rs("SavNo") & "")
                        Remarks = Trim(Rs("Remarks") & "")
                        R = R + 1
                    Loop
                    Rs.Close()
                    ' This query has no flag filter, so Remarks ends up holding the last matching
                    ' row's remarks whatever its flag. That replaces the chit remarks taken above.
                    SQl = "Select (Select top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(AcNo) & " and RecIssNo=" & Val(RefNo) & " and yearcontrol='" & Trim(SubNo) & "' and isnull(de,'')<>'Y' and rdate='" & ChqDat.ToString("dd/MMM/yyyy") & "'"
                    Rs = conset.SKDATA(SQl, conset.TranCon)
                    R = 0
                    Do While Rs.Read
                        Remarks = Trim(Rs("Remarks") & "")
                        R = R + 1
                    Loop
                    Rs.Close()
                    ' The unfiltered query includes the CH rows, so R is above zero whenever Card
                    ' became CHIT, and the jump keeps CHIT. With no CH rows, Card falls through to
                    ' CASH.
                    If Card = "CHIT" Then
                        Remarks = ChqNo & " " & Remarks
                        If R > 0 Then GoTo LSPrint
                    End If
                    Card = "CASH"
                End If
            End If
        End If
LSPrint:
        ' This close covers the CARD, CHEQUE and ONLINE branches, which leave the reader open. On
        ' the CHIT and CASH path the reader is already closed, and SqlDataReader.Close accepts a
        ' repeated call.
        Rs.Close()
        Dim YStart As Integer, XStart As Integer, fontRecNameSmall As Font = New Font("Times New Roman", 20, FontStyle.Bold)
        Dim nH As Double
        ' Rows are 20 units apart and start at YStart. nSNo is the current row, and each copy is
        ' drawn again at nSNo + 28. For example, the mode line at nSNo = 1 lands at y = 104, and
        ' its copy lands at y = 664.
        YStart = 84
        XStart = 40
        nSNo = nSNo + 1
        strPrint = Card
        ' A 720-wide rectangle with centre alignment puts the mode word in the middle of the
        ' receipt width.
        FRect = New System.Drawing.RectangleF(XStart + 5, (nSNo * 20) + YStart, 720, 40)
        e.Graphics.DrawString(strPrint, fontRecName, System.Drawing.Brushes.Black, FRect, ACenter)
        '                                ------------- 2nd Format Print
        FRect = New System.Drawing.RectangleF(XStart + 5, ((nSNo + 28) * 20) + YStart, 720, 40)
        e.Graphics.DrawString(strPrint, fontRecName, System.Drawing.Brushes.Black, FRect, ACenter)
        nH = 0
        nSNo = nSNo + 2
        strPrint = RefNo
        FRect = New System.Drawing.RectangleF(XStart + 5 + 50, (nSNo * 20) + (YStart + 5), 200, 20)
        e.Graphics.DrawString(strPrint, fontRecName, System.Drawing.Brushes.Black, FRect, sFormat)
        '                                ------------- 2nd Format Print
        FRect = New System.Drawing.RectangleF(XStart + 5 + 50, ((nSNo + 28) * 20) + (YStart + 5), 200, 20)
        e.Graphics.DrawString(strPrint, fontRecName, System.Drawing.Brushes.Black, FRect, sFormat)
        ' The date is right-aligned in a 550-wide rectangle on the same row as the left-aligned
        ' reference number, so the two share one line.
        strPrint = Format(ChqDat, "dd.MM.yyyy")
        FRect = New System.Drawing.RectangleF(XStart + 5, (nSNo * 20) + (YStart + 5), 550, 20)
        e.Graphics.DrawString(strPrint, fontRecName, System.Drawing.Brushes.Black, FRect, sRight)
        '                                ------------- 2nd Format Print
        FRect = New System.Drawing.RectangleF(XStart + 5, ((nSNo + 28) * 20) + (YStart + 5), 550, 20)
        e.Graphics.DrawString(strPrint, fontRecName, System.Drawing.Brushes.Black, FRect, sRight)
        ' The customer code comes from the first MemberTrans row for the same key, and Customer is
        ' read on the main connection. If no customer matches, Name, MobNo and SubEMP stay empty
        ' and blank values are printed.
        Rs1 = conset.SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & conset.TRANDB & ".Dbo.MemberTrans S where refno=" & Val(AcNo) & " and RecIssNo=" & Val(RefNo) & " and yearcontrol='" & Trim(SubNo) & "' and isnull(de,'')<>'Y' and rdate='" & ChqDat.ToString("dd/MMM/yyyy") & "') ", conset.MainCon)
        Dim Name As String = "", MobNo As String = "", SubEMP As String = ""
        If Rs1.Read = True Then
            ' An empty Salutation is replaced by "Mr/Ms" before the customer name.
            strPrint = IIf(Trim((Rs1("Salutation") & "")) = "", "Mr/Ms", Trim((Rs1("Salutation") & ""))) & " : " & Rs1("Cusname") & ""
            Name = strPrint
            strPrint = Trim((Rs1("Cell") & ""))
            ' Cell and Phone are joined with ", " only when both are present. If only one exists,
            ' it prints alone.
            If strPrint <> "" And Trim((Rs1("Phone") & "")) <> "" Then strPrint = strPrint & ", "
            strPrint = Trim(strPrint) & Trim((Rs1("Phone") & ""))
            MobNo = Trim(strPrint)
            SubEMP = Trim((Rs1("EmployeeNo") & ""))
        End If
        Rs1.Close()
        nSNo = nSNo + 2
        strPrint = "Received with thanks from "
        FRect = New System.Drawing.RectangleF(XStart + 5 + 10, (nSNo * 20) + YStart, 740, 40)
        e.Graphics.DrawString(strPrint, fontAddress14, System.Drawing.Brushes.Black, FRect, sFormat)
        '                                ------------- 2nd Format Print
        FRect = New System.Drawing.RectangleF(XStart + 5 + 10, ((nSNo + 28) * 20) + YStart, 740, 40)
        e.Graphics.DrawString(strPrint, fontAddress14, System.Drawing.Brushes.Black, FRect, sFormat)

        strPrint = Name
        ' The name is drawn in bold on the same row as the "Received with thanks from" label, 250
        ' units to its right.
        FRect = New System.Drawing.RectangleF(XStart + 5 + 250, (nSNo * 20) + YStart, 500, 40)
        e.Graphics.DrawString(strPrint, fontAddressB14, System.Drawing.Brushes.Black, FRect, sFormat)
        '                                ------------- 2nd Format Print
        FRect = New System.Drawing.RectangleF(XStart + 5 + 250, ((nSNo + 28) * 20) + YStart, 500, 40)
        e.Graphics.DrawString(strPrint, fontAddressB14, System.Drawing.Brushes.Black, FRect, sFormat)

        strPrint = ""
        nDisCount = 0
        R = 0
        Dim nAmt As Double
        nAmt = 0 : nDisCount = 0 : nGAmount = 0
        ' Amounts are summed per BillTypes, adding rows with reciss 'R' and subtracting all
        ' others. The Discount subquery sums the LS rows of Collection with the same sign rule and
        ' repeats on every group row. Only the first group is read, so when there are several bill
        ' types only one is printed.
        SQl = "Select sum(case when reciss='R' then amount else -amount end) Amount,BillTypes,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(AcNo) & " and RecIssNo=" & Val(RefNo) & " and yearcontrol='" & Trim(SubNo) & "' and isnull(de,'')<>'Y' and rdate='" & ChqDat.ToString("dd/MMM/yyyy") & "' ) Discount  from MemberTrans S where refno=" & Val(AcNo) & " and RecIssNo=" & Val(RefNo) & " and yearcontrol='" & Trim(SubNo) & "' and isnull(de,'')<>'Y' and rdate='" & ChqDat.ToString("dd/MMM/yyyy") & "' group by billTypes "
        Rs = conset.SKDATA(SQl, conset.TranCon)
        If Rs.Read Then
            ' The printed amount is the group amount plus the discount. For example, Amount 950
            ' and Discount 50 print as 1000. A null column becomes "" and Val turns it into 0.
            strPrint = Val(Rs("Amount") & "") + Val(Rs("Discount") & "")
            nDisCount = Val(Rs("discount") & "")
            nAmount = Val(strPrint)
            Dim NetAmt1 As String, sVal As String = ""
            ' NoToWord is given the absolute value, so a negative total still produces words for
            ' its size.
            If Val(nAmount) < 0 Then
                NetAmt1 = conset.SKPer.NoToWord(Val(nAmount) * -1)
            Else
                NetAmt1 = conset.SKPer.NoToWord(Val(nAmount))
            End If
            strPrint = NetAmt1
            strPrint = ""
            nSNo = nSNo + 2
            ' The "Sub.No" prefix appears only when the customer has an EmployeeNo.
            If Trim(SubEMP) <> "" Then strPrint = "Sub.No : " & SubEMP & ", "
            strPrint = strPrint & "Mobile No : " & MobNo & " a sum of " & NetAmt1
            ' The 80-high rectangle lets a long amount-in-words wrap onto further lines. For that
            ' reason nSNo then moves down 3 rows instead of 2.
            FRect = New System.Drawing.RectangleF(XStart + 5 + 10, (nSNo * 20) + YStart, 740, 80)
            e.Graphics.DrawString(strPrint, fontAddress14, System.Drawing.Brushes.Black, FRect, sFormat)
            '                                ------------- 2nd Format Print
            FRect = New System.Drawing.RectangleF(XStart + 5 + 10, ((nSNo + 28) * 20) + YStart, 740, 80)
            e.Graphics.DrawString(strPrint, fontAddress14, System.Drawing.Brushes.Black, FRect, sFormat)
            strPrint = "towards "
            nSNo = nSNo + 3
            FRect = New System.Drawing.RectangleF(XStart + 5 + 10, (nSNo * 20) + YStart, 625, 80)
            e.Graphics.DrawString(strPrint, fontAddress14, System.Drawing.Brushes.Black, FRect, sFormat)
            '                                ------------- 2nd Format Print
            FRect = New System.Drawing.RectangleF(XStart + 5 + 10, ((nSNo + 28) * 20) + YStart, 625, 80)
            e.Graphics.DrawString(strPrint, fontAddress14, System.Drawing.Brushes.Black, FRect, sFormat)
            ' The bill type is drawn in bold 80 units to the right of the "towards" label, on the
            ' same row.
            strPrint = Trim(Rs("BillTypes") & "") & "."
            FRect = New System.Drawing.RectangleF(XStart + 5 + 90, (nSNo * 20) + YStart, 700, 80)
            e.Graphics.DrawString(strPrint, fontAddressB14, System.Drawing.Brushes.Black, FRect, sFormat)
            '                                ------------- 2nd Format Print
            FRect = New System.Drawing.RectangleF(XStart + 5 + 90, ((nSNo + 28) * 20) + YStart, 700, 80)
            e.Graphics.DrawString(strPrint, fontAddressB14, System.Drawing.Brushes.Black, FRect, sFormat)
            '''''NET AMOUNT
            strPrint = "Rs. " & Format(Val(nAmount), "##,##,##,##,###") & "/-"
            nSNo = nSNo + 2
            FRect = New System.Drawing.RectangleF(XStart + 5 + 10, (nSNo * 20) + YStart, 675, 40)
            e.Graphics.DrawString(strPrint, fontRecNameSmall, System.Drawing.Brushes.Black, FRect, sRight)
            '                                ------------- 2nd Format Print
            FRect = New System.Drawing.RectangleF(XStart + 5 + 10, ((nSNo + 28) * 20) + YStart, 675, 40)
            e.Graphics.DrawString(strPrint, fontRecNameSmall, System.Drawing.Brushes.Black, FRect, sRight)
            TtRN1(0) = Remarks
            ' LSet pads or cuts the mode-and-number text to exactly 30 characters, and RSet
            ' right-aligns the amount in 13 characters.
            TtRN1(6) = LSet(Trim(Card) & " " & Trim(ChqNo), 30)
            TtRN1(7) = RSet(Format(Val(nAmount), "0.00"), 13)
            strPrint = TtRN1(6)
            ' The mode-and-number line is drawn only when there is a number. nSNo then advances,
            ' so the remarks move down one row.
            If Trim(ChqNo) <> "" Then
                FRect = New System.Drawing.RectangleF(XStart + 5 + 10 + 0, (nSNo * 20) + (YStart - 8), 500, 40)
                e.Graphics.DrawString(strPrint, fontAddress11, System.Drawing.Brushes.Black, FRect, sFormat)
                '                                ------------- 2nd Format Print
                FRect = New System.Drawing.RectangleF(XStart + 5 + 10 + 0, ((nSNo + 28) * 20) + (YStart - 8), 500, 40)
                e.Graphics.DrawString(strPrint, fontAddress11, System.Drawing.Brushes.Black, FRect, sFormat)
                nSNo = nSNo + 1
            End If
            strPrint = TtRN1(0) & " " & TtRN1(6) & " " & TtRN1(7)
            strPrint = Trim(TtRN1(0))
            FRect = New System.Drawing.RectangleF(XStart + 5 + 10 + 0, (nSNo * 20) + (YStart - 8), 500, 80)
            e.Graphics.DrawString(strPrint, fontAddress11, System.Drawing.Brushes.Black, FRect, sFormat)
            '                                ------------- 2nd Format Print
            FRect = New System.Drawing.RectangleF(XStart + 5 + 10 + 0, ((nSNo + 28) * 20) + (YStart - 8), 500, 80)
            e.Graphics.DrawString(strPrint, fontAddress11, System.Drawing.Brushes.Black, FRect, sFormat)
        Else
            ' Reached when MemberTrans has no row for the key. The mode, reference and date drawn
            ' earlier remain on the page, while the amount, words and remarks are not drawn.
            MsgBox("Invalid Entry")
            Rs.Close()
            FileClose(1)
            DisposeAll(sFormat, sRight, ACenter, bPen, solidBrush, fontRecName, fontAck, fontRecNameSmall, fontAddress6, fontAddressB6, fontAddress8, fontAddressB8, fontAddress9, fontAddressB9, fontAddress10, fontAddressB10, fontAddress11, fontAddressB11, fontAddress12, fontAddressB12, fontAddress14, fontAddressB14)
            Exit Sub
        End If
        Rs.Close()
        ' The receipt is always a single page.
        e.HasMorePages = False
        ' The formats, pen, brush and fonts created in this handler are passed to DisposeAll on
        ' both exit paths.
        DisposeAll(sFormat, sRight, ACenter, bPen, solidBrush, fontRecName, fontAck, fontRecNameSmall, fontAddress6, fontAddressB6, fontAddress8, fontAddressB8, fontAddress9, fontAddressB9, fontAddress10, fontAddressB10, fontAddress11, fontAddressB11, fontAddress12, fontAddressB12, fontAddress14, fontAddressB14)
    End Sub

    Private Sub TxtSubNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSubNo.TextChanged

    End Sub

    Private Sub TxtPrefix_Enter(sender As System.Object, e As System.EventArgs) Handles TxtPrefix.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
