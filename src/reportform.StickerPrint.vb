' Builds address stickers for the customers checked in LstAll and prints them, either through a
' print dialog or as a fixed-width text file. The click handler looks up each customer's name and
' address in Customer, or in CustomerT when ChkTamil is checked, using MainForm's shared command
' and reader. It lays the lines into LstSticker two labels across, with the left label in column 1
' and the right label in column 2. Each label is padded to TxtNoLinesPerLblH plus
' TxtNoSpacePerLblH rows, so the right-hand label can rewind and fill the same rows. Both output
' paths then read the finished LstSticker.
Imports System.IO
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Friend Class reportform
    Inherits System.Windows.Forms.Form

    Private Sub CmdStickerPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStickerPrint.Click
        Dim I As Integer
        Dim z As Integer
        ' ji is the column of the current label: 1 is left, 2 is right, and 0 means the next label
        ' starts a new pair.
        Dim ji As Integer = 0
        Dim RefName As String
        Greetings = False
        Dim DateCheck As Boolean

        DateCheck = False

        ' DateCheck decides whether a wedding or birth date line is put above the name.
        If MsgBox("Date Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "P.Anand") = vbYes Then
            DateCheck = True
        End If
        With LstSticker
            .Visible = False

            .Clear()
            ' The width of 1 keeps the CusNo column, which holds the item text, practically
            ' hidden. The Details and Details1 subitems become SubItems(1) and SubItems(2), read
            ' later by the text-file path.
            .Columns.Add("CusNo", 1, HorizontalAlignment.Left)
            .Columns.Add("Details", 200, HorizontalAlignment.Left)
            .Columns.Add("Details1", 200, HorizontalAlignment.Left)
            ' cirow is the LstSticker row the next label line is written to.
            Dim cirow As Integer = 0
            For I = 0 To LstAll.Items.Count - 1
                If LstAll.Items(I).Checked = False Then Continue For

                If ChkTamil.Checked = True Then
                    ' The Tamil query takes names and address from CustomerT but takes Pincode,
                    ' Cell and Phone from the Customer row with the same CusCode; Top 1 keeps each
                    ' subquery to one value. In both queries a non-empty initial becomes a prefix:
                    ' initial 'A' and name 'B' give 'A.B'.
                    StrStr = "Select (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusName,CusCode,SalutationT Salutation,SofT Sof,DoorNoT DoorNo,Add1T Add1,Add2T Add2,Add3T Add3,AreaT Area,CityT City," & _
                    "(Select Top 1 PinCode from Customer where Cuscode=D.CusCode) Pincode,(Select Top 1 Cell from Customer where Cuscode=D.CusCode) Cell," & _
                    "(Select Top 1 Phone from Customer where Cuscode=D.CusCode) Phone " & _
                    "from CustomerT D where cuscode=" & Val(LstAll.Items(I).SubItems(12).Text)
                Else
                    ' Val turns the code text into a number, so the SQL always receives a numeric
                    ' literal; non-numeric text gives 0.
                    StrStr = "Select (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') CusName,CusCode,Salutation,Sof,DoorNo,Add1,Add2,Add3,Area,City,Pincode,Cell,Phone from Customer D where cuscode=" & Val(LstAll.Items(I).SubItems(12).Text)
                End If
                MainForm.StrSql = New SqlClient.SqlCommand(StrStr, MainCon)
                ' The shared connection is closed first if it is in any other state, so Open does
                ' not fail on a connection left open by an earlier customer.
                If MainForm.StrSql.Connection.State <> ConnectionState.Closed Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.StrSql.ExecuteNonQuery()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                R = 0
                While MainForm.RSS.Read()
                    ' With N = lines + spaces per label, say 7+2 = 9, the first label fills rows 0
                    ' to 8 and leaves cirow at 9. The second label rewinds cirow to 0 and writes
                    ' column 2 of the same rows. The third label resets ji and starts new rows at
                    ' 9.
                    If ji = 2 Then
                        ji = 0
                    Else
                        If cirow > 0 Then cirow = cirow - (Val(TxtNoLinesPerLblH.Text) + Val(TxtNoSpacePerLblH.Text))
                    End If
                    ji = ji + 1
                    Dim SubStyle As Integer = 0
                    ' A date line is added only when column 14 is W or B and column 7 holds a
                    ' date; it then becomes the first line of the label.
                    If DateCheck = True Then
                        'WEDDING DATE PRINT
                        If UCase(Trim(LstAll.Items(I).SubItems(14).Text)) = "W" And Trim(LstAll.Items(I).SubItems(7).Text) <> "" Then
                            SubStyle = SubStyle + 1
                            ' Only the left label (ji = 1) creates rows; the right label adds a
                            ' second subitem to rows that already exist.
                            If ji = 1 Then .Items.Add(MainForm.RSS.Item("CusCode"))
                            .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = "Wedding Date : " & Trim(LstAll.Items(I).SubItems(7).Text)
                            cirow = cirow + 1
                        ElseIf UCase(Trim(LstAll.Items(I).SubItems(14).Text)) = "B" And Trim(LstAll.Items(I).SubItems(7).Text) <> "" Then
                            SubStyle = SubStyle + 1
                            If ji = 1 Then .Items.Add(MainForm.RSS.Item("CusCode"))
                            .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = "Birth Date : " & Trim(LstAll.Items(I).SubItems(7).Text)
                            cirow = cirow + 1
                        End If
                    End If

                    ' The name line comes from the list text, except for a Tamil PERSON, whose
                    ' name is built from the query's salutation ('Mr/Mrs' when empty), a dot and
                    ' the name.
                    If Trim(LstAll.Items(I).SubItems(1).Text) <> "" Then
                        SubStyle = SubStyle + 1
                        If ji = 1 Then .Items.Add(MainForm.RSS.Item("CusCode"))
                        If ChkTamil.Checked = True Then
                            If UCase(Trim(LstAll.Items(I).SubItems(8).Text)) = "PERSON" Then
                                .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = IIf(MainForm.RSS.Item("Salutation") & "" = "", "Mr/Mrs", MainForm.RSS.Item("Salutation")) & "." & IIf(MainForm.RSS.Item("cusname") & "" = "", "", MainForm.RSS.Item("cusname"))
                            Else
                                .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = LstAll.Items(I).SubItems(1).Text
                            End If
                        Else
                            .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = LstAll.Items(I).SubItems(1).Text
                        End If
                        cirow = cirow + 1
                    End If

                    ' Column 8 holds the customer type. PERSON gets the Sof line. Other types get
                    ' a relation prefix from the chain below, followed by salutation and name; an
                    ' unlisted type gets no prefix.
                    If UCase(Trim(LstAll.Items(I).SubItems(8).Text)) = "PERSON" Then
                        If Trim(IIf(MainForm.RSS.Item("sof") & "" = "", "", MainForm.RSS.Item("sof"))) <> "" Then
                            SubStyle = SubStyle + 1
                            If ji = 1 Then .Items.Add("")
                            ' LSet pads or cuts the text to exactly 37 characters. The same
                            ' applies to every address line below.
                            .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = LSet(Trim(IIf(MainForm.RSS.Item("sof") & "" = "", "", MainForm.RSS.Item("sof"))), 37)
                            cirow = cirow + 1
                        End If
                    Else
                        RefName = ""
                        If UCase(Trim(LstAll.Items(I).SubItems(8).Text)) = "MASTER" Then
                            RefName = "S/o."
                        ElseIf UCase(Trim(LstAll.Items(I).SubItems(8).Text)) = "BABY" Then
                            RefName = "D/o."
                        ElseIf UCase(Trim(LstAll.Items(I).SubItems(8).Text)) = "CHILDREN" Then
                            RefName = "S/D/o."
                        ElseIf UCase(Trim(LstAll.Items(I).SubItems(8).Text)) = "HUSBEND" Then
                            RefName = "H/o."
                        ElseIf UCase(Trim(LstAll.Items(I).SubItems(8).Text)) = "SPOUSE" Then
                            RefName = "W/o."
                        ElseIf UCase(Trim(LstAll.Items(I).SubItems(8).Text)) = "WIFE" Then
                            RefName = "W/o."
                        End If
                        If Trim(IIf(MainForm.RSS.Item("CusName") & "" = "", "", MainForm.RSS.Item("CusName"))) <> "" Then
                            SubStyle = SubStyle + 1

                            If ji = 1 Then .Items.Add(MainForm.RSS.Item("CusCode"))
                            .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = RefName & IIf(MainForm.RSS.Item("Salutation") & "" = "", "Mr/Mrs", MainForm.RSS.Item("Salutation")) & "." & IIf(MainForm.RSS.Item("cusname") & "" = "", "", MainForm.RSS.Item("cusname"))
                            cirow = cirow + 1
                        End If
                    End If
                    ' Door number and Add1 share one line: '12' and 'Main St' give '12, Main St'.
                    ' When Add1 is empty, Trim drops the trailing space and leaves '12,'.
                    If Trim(IIf(MainForm.RSS.Item("DoorNo") & "" = "", "", MainForm.RSS.Item("DoorNo") & ", ") & IIf(MainForm.RSS.Item("Add1") & "" = "", "", MainForm.RSS.Item("Add1"))) <> "" Then
                        SubStyle = SubStyle + 1
                        If ji = 1 Then .Items.Add("")
                        .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = LSet(Trim(IIf(MainForm.RSS.Item("DoorNo") & "" = "", "", MainForm.RSS.Item("DoorNo") & ", ") & IIf(MainForm.RSS.Item("Add1") & "" = "", "", MainForm.RSS.Item("Add1"))), 37)
                        cirow = cirow + 1
                    End If
                    If Trim(IIf(MainForm.RSS.Item("add2") & "" = "", "", MainForm.RSS.Item("add2"))) <> "" Then
                        SubStyle = SubStyle + 1
                        If ji = 1 Then .Items.Add("")
                        .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = LSet(Trim(IIf(MainForm.RSS.Item("add2") & "" = "", "", MainForm.RSS.Item("add2"))), 37)
                        cirow = cirow + 1
                    End If
                    If Trim(IIf(MainForm.RSS.Item("add3") & "" = "", "", MainForm.RSS.Item("add3"))) <> "" Then
                        SubStyle = SubStyle + 1
                        If ji = 1 Then .Items.Add("")
                        .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = LSet(Trim(IIf(MainForm.RSS.Item("add3") & "" = "", "", MainForm.RSS.Item("add3"))), 37)
                        cirow = cirow + 1
                    End If
                    If Trim(IIf(MainForm.RSS.Item("area") & "" = "", "", MainForm.RSS.Item("area"))) <> "" Then
                        SubStyle = SubStyle + 1
                        If ji = 1 Then .Items.Add("")
                        .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = LSet(Trim(IIf(MainForm.RSS.Item("area") & "" = "", "", MainForm.RSS.Item("area"))), 37)
                        cirow = cirow + 1
                    End If
                    ' City and pincode join with a dash, so city 'X' and pincode '600001' give
                    ' 'X-600001'.
                    If Trim(IIf(MainForm.RSS.Item("city") & "" = "", "", MainForm.RSS.Item("city")) & IIf(MainForm.RSS.Item("pincode") & "" = "", "", "-" & MainForm.RSS.Item("Pincode"))) <> "" Then
                        SubStyle = SubStyle + 1
                        If ji = 1 Then .Items.Add("")
                        .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = LSet(Trim(IIf(MainForm.RSS.Item("city") & "" = "", "", MainForm.RSS.Item("city")) & IIf(MainForm.RSS.Item("pincode") & "" = "", "", "-" & MainForm.RSS.Item("Pincode"))), 37)
                        cirow = cirow + 1
                    End If
                    ' Cell and phone are separated by three spaces; when phone is empty, Trim
                    ' removes the trailing spaces.
                    If Trim(IIf(MainForm.RSS.Item("cell") & "" = "", "", MainForm.RSS.Item("cell") & "   ") & IIf(MainForm.RSS.Item("phone") & "" = "", "", MainForm.RSS.Item("phone"))) <> "" Then
                        SubStyle = SubStyle + 1
                        If ji = 1 Then .Items.Add("")
                        .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = LSet(Trim(IIf(MainForm.RSS.Item("cell") & "" = "", "", MainForm.RSS.Item("cell") & "   ") & IIf(MainForm.RSS.Item("phone") & "" = "", "", MainForm.RSS.Item("phone"))), 37)
                        cirow = cirow + 1
                    End If
                    ' SubStyle counts the lines written for this label, and blank rows fill the
                    ' rest up to N. For example, 5 lines with N = 9 add 4 blanks (z = 5 to 8).
                    ' When SubStyle is already N or more, nothing is added.
                    For z = SubStyle To Val(TxtNoLinesPerLblH.Text) + Val(TxtNoSpacePerLblH.Text) - 1
                        If ji = 1 Then .Items.Add("")
                        .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = ""
                        cirow = cirow + 1
                    Next
                End While
            Next

            ' An odd number of labels leaves the last pair without a right half. Blank column-2
            ' subitems are added over its N rows, so every row has a SubItems(2) for the text-file
            ' path.
            If ji = 1 Then
                cirow = cirow - (Val(TxtNoLinesPerLblH.Text) + Val(TxtNoSpacePerLblH.Text))
                For z = 0 To Val(TxtNoLinesPerLblH.Text) + Val(TxtNoSpacePerLblH.Text) - 1
                    .Items(cirow).SubItems.Add(CStr(0 + ji)).Text = ""
                    cirow = cirow + 1
                Next
            End If
            ' DefaultButton2 makes No, the text-file path, the default answer.
            If MsgBox("Do You Want Lazer Print ", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = vbYes Then
                Dim LazerPrint As Boolean
                LazerPrint = True
                ' Cancelling the printer choice ends the handler without printing, while
                ' LstSticker keeps its built rows.
                If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                PrintName = SKPrintDialog.PrinterSettings.PrinterName
                SKPrint.PrinterSettings.PrinterName = PrintName
                SKPrint.PrinterSettings.Copies = 1

                ' Currow is the shared row counter reset to 0 before each SKPrint run.
                Currow = 0
                SKPrint.Print()
            Else
                Dim LazerPrint As Boolean
                ' This local R counts lines on the current text page and is separate from the R
                ' reset inside the reader loop.
                Dim R As Integer
                LazerPrint = False
                ' File number 1 is reused for the batch file below, so it must be closed before
                ' that point.
                FileOpen(1, SKCurDir & "\Address.Txt", OpenMode.Output)
                R = 0
                For I = 0 To LstSticker.Items.Count - 1
                    ' After TxtNoLinesPrintPerPageH lines, blank lines are written for z from R to
                    ' TxtNoLinesPerPageH - 1. Example: 60 printed out of 66 writes 6 blank
                    ' lines.
                    If R >= Val(TxtNoLinesPrintPerPageH.Text) Then
                        For z = R To Val(TxtNoLinesPerPageH.Text) - 1
                            PrintLine(1, "")
                        Next
                        R = 0
                    End If
                    ' Each row becomes Chr(18), then the left label cut or padded to
                    ' TxtNoLettersPerLblV, then TxtNoSpacePerLblV spaces, then the right label at
                    ' the same width. With 35 letters and 3 spaces, every line is 1+35+3+35 = 74
                    ' characters.
                    PrintLine(1, Chr(18) & LSet(Trim(LstSticker.Items(I).SubItems(1).Text), Val(TxtNoLettersPerLblV.Text)) & Space(Val(TxtNoSpacePerLblV.Text)) & LSet(Trim(LstSticker.Items(I).SubItems(2).Text), Val(TxtNoLettersPerLblV.Text)))
                    R = R + 1
                Next
                FileClose(1)
                If MsgBox("File Store in " & SKCurDir & "\Address.Txt" & "   Are You Print", MsgBoxStyle.YesNo) = vbYes Then
                    ' The batch file is written only when it is absent, so an existing
                    ' SKAddress.Bat is reused with whatever path it already holds.
                    If Dir(SKCurDir & "\SKAddress.Bat") = "" Then
                        FileOpen(1, SKCurDir & "\SKAddress.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
                        PrintLine(1, "type " & SKCurDir & "\Address.txt>Prn")
                        PrintLine(1, "Exit")
                        FileClose(1)
                    End If
                    ' Shell is called with Wait set to False, so the handler returns while
                    ' printing runs.
                    If Environment.OSVersion.Platform = PlatformID.Unix Then Shell("lp -o document-format=text/plain """ & SKCurDir & "/Address.Txt""", AppWinStyle.MinimizedFocus, False) Else Shell(SKCurDir & "\SKAddress.Bat", AppWinStyle.MinimizedFocus, False) ' Unix has no DOS Prn: CUPS's lp prints the text file
                End If
            End If
        End With
    End Sub

End Class
