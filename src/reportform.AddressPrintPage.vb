' Draws one printed page in one of three layouts: a single customer address cover with a barcode,
' a greetings address block, or a two-column sticker sheet from LstSticker. The layout is chosen
' by testing CoverPrintYN first and then Greetings; if neither is set, sticker printing runs. The
' cover and greetings layouts each end the job after one page. Sticker printing spans pages
' through the shared Currow field, which the handler advances and reads again on the next
' PrintPage call, so Currow must point at the first row before printing starts. The cover and
' greetings layouts fetch the customer record whose code is in column 12 of an LstAll row.
Imports System.Data.SqlClient

Partial Friend Class reportform
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs once per page, and each call sets HasMorePages to end the job or ask for another page.
    ''' PrintPageUnit is called with the same arguments before any drawing happens here.
    ''' </summary>
    Private Sub SKPrint_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        Dim intprestartnoleft As Integer
        Dim prnth As Integer, intLoop As Integer, prnstr As String, intNewPage As Integer
        Dim crrow As Integer, crcolumn As Integer
        Dim nlnx As Integer
        Dim ss As String, str As String
        Dim linefont As Font
        Dim linespace As Integer
        Dim Printline As Integer, MaxLineCount As Integer
        ' The cover layout uses the LstAll row at PrnLine. It draws an address only when that row
        ' is checked and column 12 holds a nonzero customer code; otherwise the page is left blank
        ' and the job still ends.
        If CoverPrintYN = True Then
            ss = ""
            Dim p1 As New Pen(Color.Black, 1)
            Dim p2 As New Pen(Color.Black, 0.5)
            Dim dd1 As New Font("Arial", 10, FontStyle.Bold), dd2 As New Font("Arial", 12, FontStyle.Bold), dd3 As New Font("Arial", 14, FontStyle.Bold), dd4 As New Font("Arial", 10, FontStyle.Regular), df As New Font("Times New Roman", 22, FontStyle.Bold), mf As New Font("Lucida Console", 8, FontStyle.Regular)
            Dim stf As New System.Drawing.StringFormat
            stf.Alignment = StringAlignment.Near
            Dim rtf As New System.Drawing.StringFormat
            rtf.Alignment = StringAlignment.Far
            Dim cf As New System.Drawing.StringFormat
            cf.Alignment = StringAlignment.Center
            Dim sa1 As New System.Drawing.RectangleF(80, 0, 150, 15)
            Dim rLine As Integer
            ' rLine counts rows of 25 page units from the top. It starts at 4 and is raised by 2
            ' before the barcode, so the barcode and employee number sit at y = 150.
            rLine = 3
            rLine = rLine + 1
            Dim admlitno As String
            str = ""
            With LstAll
                Printline = PrnLine
                If Val(LstAll.Items(Printline).SubItems(12).Text) > 0 And .Items(Printline).Checked = True Then
                    ' The Tamil query takes the name and address fields from customerT but takes
                    ' cell, phone, employee number and order from Customer, joined on CusCode.
                    ' Both queries alias their columns to the same names, so the drawing code
                    ' below reads either result. An initial gets a trailing dot only when present.
                    ' Rows marked deleted with de = 'Y' are skipped.
                    If ChkTamil.Checked = True Then
                        ss = "select s.SalutationT Salutation,(case when isnull(s.initialT,'')<>'' then isnull(s.initialT,'')+'.' else '' end) + isnull(s.cusnameT,'') CusName,S.DoorNoT DoorNo,s.add1T add1,s.add2T add2,s.add3T add3,s.SofT sof,s.areaT area,s.cityT city,s1.Cell,s1.phone phone,s.pincodeT pincode,s1.employeeno,s1.CusOrder  from customerT s inner join Customer S1 on S1.CusCode=S.CusCode where isnull(s.de,'')<>'Y' and isnull(s1.de,'')<>'Y' and s1.CusCode=" & Val(LstAll.Items(Printline).SubItems(12).Text) & ""
                    Else
                        ss = "select s.Salutation,(case when isnull(s.initial,'')<>'' then isnull(s.initial,'')+'.' else '' end) + isnull(s.cusname,'') CusName,s.DoorNo,s.add1,s.add2,s.add3,s.Sof,s.area,s.city,s.Cell,s.phone,s.pincode,s.employeeno,s.CusOrder from customer s where isnull(s.de,'')<>'Y' and CusCode=" & Val(LstAll.Items(Printline).SubItems(12).Text) & ""
                    End If
                    Dim dtradd As SqlClient.SqlDataReader
                    ' SKDATA returns a reader for the query, and only its first row is used.
                    dtradd = SKDATA(ss, MainCon)
                    If dtradd.Read = True Then
                        admlitno = ""
                        admlitno = Trim(dtradd.Item("EmployeeNo") & "")
                        admlitno = admlitno & vbCrLf & IIf(Trim(dtradd.Item("Salutation") & "") = "", "", Trim(dtradd.Item("Salutation") & "") & ".") & Trim(dtradd.Item("cusname") & "")
                        ss = Trim(dtradd.Item("area") & "")
                        If Trim(ss) <> "" Then
                            admlitno = admlitno & vbCrLf & Trim(ss)
                        End If
                        ss = Trim(dtradd.Item("city") & "")
                        If Trim(ss) <> "" Then
                            If Trim(dtradd.Item("PinCode") & "") <> "" Then
                                ss = ss & "-" & Trim(dtradd.Item("PinCode") & "")
                            End If
                            admlitno = admlitno & vbCrLf & Trim(ss)
                        End If
                        ' The barcode control is given the employee number, then made visible and
                        ' refreshed before its Image is copied onto the page. It is hidden again
                        ' afterwards.
                        Me._c1BarCode.Text = Trim(dtradd.Item("EmployeeNo") & "")
                        Me._c1BarCode.Visible = True
                        Me._c1BarCode.Refresh()
                        rLine = rLine + 2

                        ' The barcode width follows the code length: under 13 characters it is 250
                        ' units wide, otherwise 20 units per character. For example, a
                        ' 15-character code gives 300. The height is fixed at 40.
                        e.Graphics.DrawImage(_c1BarCode.Image, 200, rLine * 25, IIf(Len(Trim(_c1BarCode.Text)) < 13, 250, Len(Trim(_c1BarCode.Text)) * 20), 40)
                        Me._c1BarCode.Visible = False
                        Me._c1BarCode.Refresh()
                        ss = Trim(dtradd.Item("EmployeeNo") & "")

                        ' The employee number is repeated as text in large bold Times at x = 465,
                        ' on the same row as the barcode.
                        e.Graphics.DrawString(ss, df, Brushes.Black, 465, rLine * 25)
                        rLine = rLine + 1


                        rLine = rLine + 1


                        ' When column 8 of the row reads PERSON, the name comes from the record
                        ' with its salutation, and the second line is the Sof field. For other
                        ' rows, both lines come from columns 1 and 2 of the list row.
                        If UCase(Trim(LstAll.Items(Printline).SubItems(8).Text)) = "PERSON" Then
                            ss = IIf(Trim(dtradd.Item("Salutation") & "") = "", "", Trim(dtradd.Item("Salutation") & "") & ".") & Trim(dtradd.Item("cusname") & "")
                            e.Graphics.DrawString(ss, dd2, Brushes.Black, 200, rLine * 25)
                            ss = Trim(dtradd.Item("Sof") & "")
                        Else
                            ss = Trim(LstAll.Items(Printline).SubItems(1).Text)

                            e.Graphics.DrawString(ss, dd2, Brushes.Black, 200, rLine * 25)
                            ss = Trim(LstAll.Items(Printline).SubItems(2).Text)
                        End If
                        ' The second line takes a row only when it has text, so an empty field
                        ' leaves no gap.
                        If Trim(ss) <> "" Then
                            rLine = rLine + 1
                            e.Graphics.DrawString(ss, dd1, Brushes.Black, 200, rLine * 25)
                        End If
                        ' Door number, add1, add2 and add3 are joined into one line. A comma
                        ' follows the door number, single spaces separate the rest, and empty
                        ' leading parts are skipped. For example, door "12", an empty add1 and
                        ' add2 "Main St" give "12, Main St".
                        ss = Trim(dtradd.Item("DOORNO") & "")
                        If Trim(ss) <> "" Then
                            ss = ss & ", " & Trim(dtradd.Item("add1") & "")
                        Else
                            ss = Trim(dtradd.Item("add1") & "")
                        End If
                        If Trim(ss) <> "" Then
                            ss = Trim(ss) & " " & Trim(dtradd.Item("add2") & "")
                        Else
                            ss = Trim(dtradd.Item("add2") & "")
                        End If
                        If Trim(ss) <> "" Then
                            ss = Trim(ss) & " " & Trim(dtradd.Item("add3") & "")
                        Else
                            ss = Trim(dtradd.Item("add3") & "")
                        End If
                        If Trim(ss) <> "" Then
                            rLine = rLine + 1
                            e.Graphics.DrawString(ss, dd1, Brushes.Black, 200, rLine * 25)
                        End If
                        ' Area and city are joined with a comma, and the pin code is added after a
                        ' hyphen only when area or city gave text. For example, "North", "Town"
                        ' and "123" give "North, Town-123".
                        ss = Trim(dtradd.Item("area") & "")
                        If Trim(ss) <> "" Then
                            ss = Trim(ss) & ", " & Trim(dtradd.Item("city") & "")
                        Else
                            ss = Trim(dtradd.Item("city") & "")
                        End If
                        If Trim(ss) <> "" Then
                            If Trim(dtradd.Item("PinCode") & "") <> "" Then
                                ss = ss & "-" & Trim(dtradd.Item("PinCode") & "")
                            End If
                            rLine = rLine + 1
                            e.Graphics.DrawString(ss, dd1, Brushes.Black, 200, rLine * 25)
                        End If
                        ' The contact row is always advanced and drawn, even when empty. A cell
                        ' number takes precedence over a phone number, and the label matches the
                        ' field used.
                        rLine = rLine + 1
                        ss = Trim(dtradd.Item("cell") & "")
                        If Trim(ss) <> "" Then
                            ss = "Cell : " & ss
                        Else
                            ss = Trim(dtradd.Item("Phone") & "")
                            If Trim(ss) <> "" Then
                                ss = "Phone : " & ss
                            End If
                        End If
                        e.Graphics.DrawString(ss, dd2, Brushes.Black, 200, rLine * 25)

                        ss = ""
                        ' Column 14 of the list row selects the label: W for a wedding date, B for
                        ' a birth date. Column 7 holds the date text. Any other code, or an empty
                        ' date, adds no line.
                        If CoverPrintDateYN = True Then
                            If UCase(Trim(LstAll.Items(Printline).SubItems(14).Text)) = "W" And Trim(LstAll.Items(Printline).SubItems(7).Text) <> "" Then

                                ss = "Wedding Date : " & Trim(LstAll.Items(Printline).SubItems(7).Text)

                            ElseIf UCase(Trim(LstAll.Items(Printline).SubItems(14).Text)) = "B" And Trim(LstAll.Items(Printline).SubItems(7).Text) <> "" Then

                                ss = "Birth Date : " & Trim(LstAll.Items(Printline).SubItems(7).Text)

                            End If

                            If Trim(ss) <> "" Then
                                rLine = rLine + 1
                                e.Graphics.DrawString(ss, dd2, Brushes.Black, 200, rLine * 25)
                            End If

                        End If
                    End If
                End If
            End With
            ' Releases the pens and fonts created for this page.
            DisposeAll(p1, p2, dd1, dd2, dd3, dd4, df, mf)

            e.HasMorePages = False
            Exit Sub
        End If
        Dim BB As Integer = 0


        ' The font size comes from TxtFontSize and defaults to 8 when blank or zero. Line spacing
        ' in page units is set per size: 8 gives 10, 10 gives 17, 11 gives 19, 12 gives 21, and
        ' any other size falls back to 10.
        Dim FSIZE As Integer = Val(TxtFontSize.Text)
        If Val(FSIZE) = 0 Then
            FSIZE = 8
        End If
        linefont = New Font("Lucida Console", FSIZE, FontStyle.Bold)
        If Val(FSIZE) = 8 Then
            linespace = 10
        ElseIf Val(FSIZE) = 10 Then
            linespace = 17
        ElseIf Val(FSIZE) = 11 Then
            linespace = 19
        ElseIf Val(FSIZE) = 12 Then
            linespace = 21
        Else
            linespace = 10
        End If
        '**************greetings*************************
        If Greetings = True Then
            ' Greetings reads the LstAll row at Currow, not a LstSticker row. The block's offsets
            ' come from the stored parameters GREETINGSTOP and GREETINGSLEFT. Each drawn line sits
            ' 30 units below the previous one, starting at OTOP because prnth begins at 0.
            BB = Currow
            Dim OTOP As Integer
            Dim OLEFT As Integer
            Dim sss6 As String
            OTOP = Val(SKPARAMCONTROL("GREETINGSTOP", "ParamLong"))
            OLEFT = Val(SKPARAMCONTROL("GREETINGSLEFT", "ParamLong"))
            ' StrStr, MainForm.StrSql and MainForm.RSS are shared fields, so their contents are
            ' replaced by this lookup.
            StrStr = "select *  from customer where cuscode=" & Val(LstAll.Items(BB).SubItems(12).Text)
            MainForm.StrSql = New SqlClient.SqlCommand(StrStr, MainCon)
            ' State is tested as a number, so any state other than Closed (0) closes the
            ' connection first. This keeps the Open below from failing on an already open
            ' connection.
            If MainForm.StrSql.Connection.State Then
                MainForm.StrSql.Connection.Close()
            End If
            MainForm.StrSql.Connection.Open()
            ' The select is executed twice: once by ExecuteNonQuery, whose result is discarded,
            ' and again by ExecuteReader, whose rows are read.
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            ' For company code SRRA8, only the list row's name from column 1 is drawn, and the
            ' fetched record is not read.
            If UCase(Trim(compcode)) = "SRRA8" Then
                sss6 = ""
                sss6 = Trim(LstAll.Items(BB).SubItems(1).Text)
                If Trim(sss6) <> "" Then
                    e.Graphics.DrawString(sss6, TextBox2.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                    prnth = prnth + 1
                End If
            Else
                If MainForm.RSS.Read = True Then
                    sss6 = ""
                    ' If the record's CusName matches the list row's name, ignoring case, the row
                    ' is treated as the group head and gets an MR/MRS/MS prefix. Otherwise the
                    ' list name is drawn first, with the record's CusName on the next line.
                    If Trim(IIf(MainForm.RSS("CusName") & "" = "", "", MainForm.RSS("CusName"))) <> "" Then
                        sss6 = (IIf(MainForm.RSS("CusName") & "" = "", "", MainForm.RSS("CusName")))
                    End If
                    If UCase(Trim(sss6)) = UCase(Trim(LstAll.Items(BB).SubItems(1).Text)) Then
                        'Group Head
                        sss6 = "MR/MRS/MS " & sss6
                        If Trim(sss6) <> " then" Then
                            e.Graphics.DrawString(sss6, TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                            prnth = prnth + 1
                        End If
                    Else
                        sss6 = Trim(LstAll.Items(BB).SubItems(1).Text)
                        If Trim(sss6) <> "" Then
                            e.Graphics.DrawString(sss6, TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                            prnth = prnth + 1
                        End If
                        If Trim(IIf(MainForm.RSS("CusName") & "" = "", "", MainForm.RSS("CusName"))) <> "" Then
                            sss6 = (IIf(MainForm.RSS("CusName") & "" = "", "", MainForm.RSS("CusName")))
                            e.Graphics.DrawString(Trim(sss6), TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                            prnth = prnth + 1
                        End If
                    End If
                    ' Each remaining field gets its own line only when it has text, so the block
                    ' closes up around empty fields. Sof and cof take S/o. and C/o. prefixes, the
                    ' door number joins add1 after a comma, and cell and phone share a line
                    ' separated by three spaces.
                    If Trim(IIf(MainForm.RSS("sof") & "" = "", "", MainForm.RSS("sof"))) <> "" Then
                        sss6 = (IIf(MainForm.RSS("sof") & "" = "", "", "S/o." & MainForm.RSS("sof")))
                        e.Graphics.DrawString(Trim(sss6), TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                        prnth = prnth + 1
                    End If
                    If Trim(IIf(MainForm.RSS("cof") & "" = "", "", MainForm.RSS("cof"))) <> "" Then
                        sss6 = (IIf(MainForm.RSS("cof") & "" = "", "", "C/o." & MainForm.RSS("cof")))
                        e.Graphics.DrawString(Trim(sss6), TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                        prnth = prnth + 1
                    End If
                    If Trim((IIf(MainForm.RSS("DoorNo") & "" = "", "", MainForm.RSS("DoorNo") & ", ")) & (IIf(MainForm.RSS("Add1") & "" = "", "", MainForm.RSS("Add1")))) <> "" Then
                        sss6 = ((IIf(MainForm.RSS("DoorNo") & "" = "", "", MainForm.RSS("DoorNo") & ", ")) & (IIf(MainForm.RSS("Add1") & "" = "", "", MainForm.RSS("Add1"))))
                        e.Graphics.DrawString(Trim(sss6), TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                        prnth = prnth + 1
                    End If
                    If Trim(IIf(MainForm.RSS("add2") & "" = "", "", MainForm.RSS("add2"))) <> "" Then
                        sss6 = (IIf(MainForm.RSS("add2") & "" = "", "", MainForm.RSS("add2")))
                        e.Graphics.DrawString(Trim(sss6), TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                        prnth = prnth + 1
                    End If
                    If Trim(IIf(MainForm.RSS("add3") & "" = "", "", MainForm.RSS("add3"))) <> "" Then
                        sss6 = (IIf(MainForm.RSS("add3") & "" = "", "", MainForm.RSS("add3")))
                        e.Graphics.DrawString(Trim(sss6), TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                        prnth = prnth + 1
                    End If
                    If Trim(IIf(MainForm.RSS("area") & "" = "", "", MainForm.RSS("area"))) <> "" Then
                        sss6 = (IIf(MainForm.RSS("area") & "" = "", "", MainForm.RSS("area")))
                        e.Graphics.DrawString(Trim(sss6), TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                        prnth = prnth + 1
                    End If
                    If Trim(IIf(MainForm.RSS("city") & "" = "", "", MainForm.RSS("city"))) <> "" Then
                        sss6 = (IIf(MainForm.RSS("city") & "" = "", "", MainForm.RSS("city")))
                        e.Graphics.DrawString(Trim(sss6), TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                        prnth = prnth + 1
                    End If
                    If Trim((IIf(MainForm.RSS("cell") & "" = "", "", MainForm.RSS("cell") & "   ")) & (IIf(MainForm.RSS("phone") & "" = "", "", MainForm.RSS("phone")))) <> "" Then
                        sss6 = ((IIf(MainForm.RSS("cell") & "" = "", "", MainForm.RSS("cell") & "   ")) & (IIf(MainForm.RSS("phone") & "" = "", "", MainForm.RSS("phone"))))
                        e.Graphics.DrawString(Trim(sss6), TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                        prnth = prnth + 1
                    End If
                    If Trim(IIf(MainForm.RSS("email") & "" = "", "", MainForm.RSS("email"))) <> "" Then
                        sss6 = IIf(MainForm.RSS("email") & "" = "", "", MainForm.RSS("email"))
                        e.Graphics.DrawString(Trim(sss6), TxtFont1.Font, Brushes.Blue, OLEFT + 0, prnth * 30 + OTOP)
                        prnth = prnth + 1
                    End If
                End If
            End If
            ' The reader is closed and the font released before the single greeting page ends the
            ' job.
            MainForm.RSS.Close()
            linefont.Dispose()
            e.HasMorePages = False
            Exit Sub
        End If
        '************End****************

        With LstSticker
            ' Each LstSticker row becomes one printed line with two label columns, taken from
            ' SubItems 1 and 2. LSet pads or cuts each column to TxtNoLettersPerLblV characters.
            ' Line y is prnth * linespace + TxtTop.
            prnth = 0
            For intLoop = Currow To LstSticker.Items.Count - 1
                ' When the page already holds TxtNoLinesPrintPerPageH lines, Currow is set to this
                ' unprinted row so the next PrintPage call resumes there, and another page is
                ' requested. For example, with a limit of 30 and Currow at 0, rows 0 to 29 print
                ' and Currow becomes 30.
                If prnth >= Val(TxtNoLinesPrintPerPageH.Text) Then
                    ' Only empty strings are drawn for the remaining line slots, so nothing
                    ' visible is added to the page.
                    For nlnx = prnth To Val(TxtNoLinesPerPageH.Text)
                        prnstr = ""
                        e.Graphics.DrawString(prnstr, linefont, Brushes.Black, 0 + Val(TxtLeft.Text), prnth * linespace + Val(TxtTop.Text))
                    Next
                    Currow = intLoop
                    prnth = 0
                    e.HasMorePages = True
                    linefont.Dispose()
                    Exit Sub
                End If

                ' In Tamil mode, the second column is drawn separately at x = (letters + spaces) *
                ' 9 + TxtLeft. For example, 30 letters and 4 spaces place it at 306 plus the left
                ' margin.
                If ChkTamil.Checked = True Then
                    prnstr = LSet(Trim(LstSticker.Items(intLoop).SubItems(1).Text), Val(TxtNoLettersPerLblV.Text))
                    e.Graphics.DrawString(prnstr, linefont, Brushes.Black, 0 + Val(TxtLeft.Text), prnth * linespace + Val(TxtTop.Text))
                    prnstr = LSet(Trim(LstSticker.Items(intLoop).SubItems(2).Text), Val(TxtNoLettersPerLblV.Text))
                    e.Graphics.DrawString(prnstr, linefont, Brushes.Black, Val(TxtNoLettersPerLblV.Text) * 9 + Val(TxtNoSpacePerLblV.Text) * 9 + 0 + Val(TxtLeft.Text), prnth * linespace + Val(TxtTop.Text))
                Else
                    ' Otherwise both columns go into one string separated by TxtNoSpacePerLblV
                    ' spaces. The monospaced Lucida Console font lines the columns up across rows.
                    prnstr = LSet(Trim(LstSticker.Items(intLoop).SubItems(1).Text), Val(TxtNoLettersPerLblV.Text))
                    prnstr = prnstr & Space(Val(TxtNoSpacePerLblV.Text))
                    prnstr = prnstr & LSet(Trim(LstSticker.Items(intLoop).SubItems(2).Text), Val(TxtNoLettersPerLblV.Text))
                    e.Graphics.DrawString(prnstr, linefont, Brushes.Black, 0 + Val(TxtLeft.Text), prnth * linespace + Val(TxtTop.Text))
                End If

                prnth = prnth + 1
            Next

            ' Reached only after every remaining row fits on this page, so the job ends here.
            e.HasMorePages = False
            linefont.Dispose()
        End With
    End Sub

End Class
