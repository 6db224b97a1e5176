' Looks up a member by the number typed into TxtNo and shows their contact details, photo and a
' month-by-month grid of issued contributions for the year in CboYear. Pressing Enter in CboYear
' rejects a blank year and moves to TxtNo. Pressing Enter in TxtNo reads the Customer row, fills
' LstName and some form-level contact fields, then calls GenData and emp before filling Msf from
' COFRegister. The year must be set first, because the grid query reads CboYear.Text at the moment
' Enter is pressed in TxtNo. BackColorSk highlights whichever input has focus.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.text

Partial Public Class FrmSubscriptionAudit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Str is late-bound, so any control with BackColor and ForeColor works. Pattern 1 sets a peach
    ''' background with black text; any other value resets only the background to white and leaves
    ''' the text colour as it is.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.FromArgb(255, 224, 192)
            Str.forecolor = Color.Black
        Else
            Str.backcolor = Color.White
        End If
    End Sub

    Private Sub CboYear_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboYear.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboYear_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboYear.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A year made only of spaces counts as blank, so focus stays on CboYear.
            If Trim(CboYear.Text) = "" Then
                MsgBox("Invalid Year", MsgBoxStyle.Information, "S.Solsatro")
                Exit Sub
            End If
            TxtNo.Focus()
        End If
    End Sub

    Private Sub CboYear_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboYear.Leave
        BackColorSk(sender, 0)
    End Sub


    Private Sub TxtNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Str is reused as scratch for every field read below, and tCusCode keeps the customer
            ' key for the contribution queries.
            Dim Str, CusImage As String, i As Integer, tCusCode As Double
            Str = ""
            CusImage = ""
            tCusCode = 0
            With LstName
                ' Clear removes both the column header and the items, so the previous member's
                ' name column does not build up.
                .Clear()
                .Items.Clear()

                Dim rs As SqlDataReader
                ' Quotes in the number are doubled so the value stays inside the SQL literal. Rows
                ' flagged de = 'Y' are skipped. A blank entry matches customers whose EmployeeNo
                ' is null or empty. Only the first matching row is read.
                rs = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(TxtNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                If rs.Read = True Then

                    tCusCode = Val(rs("CusCode") & "")

                    ' The member's name becomes the single 500-pixel column header, and each
                    ' non-blank detail below is added as one line under it.
                    .Columns.Add(IIf((rs("cusname") & "") = "", "", rs("cusname")), 500, HorizontalAlignment.Left)
                    CustomerName = IIf((rs("cusname") & "") = "", "", rs("cusname"))
                    Str = ""
                    ' Each field follows the same pattern: a null or empty value becomes "", and a
                    ' line is added only if something is left after trimming.
                    Str = IIf((rs("MemberEmployeeNo") & "") = "", "", rs("MemberEmployeeNo"))
                    If Trim(Str) <> "" Then
                        .Items.Add("Family_ID : " & Trim(Str))
                    End If
                    Str = ""
                    Str = IIf((rs("sof") & "") = "", "", rs("sof"))
                    If Trim(Str) <> "" Then
                        .Items.Add(Trim(Str))
                    End If
                    Str = ""
                    Str = IIf((rs("cof") & "") = "", "", rs("cof"))
                    If Trim(Str) <> "" Then
                        .Items.Add(Trim(Str))
                    End If
                    Str = ""
                    Str = IIf((rs("doorno") & "") = "", "", rs("doorno"))
                    If Trim(Str) <> "" Then
                        .Items.Add(Trim(Str))
                    End If
                    Str = ""
                    Str = IIf((rs("add1") & "") = "", "", rs("add1"))
                    If Trim(Str) <> "" Then
                        .Items.Add(Trim(Str))
                    End If
                    Str = ""
                    Str = IIf((rs("add2") & "") = "", "", rs("add2"))
                    If Trim(Str) <> "" Then
                        .Items.Add(Trim(Str))
                    End If
                    Str = ""
                    Str = IIf((rs("add3") & "") = "", "", rs("add3"))
                    If Trim(Str) <> "" Then
                        .Items.Add(Trim(Str))
                    End If
                    Str = ""
                    Str = IIf((rs("area") & "") = "", "", rs("area"))
                    If Trim(Str) <> "" Then
                        .Items.Add(Trim(Str))
                    End If
                    Str = ""
                    ' City and pincode share one line with three spaces between them. The trim
                    ' drops the gap when either part is missing, and the line is skipped when both
                    ' are.
                    Str = IIf((rs("city") & "") = "", "", rs("city")) & "   " & IIf((rs("pincode") & "") = "", "", rs("pincode"))
                    If Trim(Str) <> "" Then
                        .Items.Add(Trim(Str))
                    End If

                    Str = ""
                    Str = IIf((rs("phone") & "") = "", "", rs("phone"))
                    If Trim(Str) <> "" Then
                        .Items.Add(Trim(Str))
                    End If
                    ' SMS sending is on by default and is turned off only by an explicit "N", in
                    ' any letter case. Blank or other values leave it on.
                    SMSSendYN = True
                    Str = ""
                    Str = IIf((rs("sms") & "") = "", "", rs("sms"))
                    If UCase(Trim(Str)) = "N" Then
                        SMSSendYN = False
                    End If

                    Str = ""
                    Str = IIf((rs("cell") & "") = "", "", rs("cell"))
                    ' MobileNo and CustEmailID are reset first, so a member without these values
                    ' never inherits the previous member's.
                    MobileNo = ""
                    If Trim(Str) <> "" Then
                        .Items.Add(Trim(Str))
                        MobileNo = Trim(Str)
                    End If

                    CustEmailID = ""
                    Str = ""
                    Str = IIf((rs("Email") & "") = "", "", rs("Email"))
                    If Trim(Str) <> "" Then
                        CustEmailID = Trim(Str)
                    End If

                    CusImage = ""

                    ' A null path, a blank path or a file missing from PICTPATH all fall back to
                    ' sksun.jpg in SKCurDir.
                    If Not (rs("pictpath") Is System.DBNull.Value) Then
                        CusImage = rs("pictpath")
                        If Trim(CusImage) <> "" AndAlso Dir(PICTPATH & "\" & CusImage) <> "" Then
                            PhotoPicture.Load(PICTPATH & "/" & CusImage)
                        Else
                            PhotoPicture.Load(SKCurDir & "/sksun.jpg")
                        End If
                    Else
                        PhotoPicture.Load(SKCurDir & "/sksun.jpg")
                    End If
                Else
                    ' An unknown number leaves LstName cleared and the grid untouched.
                    MsgBox("Invalid Member No")
                    Exit Sub
                End If
            End With

            GenData(tCusCode)

            With Msf
                emp()
                ' Column 0 of header rows 0 and 1 shows "No." and the member number on separate
                ' lines.
                .Item(0, 0) = "No." & vbCrLf & vbCrLf & Trim(TxtNo.Text)
                .Item(1, 0) = "No." & vbCrLf & vbCrLf & Trim(TxtNo.Text)

                .Row = 3 : .Col = 1
                Dim newStyle As C1.Win.C1FlexGrid.CellStyle = Nothing
                ' A centred 10-point style is applied below to the staff and adjustment-date cells
                ' so their longer text fits.
                newStyle = .Styles.Add("SmallFont")
                Dim newFont As Font
                newFont = New Font("BebasNeue-Bold", 10, FontStyle.Regular)
                newStyle.Font = newFont

                newStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter


                Dim ContCol, m As Integer

                ' ContCol starts at 2, so with no adjusted entries the cursor ends on row 3, the
                ' April row.
                ContCol = 2

                ' Only issued ('I'), non-deleted 'SE' entries for this customer and the chosen
                ' year are read, in date order. The subquery replaces the AdjtStaff code with the
                ' operator's short name from the Operator table in MAINDB.
                RsCus = SKDATA("Select (select top 1 Oper_ShName from " & MAINDB & ".Dbo.Operator where Oper_Code=D.AdjtStaff) AdjtStaff,* from COFRegister D where isnull(de,'')<>'Y' and Flag='SE' and isnull(YearControl,'')='" & Replace(Trim(CboYear.Text), "'", "''") & "' and isnull(RecIss,'')='I' and CusCode=" & Val(tCusCode) & " Order by RDate", TranCon)

                While RsCus.Read
                    m = Val(Format(RsCus("RDate"), "MM"))
                    Dim ColNo As Integer
                    ColNo = 0
                    ' Months map to grid rows starting from April: April goes to row 3, December
                    ' to row 11, and January to March to rows 12 to 14. For example, a 15 Feb
                    ' entry lands in row 13. A later entry in the same month overwrites the
                    ' earlier one.
                    Select Case m
                        Case 1
                            ColNo = 12
                        Case 2
                            ColNo = 13
                        Case 3
                            ColNo = 14
                        Case 4
                            ColNo = 3
                        Case 5
                            ColNo = 4
                        Case 6
                            ColNo = 5
                        Case 7
                            ColNo = 6
                        Case 8
                            ColNo = 7
                        Case 9
                            ColNo = 8
                        Case 10
                            ColNo = 9
                        Case 11
                            ColNo = 10
                        Case 12
                            ColNo = 11
                    End Select

                    ' Zero amounts are shown as empty cells, so only months with a contribution
                    ' show figures in columns 1 to 11.
                    .Item(ColNo, 1) = IIf(Val(RsCus("SUBSCRIPTION") & "") = 0.0, "", Val(RsCus("SUBSCRIPTION") & ""))
                    .Item(ColNo, 2) = IIf(Val(RsCus("WOMENSFELLOWSHIP") & "") = 0.0, "", Val(RsCus("WOMENSFELLOWSHIP") & ""))
                    .Item(ColNo, 3) = IIf(Val(RsCus("CHURCHDEVELOPMENTFUND") & "") = 0.0, "", Val(RsCus("CHURCHDEVELOPMENTFUND") & ""))
                    .Item(ColNo, 4) = IIf(Val(RsCus("THANKSOFFERTORY") & "") = 0.0, "", Val(RsCus("THANKSOFFERTORY") & ""))
                    .Item(ColNo, 5) = IIf(Val(RsCus("HARVESTDUES") & "") = 0.0, "", Val(RsCus("HARVESTDUES") & ""))
                    .Item(ColNo, 6) = IIf(Val(RsCus("MISSIONARYFUND") & "") = 0.0, "", Val(RsCus("MISSIONARYFUND") & ""))
                    .Item(ColNo, 7) = IIf(Val(RsCus("DBM") & "") = 0.0, "", Val(RsCus("DBM") & ""))
                    .Item(ColNo, 8) = IIf(Val(RsCus("BIBLESOCIETY") & "") = 0.0, "", Val(RsCus("BIBLESOCIETY") & ""))
                    .Item(ColNo, 9) = IIf(Val(RsCus("CHURCHPOORFUND") & "") = 0.0, "", Val(RsCus("CHURCHPOORFUND") & ""))
                    .Item(ColNo, 10) = IIf(Val(RsCus("CEMETRYBURIALFUND") & "") = 0.0, "", Val(RsCus("CEMETRYBURIALFUND") & ""))
                    .Item(ColNo, 11) = IIf(Val(RsCus("Amount") & "") = 0.0, "", Val(RsCus("Amount") & ""))
                    .Item(ColNo, 12) = Trim(RsCus("AdjtStaff") & "")
                    ' Only adjusted entries move ContCol and get an adjustment date. Because rows
                    ' arrive by date, ContCol ends on the last adjusted month's row.
                    If Val(RsCus("AdjtRefNo") & "") > 0 Then
                        ContCol = ColNo
                        If Trim(RsCus("AdjtDated") & "") <> "" Then
                            .Item(ColNo, 13) = Format(RsCus("AdjtDated"), "dd/MMM/yyyy")
                        End If
                    End If
                    .SetCellStyle(ColNo, 12, newStyle)
                    .SetCellStyle(ColNo, 13, newStyle)

                    ' Columns 14 to 20 hold the entry's reference values (branch, reference,
                    ' receipt/issue number, date, year, counter and bill number).
                    .Item(ColNo, 14) = Val(RsCus("Branch") & "")
                    .Item(ColNo, 15) = Val(RsCus("RefNo") & "")
                    .Item(ColNo, 16) = Val(RsCus("RecIssNo") & "")
                    .Item(ColNo, 17) = Format(RsCus("RDate"), "dd/MMM/yyyy")

                    .Item(ColNo, 18) = Trim(RsCus("YearControl") & "")
                    .Item(ColNo, 19) = Trim(RsCus("CashCounterCode") & "")
                    .Item(ColNo, 20) = Trim(RsCus("BillNo") & "")

                End While
                ' The cursor lands on the row after the last adjusted month. For example, if June
                ' (row 5) was adjusted, the cursor goes to row 6.
                .Row = ContCol + 1 : .Col = 1
                .Focus()
            End With
        End If
    End Sub


End Class
