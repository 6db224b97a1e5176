' Builds a birthday list, a wedding-anniversary list, or both combined, for customers whose dates
' fall inside a month-and-day window, and shows the result in a list view and a grid. Pressing
' Enter in the to-date picker picks the report kind from MainForm.rep and loads the matching
' greeting texts from ParamControl into TxtSMSmsg and TxtWedMsg. It then copies qualifying
' customer-detail rows into scratch tables whose names carry Node_Id, trims them to the exact
' start and end days, and joins them back to Customer, or to CustomerT when ChkTamil is ticked.
' SQL text passes through the shared StrStr field to SKDATA, SKCREATE and SKCLEAR on MainCon. One
' read loop then fills LstAll and Msf in step, and R keeps the list index aligned.
Imports System.Data.SqlClient
Partial Friend Class reportform
    Inherits Form


    ''' <summary>
    ''' Only the month and day parts of DtpFrDate and DtpToDate are used, through the "MM" and "dd"
    ''' formats, so the year picked in either control has no effect on which rows match.
    ''' </summary>
    Private Sub DtpToDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpToDate.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        Dim DRR As SqlDataReader = Nothing
        cusflx.Clear()
        ' Report 13 is birthdays only. Report 14 is wedding days only. Report 19 builds both
        ' scratch tables and unions them. Each branch leaves its final select in StrStr for the
        ' shared reader at the end.
        If MainForm.rep = 13 Then
            StrStr = "select * from ParamControl where ParamCode='BIRTHDAYMESSAGE'"
            DRR = SKDATA(StrStr, MainCon)
            TxtSMSmsg.Text = ""
            TxtWedMsg.Text = ""
            ' A missing BIRTHDAYMESSAGE row leaves the text box empty. Appending "" turns a DBNull
            ' ParamText into an empty string.
            If DRR.Read Then TxtSMSmsg.Text = DRR("ParamText") & ""
            ' The scratch table is cleared before the SELECT ... INTO that follows, because SQL
            ' Server will not create a table that already exists. The Node_Id suffix gives each
            ' node its own table name.
            SKCLEAR("SKBdate" & Node_Id, MainCon)
            ' The month test is circular, so a window can wrap past December. For example, from
            ' month 11 to month 2 the bound is (2+12-11)%12 = 3. December gives (12+12-11)%12 = 1,
            ' January gives 2 and November gives 0, so all three pass, while May gives 6 and is
            ' excluded. Rows flagged de='Y' or baddebts='Y' are left out.
            StrStr = "select cd.Rno,CD.DateOfBirth,isnull(SalutationD,'') Salutation," & _
                     "(case when isnull(initialD,'')<>'' then isnull(initialD,'')+'.' else '' end) + isnull(PersonName,'') CusName,Person,cd.Cuscode,C.Phone,C.Cell,C.EMAIL into SKBdate" & Node_Id & _
                     " from customerdetails CD inner join customer C on c.cuscode=cd.cuscode where (month(CD.DateOfBirth)+12-" & _
                     DtpFrDate.Value.ToString("MM") & ")%12 <= (" & _
                     DtpToDate.Value.ToString("MM") & "+12-" & DtpFrDate.Value.ToString("MM") & ")%12 and isnull(cd.de,'')<>'Y' and isnull(c.baddebts,'')<>'Y' "
            SKCREATE(StrStr, MainCon)
            ' The month filter keeps whole months, so this delete removes days before the start
            ' day in the start month. For a start of the 15th, days 1 to 14 of that month are
            ' removed.
            StrStr = "Delete from SKBdate" & Node_Id & " where month(DateOfBirth)='" & _
                     DtpFrDate.Value.ToString("MM") & "' and day(DateOfBirth)<" & _
                     DtpFrDate.Value.ToString("dd") & ""
            DRR = SKDATA(StrStr, MainCon)
            ' This does the same at the other end and drops days after the end day in the end
            ' month. When both pickers share a month, both deletes act on it, and only the days
            ' between the two remain.
            StrStr = "Delete from SKBdate" & Node_Id & " where month(DateOfBirth)='" & _
                     DtpToDate.Value.ToString("MM") & "' and day(DateOfBirth)>" & _
                     DtpToDate.Value.ToString("dd") & ""
            DRR = SKDATA(StrStr, MainCon)
            ' The Tamil branch left-joins CustomerT, so a customer with no CustomerT row still
            ' appears, with null localized fields. The localized columns are aliased to the plain
            ' names (Sof, Cof, DoorNo and so on), so the read loop uses the same column names in
            ' both branches.
            If ChkTamil.Checked = True Then
                StrStr = "select 'B' BW,D.Rno,D.DateOfBirth,isnull(D.Salutation,'') Salutation,D.CusName,CT.CusNameT sof1,D.Person,D.Cuscode,D.Phone,D.Cell,D.EMAIL," & _
                            "month(D.DateOfBirth) MonB,day(D.DateOfBirth) DayB,CT.SofT Sof,CT.CofT Cof,CT.DoorNoT DoorNo,CT.Add1T Add1,CT.Add2T Add2," & _
                            "CT.Add3T Add3,CT.AreaT Area,CT.CityT City,CT.PinCodeT PinCode,C.Cell,C.Email,C.Phone from SKBdate" & Node_Id & " D " & _
                            "inner join Customer C on C.CusCode=D.CusCode Left Outer join CustomerT CT on CT.CusCode=D.CusCode" & _
                            " order by  MonB,dayb"
            Else
                ' Here sof1 is the customer's own CusName. Sof, Cof and the address parts come
                ' straight from Customer.
                StrStr = "select 'B' BW,D.Rno,D.DateOfBirth,isnull(D.Salutation,'') Salutation,D.CusName,C.CusName sof1,D.Person,D.Cuscode,D.Phone,D.Cell,D.EMAIL," & _
                            "month(D.DateOfBirth) MonB,day(D.DateOfBirth) DayB,C.Sof,C.Cof,C.DoorNo,C.Add1,C.Add2," & _
                            "C.Add3,C.Area,C.City,C.PinCode,C.Cell,C.Email,C.Phone from SKBdate" & Node_Id & " D " & _
                            "inner join Customer C on C.CusCode=D.CusCode" & _
                            " order by  MonB,dayb"
            End If
        End If
        If MainForm.rep = 14 Then
            StrStr = "select * from ParamControl where ParamCode='WEDDINGDAYMESSAGE'"
            DRR = SKDATA(StrStr, MainCon)
            TxtSMSmsg.Text = ""
            TxtWedMsg.Text = ""
            If DRR.Read Then TxtWedMsg.Text = DRR("ParamText") & ""
            SKCLEAR("SKWdate" & Node_Id, MainCon)
            ' WeddingDate is aliased as DateOfBirth, so the trim deletes, the final select and the
            ' read loop reuse the birthday column names unchanged.
            StrStr = "Select cd.Rno,WeddingDate DateOfBirth,isnull(SalutationD,'') Salutation,(case when isnull(initialD,'')<>'' then isnull(initialD,'')+'.' else '' end) + isnull(PersonName,'') CusName,Person,cd.Cuscode,C.Phone,C.Cell,C.EMAIL into SKWdate" & Node_Id & _
                     " from customerdetails CD inner join customer C on c.cuscode=cd.cuscode where (month(WeddingDate)+12-" & _
                     DtpFrDate.Value.ToString("MM") & ")%12 <= (" & _
                     DtpToDate.Value.ToString("MM") & "+12-" & DtpFrDate.Value.ToString("MM") & ")%12 and isnull(cd.de,'')<>'Y' and isnull(c.baddebts,'')<>'Y' "
            SKCREATE(StrStr, MainCon)
            StrStr = "Delete from SKWdate" & Node_Id & " where month(DateOfBirth)='" & _
                     DtpFrDate.Value.ToString("MM") & "' and day(DateOfBirth)<" & _
                     DtpFrDate.Value.ToString("dd") & ""
            DRR = SKDATA(StrStr, MainCon)
            StrStr = "Delete from SKWdate" & Node_Id & " where month(DateOfBirth)='" & _
                     DtpToDate.Value.ToString("MM") & "' and day(DateOfBirth)>" & _
                     DtpToDate.Value.ToString("dd") & ""
            DRR = SKDATA(StrStr, MainCon)
            If ChkTamil.Checked = True Then
                StrStr = "select 'W' BW,D.Rno,D.DateOfBirth,isnull(D.Salutation,'') Salutation,D.CusName,CT.CusNameT sof1,D.Person,D.Cuscode,D.Phone,D.Cell,D.EMAIL," & _
                                            "month(D.DateOfBirth) MonB,day(D.DateOfBirth) DayB,CT.SofT Sof,CT.CofT Cof,CT.DoorNoT DoorNo,CT.Add1T Add1,CT.Add2T Add2," & _
                                            "CT.Add3T Add3,CT.AreaT Area,CT.CityT City,CT.PinCodeT PinCode,C.Cell,C.Email,C.Phone from SKWdate" & Node_Id & " D " & _
                                            "inner join Customer C on C.CusCode=D.CusCode Left Outer join CustomerT CT on CT.CusCode=D.CusCode" & _
                                            " order by  MonB,dayb"
            Else
                ' C.* supplies Sof, Cof, DoorNo, Add1 to Add3, Area, City and PinCode. These are
                ' Customer columns, as the birthday branch's explicit list shows, and the read
                ' loop looks them up by name.
                StrStr = "select 'W' BW,D.Rno,D.DateOfBirth,isnull(D.Salutation,'') Salutation,D.CusName,C.CusName sof1,D.Person,D.Cuscode,D.Phone,D.Cell,D.EMAIL," & _
                                           "month(D.DateOfBirth) MonB,day(D.DateOfBirth) DayB,C.* from SKWdate" & Node_Id & " D " & _
                                           "inner join Customer C on C.CusCode=D.CusCode " & _
                                           " order by  MonB,dayb"
            End If
        End If

        ' The combined report loads both greeting texts. It builds both scratch tables with the
        ' same month filter and the same edge trimming as reports 13 and 14.
        If MainForm.rep = 19 Then
            StrStr = "select * from ParamControl where ParamCode='WEDDINGDAYMESSAGE'"
            DRR = SKDATA(StrStr, MainCon)
            TxtSMSmsg.Text = ""
            TxtWedMsg.Text = ""
            If DRR.Read Then TxtWedMsg.Text = DRR("ParamText") & ""
            StrStr = "select * from ParamControl where ParamCode='BIRTHDAYMESSAGE'"
            DRR = SKDATA(StrStr, MainCon)
            If DRR.Read Then TxtSMSmsg.Text = DRR("ParamText") & ""
            ' The birthday table is built and trimmed first, then the wedding table. The two are
            ' independent until the union below.
            SKCLEAR("SKBdate" & Node_Id, MainCon)
            StrStr = "select cd.Rno,CD.DateOfBirth,isnull(SalutationD,'') Salutation," & _
                     "(case when isnull(initialD,'')<>'' then isnull(initialD,'')+'.' else '' end) + isnull(PersonName,'') CusName,Person,cd.Cuscode,C.Phone,C.Cell,C.EMAIL into SKBdate" & Node_Id & _
                     " from customerdetails CD inner join customer C on c.cuscode=cd.cuscode where (month(CD.DateOfBirth)+12-" & _
                     DtpFrDate.Value.ToString("MM") & ")%12 <= (" & _
                     DtpToDate.Value.ToString("MM") & "+12-" & DtpFrDate.Value.ToString("MM") & ")%12 and isnull(cd.de,'')<>'Y' and isnull(c.baddebts,'')<>'Y' "
            SKCREATE(StrStr, MainCon)
            StrStr = "Delete from SKBdate" & Node_Id & " where month(DateOfBirth)='" & _
                     DtpFrDate.Value.ToString("MM") & "' and day(DateOfBirth)<" & _
                     DtpFrDate.Value.ToString("dd") & ""
            DRR = SKDATA(StrStr, MainCon)
            StrStr = "Delete from SKBdate" & Node_Id & " where month(DateOfBirth)='" & _
                     DtpToDate.Value.ToString("MM") & "' and day(DateOfBirth)>" & _
                     DtpToDate.Value.ToString("dd") & ""
            DRR = SKDATA(StrStr, MainCon)
            SKCLEAR("SKWdate" & Node_Id, MainCon)
            StrStr = "Select cd.Rno,WeddingDate DateOfBirth,isnull(SalutationD,'') Salutation," & _
                     "(case when isnull(initialD,'')<>'' then isnull(initialD,'')+'.' else '' end) + isnull(PersonName,'') CusName,Person,cd.Cuscode,C.Phone,C.Cell,C.EMAIL into SKWdate" & Node_Id & _
                     " from customerdetails CD inner join customer C on c.cuscode=cd.cuscode where (month(WeddingDate)+12-" & _
                     DtpFrDate.Value.ToString("MM") & ")%12 <= (" & _
                     DtpToDate.Value.ToString("MM") & "+12-" & DtpFrDate.Value.ToString("MM") & ")%12 and isnull(cd.de,'')<>'Y' and isnull(c.baddebts,'')<>'Y' "
            SKCREATE(StrStr, MainCon)
            StrStr = "Delete from SKWdate" & Node_Id & " where month(DateOfBirth)='" & _
                     DtpFrDate.Value.ToString("MM") & "' and day(DateOfBirth)<" & _
                     DtpFrDate.Value.ToString("dd") & ""
            DRR = SKDATA(StrStr, MainCon)
            StrStr = "Delete from SKWdate" & Node_Id & " where month(DateOfBirth)='" & _
                     DtpToDate.Value.ToString("MM") & "' and day(DateOfBirth)>" & _
                     DtpToDate.Value.ToString("dd") & ""
            DRR = SKDATA(StrStr, MainCon)
            ' The trailing ORDER BY on the second select sorts the whole UNION. Ordering by BW
            ' puts every 'B' row before every 'W' row, each group by month then day. UNION, not
            ' UNION ALL, also drops rows that are identical in every selected column.
            If ChkTamil.Checked = True Then
                StrStr = "select 'W' BW,D.Rno,D.DateOfBirth,isnull(D.Salutation,'') Salutation,D.CusName,CT.CusNameT sof1,D.Person,D.Cuscode,D.Phone,D.Cell,D.EMAIL," & _
                                               "month(D.DateOfBirth) MonB,day(D.DateOfBirth) DayB,CT.SofT Sof,CT.CofT Cof,CT.DoorNoT DoorNo,CT.Add1T Add1,CT.Add2T Add2," & _
                                               "CT.Add3T Add3,CT.AreaT Area,CT.CityT City,CT.PinCodeT PinCode,C.Cell,C.Email,C.Phone from SKWdate" & Node_Id & " D " & _
                                               "inner join Customer C on C.CusCode=D.CusCode Left Outer join CustomerT CT on CT.CusCode=D.CusCode " & _
                                               " Union "
                StrStr = StrStr & "select 'B' BW,D.Rno,D.DateOfBirth,isnull(D.Salutation,'') Salutation,D.CusName,CT.CusNameT sof1,D.Person,D.Cuscode,D.Phone,D.Cell,D.EMAIL," & _
                                               "month(D.DateOfBirth) MonB,day(D.DateOfBirth) DayB,CT.SofT Sof,CT.CofT Cof,CT.DoorNoT DoorNo,CT.Add1T Add1,CT.Add2T Add2," & _
                                               "CT.Add3T Add3,CT.AreaT Area,CT.CityT City,CT.PinCodeT PinCode,C.Cell,C.Email,C.Phone from SKBdate" & Node_Id & " D " & _
                                               "inner join Customer C on C.CusCode=D.CusCode Left Outer join CustomerT CT on CT.CusCode=D.CusCode" & _
                                               " order by BW, MonB,dayb"
            Else
                ' Both halves of this union take C.* from Customer, so their column lists line up
                ' position for position.
                StrStr = "select 'W' BW,D.Rno,D.DateOfBirth,isnull(D.Salutation,'') Salutation,D.CusName,C.CusName sof1,D.Person,D.Cuscode,D.Phone,D.Cell,D.EMAIL," & _
                                              "month(D.DateOfBirth) MonB,day(D.DateOfBirth) DayB,C.* from SKWdate" & Node_Id & " D " & _
                                              "inner join Customer C on C.CusCode=D.CusCode  Union "
                StrStr = StrStr & " select 'B' BW,D.Rno,D.DateOfBirth,isnull(D.Salutation,'') Salutation,D.CusName,C.CusName sof1,D.Person,D.Cuscode,D.Phone,D.Cell,D.EMAIL," & _
                                              "month(D.DateOfBirth) MonB,day(D.DateOfBirth) DayB,C.* from SKBdate" & Node_Id & " D " & _
                                              "inner join Customer C on C.CusCode=D.CusCode " & _
                                              " order by BW, MonB,dayb"
            End If
        End If


        ' This runs whichever final select the report branch left in StrStr. The loop below reads
        ' its columns by name.
        DRR = SKDATA(StrStr, MainCon)
        ' ListView.Clear removes columns as well as items, so the columns are rebuilt on each run.
        ' Their order must match the order in which subitems are added in the loop.
        With LstAll
            .Clear()
            .Columns.Add("RNo", 20, HorizontalAlignment.Left)
            If MainForm.rep = 14 Then
                .Columns.Add("Wedding Day Person Name", 250, HorizontalAlignment.Left)
            ElseIf MainForm.rep = 13 Then
                .Columns.Add("Birth Day Person Name", 250, HorizontalAlignment.Left)
            ElseIf MainForm.rep = 19 Then
                .Columns.Add("Birth/Wedding Day Person Name", 250, HorizontalAlignment.Left)
            End If
            ' Zero-width columns (Sof, cof, the three address columns, Email, Category) hide their
            ' text from view while the items still carry it.
            .Columns.Add("Sof", 0, HorizontalAlignment.Left)
            .Columns.Add("cof", 0, HorizontalAlignment.Left)
            .Columns.Add("Address", 0, HorizontalAlignment.Left)
            .Columns.Add("Address", 0, HorizontalAlignment.Left)
            .Columns.Add("Address", 0, HorizontalAlignment.Left)
            ' The header reads "Birth Date" for every report kind. For wedding rows the column
            ' holds the wedding date through the DateOfBirth alias.
            .Columns.Add("Birth Date", 200, HorizontalAlignment.Left)
            .Columns.Add("Person", 150, HorizontalAlignment.Left)
            .Columns.Add("Mobile", 85, HorizontalAlignment.Left)
            .Columns.Add("Email", 0, HorizontalAlignment.Left)
            .Columns.Add("Category", 0, HorizontalAlignment.Left)
            .Columns.Add("Cuscode", 100, HorizontalAlignment.Left)
            .Columns.Add("Phone", 85, HorizontalAlignment.Left)
            .Columns.Add("Bir/Wed", 50, HorizontalAlignment.Left)
        End With
        ' Msf mirrors the list with 15 columns. Row 0 is the header, and each record is appended
        ' below it.
        With Msf
            .Clear()
            .Cols.Count = 15
            .Rows.Count = 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "RNo"
            If MainForm.rep = 14 Then
                .Item(.Row, 1) = "Wedding Day Person Name"
            ElseIf MainForm.rep = 13 Then
                .Item(.Row, 1) = "Birth Day Person Name"
            ElseIf MainForm.rep = 19 Then
                .Item(.Row, 1) = "Birth/Wedding Day Person Name"
            End If
            .Item(.Row, 2) = "Sof" : .Item(.Row, 3) = "cof" : .Item(.Row, 4) = "Address" : .Item(.Row, 5) = "Address" : .Item(.Row, 6) = "Address"
            .Item(.Row, 7) = "Birth Date" : .Item(.Row, 8) = "Person" : .Item(.Row, 9) = "Mobile" : .Item(.Row, 10) = "Email"
            .Item(.Row, 11) = "Category" : .Item(.Row, 12) = "Cuscode" : .Item(.Row, 13) = "Phone" : .Item(.Row, 14) = "Bir/Wed"
            ' R is the index of the list item being filled. It starts at 0 because LstAll was just
            ' cleared.
            R = 0
            While DRR.Read
                LstAll.Items.Add(IIf(DRR("Rno") & "" = "", "", DRR("Rno")))
                ' The integer passed to SubItems.Add only becomes the initial text, which .Text
                ' then replaces. Position comes from call order, so these numbers run one below
                ' the column index. For example, Salutation "Mr" with CusName "A.Name" shows as
                ' "Mr.A.Name".
                LstAll.Items(R).SubItems.Add(0).Text = IIf(DRR("Salutation") & "" = "", "", DRR("Salutation") & ".") & IIf(DRR("CusName") & "" = "", "", DRR("CusName"))
                Dim Person As String
                ' Rows whose Person is PERSON use the customer's Sof field with "S/o.". Every
                ' other row gets a relation prefix from Person, refined by Salutation for
                ' CHILDREN, followed by sof1. For example, BABY with sof1 "X" gives "D/o.X".
                If UCase(Trim(DRR("Person") & "")) = "PERSON" Then
                    LstAll.Items(R).SubItems.Add(1).Text = IIf(DRR("sof") & "" = "", "", "S/o." & DRR("sof"))
                Else
                    Person = ""
                    If UCase(Trim(DRR("Person") & "")) = "MASTER" Then
                        Person = "S/o."
                    ElseIf UCase(Trim(DRR("Person") & "")) = "BABY" Then
                        Person = "D/o."
                    ElseIf UCase(Trim(DRR("Person") & "")) = "CHILDREN" Then
                        ' For CHILDREN rows, the salutation decides the prefix. SELVI and BABY
                        ' give "D/o.", SELVAN and MASTER give "S/o.", and the spouse words give
                        ' "H/o." or "W/o.".
                        If UCase(Trim(DRR("Salutation") & "")) = "SELVI" Then
                            Person = "D/o."
                        ElseIf UCase(Trim(DRR("Salutation") & "")) = "SELVAN" Then
                            Person = "S/o."
                        ElseIf UCase(Trim(DRR("Salutation") & "")) = "BABY" Then
                            Person = "D/o."
                        ElseIf UCase(Trim(DRR("Salutation") & "")) = "MASTER" Then
                            Person = "S/o."
                        ElseIf UCase(Trim(DRR("Salutation") & "")) = "HUSBEND" Then
                            Person = "H/o."
                        ElseIf UCase(Trim(DRR("Salutation") & "")) = "SPOUSE" Then
                            Person = "W/o."
                        ElseIf UCase(Trim(DRR("Salutation") & "")) = "WIFE" Then
                            Person = "W/o."
                        Else
                            ' Any other child salutation, including a blank one, gets the combined
                            ' "S/D/o." prefix.
                            Person = "S/D/o."
                        End If
                    Else
                        ' A Person value that matches none of these words leaves the prefix empty,
                        ' so only sof1 is shown.
                        If UCase(Trim(DRR("Person") & "")) = "HUSBEND" Then
                            Person = "H/o."
                        ElseIf UCase(Trim(DRR("Person") & "")) = "SPOUSE" Then
                            Person = "W/o."
                        ElseIf UCase(Trim(DRR("Person") & "")) = "WIFE" Then
                            Person = "W/o."
                        End If
                    End If
                    ' The relation subitem is filled only when sof1 is not blank.
                    LstAll.Items(R).SubItems.Add(1).Text = If(Trim(DRR("sof1") & "") <> "", Person & DRR("sof1"), "")
                End If
                ' Care-of text is prefixed "C/o.", and the subitem is still added when empty so
                ' later subitems keep their positions.
                LstAll.Items(R).SubItems.Add(2).Text = IIf(DRR("cof") & "" = "", "", "C/o." & DRR("cof"))
                ' Door number and first address line are joined as "DoorNo, Add1". A blank part is
                ' dropped together with its separator.
                LstAll.Items(R).SubItems.Add(3).Text = IIf(DRR("DoorNo") & "" = "", "", DRR("DoorNo") & ", ") & IIf(DRR("Add1") & "" = "", "", DRR("Add1"))
                LstAll.Items(R).SubItems.Add(4).Text = IIf(DRR("add2") & "" = "", "", DRR("add2"))
                ' The last address line joins add3, Area, City and PinCode. For example, blank
                ' add3, Area "North", City "Town" and PinCode "123456" give "North,Town-123456".
                LstAll.Items(R).SubItems.Add(5).Text = IIf(DRR("add3") & "" = "", "", DRR("add3") & ",") & IIf(DRR("Area") & "" = "", "", DRR("Area") & ",") & IIf(DRR("City") & "" = "", "", DRR("City")) & IIf(DRR("PinCode") & "" = "", "", "-" & DRR("PinCode"))
                ' The date shows as two-digit day, abbreviated month name and four-digit year,
                ' separated by slashes. The month name follows the current culture.
                LstAll.Items(R).SubItems.Add(6).Text = IIf(DRR("DateOfBirth") & "" = "", "", CDate(DRR("DateOfBirth")).ToString("dd/MMM/yyyy"))
                LstAll.Items(R).SubItems.Add(7).Text = IIf(DRR("Person") & "" = "", "", DRR("Person"))
                LstAll.Items(R).SubItems.Add(8).Text = IIf(DRR("cell") & "" = "", "", DRR("cell"))
                LstAll.Items(R).SubItems.Add(9).Text = IIf(DRR("EMAIL") & "" = "", "", DRR("EMAIL"))
                ' The Category subitem is always empty. It only holds the column position.
                LstAll.Items(R).SubItems.Add(10).Text = ""
                LstAll.Items(R).SubItems.Add(11).Text = IIf(DRR("CusCode") & "" = "", "", DRR("CusCode"))
                LstAll.Items(R).SubItems.Add(12).Text = IIf(DRR("phone") & "" = "", "", DRR("phone"))
                ' BW is the literal 'B' or 'W' from the final select, marking each row as birthday
                ' or wedding.
                LstAll.Items(R).SubItems.Add(13).Text = IIf(DRR("BW") & "" = "", "", DRR("BW"))

                ' Each record adds one grid row, and .Row moves to it so the Item writes below
                ' fill that new row.
                .Rows.Count = .Rows.Count + 1
                .Row = .Rows.Count - 1
                .Item(.Row, 0) = IIf(DRR("Rno") & "" = "", "", DRR("Rno"))
                .Item(.Row, 1) = IIf(DRR("Salutation") & "" = "", "", DRR("Salutation") & ".") & IIf(DRR("CusName") & "" = "", "", DRR("CusName"))
                ' The grid repeats the relation logic with one difference: every CHILDREN row gets
                ' "S/D/o.", without the salutation check the list view applies.
                If UCase(Trim(DRR("Person") & "")) = "PERSON" Then
                    .Item(.Row, 2) = IIf(DRR("sof") & "" = "", "", "S/o." & DRR("sof"))
                Else
                    Person = ""
                    If UCase(Trim(DRR("Person") & "")) = "MASTER" Then
                        Person = "S/o."
                    ElseIf UCase(Trim(DRR("Person") & "")) = "BABY" Then
                        Person = "D/o."
                    ElseIf UCase(Trim(DRR("Person") & "")) = "CHILDREN" Then
                        Person = "S/D/o."
                    ElseIf UCase(Trim(DRR("Person") & "")) = "HUSBEND" Then
                        Person = "H/o."
                    ElseIf UCase(Trim(DRR("Person") & "")) = "SPOUSE" Then
                        Person = "W/o."
                    ElseIf UCase(Trim(DRR("Person") & "")) = "WIFE" Then
                        Person = "W/o."
                    End If
                    ' When sof1 is blank, grid cell 2 is not written and stays empty, so a
                    ' relation prefix never appears on its own.
                    If Trim(IIf(DRR("sof1") & "" = "", "", DRR("sof1") & "")) <> "" Then .Item(.Row, 2) = Person & IIf(DRR("sof1") & "" = "", "", DRR("sof1") & "")
                End If
                .Item(.Row, 3) = IIf(DRR("cof") & "" = "", "", "C/o." & DRR("cof"))
                .Item(.Row, 4) = IIf(DRR("DoorNo") & "" = "", "", DRR("DoorNo") & ", ") & IIf(DRR("Add1") & "" = "", "", DRR("Add1"))
                .Item(.Row, 5) = IIf(DRR("add2") & "" = "", "", DRR("add2"))
                ' This repeats the list's address joining, so grid columns 4 to 6 match list
                ' subitems 3 to 5 exactly.
                .Item(.Row, 6) = IIf(DRR("add3") & "" = "", "", DRR("add3") & ",") & IIf(DRR("Area") & "" = "", "", DRR("Area") & ",") & IIf(DRR("City") & "" = "", "", DRR("City")) & IIf(DRR("PinCode") & "" = "", "", "-" & DRR("PinCode"))
                .Item(.Row, 7) = IIf(DRR("DateOfBirth") & "" = "", "", CDate(DRR("DateOfBirth")).ToString("dd/MMM/yyyy"))
                .Item(.Row, 8) = IIf(DRR("Person") & "" = "", "", DRR("Person"))
                .Item(.Row, 9) = IIf(DRR("cell") & "" = "", "", DRR("cell"))
                .Item(.Row, 10) = IIf(DRR("EMAIL") & "" = "", "", DRR("EMAIL"))
                .Item(.Row, 11) = ""
                .Item(.Row, 12) = IIf(DRR("CusCode") & "" = "", "", DRR("CusCode"))
                .Item(.Row, 13) = IIf(DRR("phone") & "" = "", "", DRR("phone"))
                .Item(.Row, 14) = IIf(DRR("BW") & "" = "", "", DRR("BW"))
                .AutoSizeCols()

                ' R advances only after both controls have taken the record, keeping
                ' LstAll.Items(R) pointed at the item just added on the next pass.
                R += 1
            End While
        End With
    End Sub

End Class
