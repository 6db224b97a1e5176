Imports System.Data.SqlClient

Partial Public Class FrmMemberList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This rebuilds the member grid from scratch. It writes two banner rows and a header, builds
    ''' the SQL from the filter controls, and fills one grid row per result row. In area mode it
    ''' adds a banner and header above each area.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdView.Click

        ' Any runtime error in this handler jumps straight to L1. This covers bad list text, SQL
        ' errors and grid errors, and skips all remaining work.
        On Error GoTo L1
        Dim TotalCell As C1.Win.C1FlexGrid.CellStyle
        Dim TotalCell1 As C1.Win.C1FlexGrid.CellStyle
        Dim TotalCell2 As C1.Win.C1FlexGrid.CellStyle
        Dim cn As New SqlConnection

        FrmPleaseWait.Show()
        FrmPleaseWait.LblProcess.Visible = True
        FrmPleaseWait.LblProcess.Text = "Process Start..."
        FrmPleaseWait.LblProcess.Refresh()
        ' The form stays disabled while the list loads; L1 re-enables it.
        Me.Enabled = False
        FrmEnableForm = Me

        With Msf
            Dim CellBlue As C1.Win.C1FlexGrid.CellStyle
            Dim CellPurple As C1.Win.C1FlexGrid.CellStyle
            Dim Font2 As Font
            Dim Font1 As Font
            Dim Font3 As Font
            Dim Font4 As Font
            Dim SmallFont As Font
            Dim RPTCRIGHT As C1.Win.C1FlexGrid.CellStyle
            Dim WordWrap As C1.Win.C1FlexGrid.CellStyle
            Dim HeadCell As C1.Win.C1FlexGrid.CellStyle
            Dim RCenter1 As C1.Win.C1FlexGrid.CellStyle
            Dim LeftCell1 As C1.Win.C1FlexGrid.CellStyle
            Dim RPTCleft As C1.Win.C1FlexGrid.CellStyle
            Dim RPTCCenter As C1.Win.C1FlexGrid.CellStyle
            Dim MemCell As C1.Win.C1FlexGrid.CellStyle
            Dim SerTotal As C1.Win.C1FlexGrid.CellStyle
            Dim CusCell As C1.Win.C1FlexGrid.CellStyle
            Dim CellOrange As C1.Win.C1FlexGrid.CellStyle
            Dim CellGreen As C1.Win.C1FlexGrid.CellStyle
            Font1 = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
            Font2 = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
            Font3 = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
            Font4 = New Font("BebasNeue-Bold", 16, FontStyle.Bold)
            SmallFont = New Font("BebasNeue-Bold", 10, FontStyle.Regular)
            RPTCleft = Nothing
            RPTCleft = .Styles.Add("Font1")
            RPTCleft.Font = Font2
            RPTCleft.ForeColor = Color.Black
            RPTCRIGHT = Nothing
            RPTCRIGHT = .Styles.Add("CRight1")
            RPTCRIGHT.Font = Font2
            RPTCRIGHT.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            LeftCell1 = Nothing
            LeftCell1 = .Styles.Add("CLeft1")
            LeftCell1.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            LeftCell1.Font = Font2

            RPTCleft.ForeColor = Color.Black


            CellBlue = Nothing
            CellBlue = .Styles.Add("Font2")
            CellBlue.Font = Font2
            CellBlue.ForeColor = Color.Blue
            CellBlue = Nothing
            CellBlue = .Styles.Add("Font3")
            CellBlue.Font = Font3
            CellBlue.ForeColor = Color.Blue
            WordWrap = Nothing
            WordWrap = .Styles.Add("WordWrap")
            WordWrap.Font = SmallFont
            WordWrap.WordWrap = True

            HeadCell = Nothing
            HeadCell = .Styles.Add("SmallFont")

            HeadCell.Font = Font1
            HeadCell.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            HeadCell.BackColor = Color.Yellow

            CellBlue = Nothing
            ' CellBlue is reassigned three times; only this 16 pt blue style is still held when
            ' the banner rows use it.
            CellBlue = .Styles.Add("bigFont")
            CellBlue.Font = Font4
            CellBlue.ForeColor = Color.Blue

            RPTCleft = Nothing
            RPTCleft = .Styles.Add("CLeft")
            RPTCleft.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            RPTCCenter = Nothing
            RPTCCenter = .Styles.Add("CCenter")
            RPTCCenter.Font = Font3
            RPTCCenter.BackColor = Color.Cyan
            RPTCCenter.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            RCenter1 = Nothing
            RCenter1 = .Styles.Add("CCenter1")
            RCenter1.Font = Font1
            RCenter1.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            CellGreen = Nothing
            CellGreen = .Styles.Add("CRight")
            CellGreen.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter


            TotalCell2 = Nothing
            TotalCell2 = .Styles.Add("Yellow")
            TotalCell2.BackColor = Color.Yellow


            TotalCell1 = Nothing
            TotalCell1 = .Styles.Add("Cyan")
            TotalCell1.BackColor = Color.Cyan

            TotalCell = Nothing
            TotalCell = .Styles.Add("White")
            TotalCell.BackColor = Color.White


            CellPurple = Nothing
            CellPurple = .Styles.Add("Blue")
            CellPurple.BackColor = Color.MediumPurple

            CellOrange = Nothing
            CellOrange = .Styles.Add("Green")
            CellOrange.BackColor = Color.LimeGreen

            SerTotal = Nothing
            SerTotal = .Styles.Add("Rose")
            SerTotal.BackColor = Color.LightPink

            CusCell = Nothing
            CusCell = .Styles.Add("Gray")
            CusCell.BackColor = Color.LightGray

            MemCell = Nothing
            MemCell = .Styles.Add("Orange")
            MemCell.BackColor = Color.Red


            ' There are 16 columns. From 0 to 8 they are: serial, sub number, family number, cover
            ' number, name, join date, phone, address or area, CusCode. Columns 9 to 15 are Sno,
            ' Sele, remarks, detail flag, latitude, longitude and the location Y/N flag. Column 0
            ' is fixed.
            .Clear()
            .Rows.Count = 1
            .Cols.Count = 16
            .Cols.Fixed = 1
            .Row = .Rows.Count - 1
            ' The same text goes in every column. With Free merging and AllowMerging on this row,
            ' the equal cells join into one banner across the grid.
            For c = 1 To .Cols.Count - 1

                .Item(.Row, c) = "NORTHGATE FELLOWSHIP"
                .SetCellStyle(.Row, c, CellBlue)
            Next
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            .Rows(.Row).AllowMerging = True
            .Rows(.Row).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Rows(.Row).HeightDisplay = 30

            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1

            Dim Months As String = ""

            If RadioLive.Checked = True Then
                Months = "MEMBER LIST"
            ElseIf RadioWOLive.Checked = True Then
                Months = "MEMBER LIST (WITH OUT LIVE)"
            Else
                Months = "MEMBER LIST (ALL)"
            End If

            For c = 1 To .Cols.Count - 1
                .Item(.Row, c) = Months
                .SetCellStyle(.Row, c, CellBlue)
            Next
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            .Rows(.Row).AllowMerging = True
            .Rows(.Row).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Rows(.Row).HeightDisplay = 30

            ' Latitude and longitude stay hidden; only the Y/N flag in column 15 appears when
            ' location is checked.
            If ChkLocation.Checked = False Then
                .Cols(13).Visible = False
                .Cols(14).Visible = False
                .Cols(15).Visible = False
            Else
                .Cols(13).Visible = False
                .Cols(14).Visible = False
                .Cols(15).Visible = True
            End If

            If RadioAddress.Checked = True Then
                .Rows.Count = .Rows.Count + 1
                .Row = .Rows.Count - 1

                .Item(.Row, 0) = "S.No"
                .Cols(0).Width = 50

                .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                .Item(.Row, 1) = "Sub.No"
                .Cols(1).Width = 90
                .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                .Item(.Row, 2) = "Family No"
                .Cols(2).Width = 90
                .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                .Item(.Row, 3) = "Cover No"
                .Cols(3).Width = 80
                .Cols(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                .Item(.Row, 4) = "Member Name"
                .Cols(4).Width = 325
                .Cols(4).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                .Item(.Row, 5) = "JoinDate"
                .Cols(5).Width = 100
                .Cols(5).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                .Item(.Row, 6) = "Phone No"
                .Cols(6).Width = 110
                .Cols(6).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                If RadioAddress.Checked = True Then
                    .Item(.Row, 7) = "Address"
                    .Cols(7).Width = 340
                    .Cols(7).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                ElseIf RadioName.Checked = True Then
                    .Item(.Row, 7) = "Area"
                    .Cols(7).Width = 340
                    .Cols(7).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                Else
                    .Cols(7).Visible = False
                End If

                .Item(.Row, 8) = "CusCode"
                .Cols(8).Visible = False
                .Item(.Row, 9) = "Sno"
                .Cols(9).Visible = False
                .Item(.Row, 10) = "Sele"
                .Cols(10).Visible = False

                .Item(.Row, 11) = "Remarks"

                If ChkRemarks.Checked = True Then
                    .Cols(11).Visible = True
                Else
                    .Cols(11).Visible = False
                End If

                For c = 0 To .Cols.Count - 1
                    .SetCellStyle(.Row, c, HeadCell)
                Next

                .Cols(12).Visible = False

                .Item(.Row, 13) = "Latitude"
                .Item(.Row, 14) = "Longitude"

                .Item(.Row, 15) = "L"
                .Cols(15).Width = 20

                .Rows(.Row).HeightDisplay = 30
                ' This freezes the title, subtitle and header rows while scrolling.
                .Rows.Fixed = 3

            ElseIf RadioName.Checked = True Then
                .Rows.Count = .Rows.Count + 1
                .Row = .Rows.Count - 1

                .Item(.Row, 0) = "S.No"
                .Cols(0).Width = 50

                .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                .Item(.Row, 1) = "Sub.No"
                .Cols(1).Visible = False

                .Item(.Row, 2) = "Family No"
                .Cols(2).Visible = False


                .Item(.Row, 3) = "Cover No"
                .Cols(3).Visible = False

                .Item(.Row, 4) = "Member Name"
                .Cols(4).Width = 325
                .Cols(4).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                .Item(.Row, 5) = "JoinDate"
                .Cols(5).Visible = False

                .Item(.Row, 6) = "Phone No"
                .Cols(6).Width = 110
                .Cols(6).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                .Item(.Row, 7) = "Area"
                .Cols(7).Width = 340
                .Cols(7).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                .Item(.Row, 8) = "CusCode"
                .Cols(8).Visible = False
                .Item(.Row, 9) = "Sno"
                .Cols(9).Visible = False
                .Item(.Row, 10) = "Sele"
                .Cols(10).Visible = False

                .Item(.Row, 11) = "Remarks"
                If ChkRemarks.Checked = True Then
                    .Cols(11).Visible = True
                Else
                    .Cols(11).Visible = False
                End If

                .Cols(12).Visible = False
                .Item(.Row, 13) = "Latitude"
                .Item(.Row, 14) = "Longitude"
                .Item(.Row, 15) = "L"
                .Cols(15).Width = 20

                For c = 0 To .Cols.Count - 1
                    .SetCellStyle(.Row, c, HeadCell)
                Next

                .Rows(.Row).HeightDisplay = 30
                .Rows.Fixed = 3
            Else
                .Rows.Count = .Rows.Count + 1
                .Row = .Rows.Count - 1

                ' Only the two banner rows stay frozen. The row added above holds labels only for
                ' columns 10 to 15. In area mode each area writes its own header row inside the
                ' loop.
                .Rows.Fixed = 2
                .Item(.Row, 10) = "Sele"
                .Cols(10).Visible = False

                .Item(.Row, 11) = "Remarks"
                If ChkRemarks.Checked = True Then
                    .Cols(11).Visible = True
                Else
                    .Cols(11).Visible = False
                End If
                .Cols(12).Visible = False

                .Item(.Row, 13) = "Latitude"
                .Item(.Row, 14) = "Longitude"
                .Item(.Row, 15) = "L"
                .Cols(15).Width = 20
            End If

            Dim LC12 As C1.Win.C1FlexGrid.CellStyle
            LC12 = .Styles.Add("test")
            LC12 = .Styles.Add("b")
            LC12.Border.Direction = 1
            LC12.Border.Color = Color.Black
            LC12.Border.Width = 1
            LC12.Border.Style = 6
            TotalCell2 = Nothing
            TotalCell2 = .Styles.Add("Yellow")
            TotalCell2.BackColor = Color.Yellow
            CellOrange = Nothing
            CellOrange = .Styles.Add("Green")
            CellOrange.BackColor = Color.LightGreen

            TotalCell1 = Nothing
            TotalCell1 = .Styles.Add("cyan")
            TotalCell1.BackColor = Color.Cyan

            RPTCRIGHT = Nothing
            RPTCRIGHT = .Styles.Add("pink")
            RPTCRIGHT.BackColor = Color.LightPink

            Dim Str As String = ""
            Dim qstring As String = ""

            Dim LOC As String = ""
            Dim k As Integer = 0
            qstring = ""
            With LstArea

                ' Item 0 is the "all" entry, and checking it disables the filter. The list must
                ' have at least one item, or Items(0) raises an error and jumps to L1.
                If .Items(0).Checked = True Then

                ElseIf .CheckedItems.Count > 0 Then

                    For k = 1 To .Items.Count - 1

                        If .Items(k).Checked Then

                            ' The area code is the text after the first backtick, with single
                            ' quotes doubled so the value can sit inside a SQL literal. For
                            ' example, "North`A01" becomes 'A01',. With no backtick, InStr returns
                            ' 0 and the whole text is used.
                            qstring = qstring & "'" & Replace(Trim(Mid(.Items(k).Text, InStr(Trim(.Items(k).Text), "`") + 1)), "'", "''") & "',"

                        End If

                    Next
                End If
            End With


            ' An empty list, either because "all" is checked or nothing is checked, adds no area
            ' condition. Otherwise the trailing comma is cut, for example "'A01','A02'," becomes
            ' "'A01','A02'", and an IN clause is added.
            If Trim(qstring) = "" Then
                LOC = LOC & " "
            ElseIf Trim(qstring) = "0" Then
                LOC = LOC & " "
            ElseIf Mid(Trim(qstring), Len(Trim(qstring)), 1) = "," Then
                qstring = Mid(RTrim(qstring), 1, Len(RTrim(qstring)) - 1)
                LOC = LOC & " and isnull(C.AreaCode,'') in(" & Trim(qstring) & ") "
            Else
                LOC = LOC & " "
            End If
            ' This is cleared so that area values do not carry into the city list.
            qstring = ""

            With LstCity

                If .Items(0).Checked = True Then

                ElseIf .CheckedItems.Count > 0 Then

                    For k = 1 To .Items.Count - 1

                        If .Items(k).Checked Then

                            ' City values are taken before the backtick, unlike areas. Every
                            ' checked item must contain a backtick. Without one, InStr returns 0,
                            ' Mid gets length -1 and raises an error, which jumps to L1.
                            qstring = qstring & "'" & Replace(Trim(Mid(.Items(k).Text, 1, InStr(Trim(.Items(k).Text), "`") - 1)), "'", "''") & "',"

                        End If

                    Next
                End If
            End With


            If Trim(qstring) = "" Then
                LOC = LOC & " "
            ElseIf Trim(qstring) = "0" Then
                LOC = LOC & " "
            ElseIf Mid(Trim(qstring), Len(Trim(qstring)), 1) = "," Then
                qstring = Mid(RTrim(qstring), 1, Len(RTrim(qstring)) - 1)
                LOC = LOC & " and isnull(C.City,'') in(" & Trim(qstring) & ") "
            Else
                LOC = LOC & " "
            End If

            ' The number the list is ordered by must be present. Blank and '0' are both excluded,
            ' so members lacking that number never appear. Family uses MemberEmployeeNo, cover
            ' uses MemberNo, and every other mode uses EmployeeNo.
            If RadioFamily.Checked = True Then
                LOC = LOC & " and isnull(MemberEmployeeNo,'') not in('','0') "
            ElseIf RadioCover.Checked = True Then
                LOC = LOC & " and isnull(MemberNo,'') not in('','0') "
            Else
                LOC = LOC & " and isnull(EmployeeNo,'') not in('','0') "
            End If

            If ChkLocation.Checked = True Then
                Dim FxWithIn As String
                ' 35 is Yes/No/Cancel with a question icon. Yes keeps members with both
                ' coordinates, No keeps members missing either coordinate, and Cancel applies no
                ' location filter.
                FxWithIn = MsgBox("Location Fix [Yes] WithOut Fix [No] Cancel [ALL]", 35, "J.Harlow")
                If FxWithIn = vbYes Then
                    LOC = LOC & " and isnull(Latitude,'') not in('') " & " and isnull(Longitude,'') not in('') "
                ElseIf FxWithIn = vbNo Then
                    LOC = LOC & " and (isnull(Latitude,'') in('') " & " or isnull(Longitude,'') in('')) "
                End If
            End If

            ' Remark values are taken before the backtick, just as city values are.
            If ChkRemarks.Checked = True Then
                qstring = "XXX"
                With LstBadDebtsRemarks
                    If .Items.Count > 0 Then
                        If .Items(0).Checked = True Then

                        Else
                            qstring = ""
                            If .CheckedItems.Count > 0 Then

                                For k = 1 To .Items.Count - 1
                                    If .Items(k).Checked = True Then
                                        qstring = qstring & "'" & Replace(Trim(Mid(.Items(k).Text, 1, InStr(Trim(.Items(k).Text), "`") - 1)), "'", "''") & "',"
                                    End If
                                Next
                            End If

                        End If
                    End If
                End With
                ' "XXX" means no remarks filter: either item 0 (all) is checked or the list is
                ' empty. If item 0 is unchecked and nothing else is checked, qstring is empty
                ' here, and no filter is added either.
                If Trim(qstring) = "XXX" Then
                    LOC = LOC & " "
                ElseIf Trim(qstring) = "0" Or Trim(qstring) = "" Then
                    LOC = LOC & " "
                ElseIf Mid(Trim(qstring), Len(Trim(qstring)), 1) = "," Then
                    qstring = Mid(RTrim(qstring), 1, Len(RTrim(qstring)) - 1)
                    LOC = LOC & " and isnull(BadDebtsReason,'') in(" & Trim(qstring) & ") "
                Else
                    LOC = LOC & " "
                End If
            End If

            If CboBDate.Text = "Filled" Then
                LOC = LOC & " and C.CusCode in(select CusCode from CustomerDetails where isnull(de,'')<>'Y') "
            ElseIf CboBDate.Text = "Un Filled" Then
                ' A NULL CusCode is skipped, since NOT IN against a NULL matches no row.
                LOC = LOC & " and C.CusCode not in(select CusCode from CustomerDetails where isnull(de,'')<>'Y' and CusCode is not null) "
            End If

            If ChkTamil.Checked = True Then
                ' This reads display names, addresses and the shown Area from CustomerT. Areas,
                ' which drives sorting, still comes from AreaName. Non-numeric cover or family
                ' numbers become 9999999999 and a zero or null CusOrder becomes 999999999, so
                ' those rows sort last. For example, '12.7' sorts as 12 and 'A7' sorts after every
                ' number.
                Str = "select isnull(C.Latitude,'') Latitude,isnull(C.Longitude,'') Longitude,(Case when isnull(C.Latitude,'')<>'' and isnull(C.Longitude,'')<>'' then 'Y' else 'N' end) Locations,C.BadDebtsReason,Ct.SalutationT Salutation,Ct.InitialT Initial,C.MemberNo,(case when ISNUMERIC(C.MemberNo + 'e0') = 1 then cast(floor(C.MemberNo) as decimal(20,5)) else 9999999999 end) CoverNos,(case when ISNUMERIC(C.MemberEmployeeNo + 'e0') = 1 then cast(floor(C.MemberEmployeeNo) as decimal(20,5)) else 9999999999 end) FamilyNos,C.EmployeeNo,C.MemberEmployeeNo,(case when isnull(C.CusOrder,0)=0 then 999999999 else C.CusOrder end) CusOrder,CT.CusNameT Name,C.MemberJDate,C.Cell,CT.DoorNoT DoorNo,CT.Add1T Add1,CT.Add2T Add2,CT.Add3T Add3,(Select top 1 AreaNameT from AreaMaster where AreaCode=C.AreaCode) Area,CT.CityT City,CT.PincodeT PinCode,C.Cuscode,(Select top 1 AreaName from AreaMaster where AreaCode=C.AreaCode) Areas,(Select top 1 AreaOrder from AreaMaster where AreaCode=C.AreaCode) AreaOrder,1 Sno,isnull((Select count(*) from CustomerDetails where isnull(de,'')<>'Y' and CusCode=C.CusCode),0) CustDetailsCnt from Customer C inner join CustomerT Ct on C.CusCode=CT.CusCode where isnull(C.de,'')<>'Y' and isnull(CT.de,'')<>'Y' "
                ' Format drops the time part, so both ends match at midnight and Between includes
                ' both. The month abbreviation follows the current culture and has to be readable
                ' by SQL Server in its session language. Rows with a null MemberJDate never match
                ' Between.
                Str = Str & " and C.MemberJDate Between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"

                If Trim(TxtName.Text) <> "" Then
                    ' The name search always matches Customer.CusName, even when the names shown
                    ' come from CustomerT.
                    Str = Str & " and isnull(C.CusName,'') Like @CusName + '%' "
                End If
                If Trim(TxtMemberNo.Text) <> "" Then
                    Str = Str & " and isnull(C.EmployeeNo,'') =@EmployeeNo "
                End If

                ' Each fragment starts or ends with a space because the pieces are joined by plain
                ' concatenation, including the ORDER BY appended below.
                Str = Str & LOC

                If RadioLive.Checked = True Then
                    Str = Str & " and isnull(C.BadDebts,'')<>'Y' "
                ElseIf RadioWOLive.Checked = True Then
                    Str = Str & " and isnull(C.BadDebts,'')='Y' "
                End If


                If RadioArea.Checked = True Then
                    ' This adds one heading row per area code, using Sno 0 and the area name as
                    ' Name. It repeats every filter of the member query, so only areas that have
                    ' matching members get a heading. The ORDER BY covers the whole union:
                    ' AreaOrder, Areas, then Sno puts each heading (0) directly above its members
                    ' (1).
                    Str = Str & " union all select Null Latitude,Null Longitude,Null Locations,Null BadDebtsReason,Null Salutation,Null Initial,Null MemberNo,Null CoverNos,Null FamilyNos,Null EmployeeNo,Null MemberEmployeeNo,Null CusOrder,(Select top 1 AreaNameT from AreaMaster where AreaCode=isnull(C.AreaCode,'')) Name,Null MemberJDate,Null Cell,Null DoorNo,Null Add1,Null Add2,Null Add3,Null Area,Null City,Null PinCode,Null Cuscode,(Select top 1 AreaName from AreaMaster where AreaCode=isnull(C.AreaCode,'')) Areas,(Select top 1 AreaOrder from AreaMaster where AreaCode=isnull(C.AreaCode,'')) AreaOrder,0 Sno,0 CustDetailsCnt from Customer C inner join CustomerT Ct on C.CusCode=CT.CusCode where isnull(C.de,'')<>'Y' and isnull(CT.de,'')<>'Y' "
                    Str = Str & " and C.MemberJDate Between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"

                    If Trim(TxtName.Text) <> "" Then
                        Str = Str & " and isnull(C.CusName,'') Like @CusName + '%' "
                    End If
                    If Trim(TxtMemberNo.Text) <> "" Then
                        Str = Str & " and isnull(C.EmployeeNo,'') =@EmployeeNo "
                    End If
                    Str = Str & LOC

                    If RadioLive.Checked = True Then
                        Str = Str & " and isnull(C.BadDebts,'')<>'Y' "
                    ElseIf RadioWOLive.Checked = True Then
                        Str = Str & " and isnull(C.BadDebts,'')='Y' "
                    End If

                    Str = Str & " group by isnull(C.AreaCode,'') "

                    Str = Str & "Order by AreaOrder,Areas,Sno,CusOrder"

                    Str = Str & ",FamilyNos,CoverNos,Name"
                ElseIf RadioName.Checked = True Then
                    Str = Str & "Order by "
                    If ChkAreaWiseOrder.Checked = True Then
                        Str = Str & "AreaOrder,"
                    End If
                    Str = Str & "Name"
                ElseIf RadioFamily.Checked = True Then
                    Str = Str & "Order by "
                    If ChkAreaWiseOrder.Checked = True Then
                        Str = Str & "AreaOrder,"
                    End If
                    Str = Str & "FamilyNos,CoverNos,CusOrder,Name"
                ElseIf RadioCover.Checked = True Then
                    Str = Str & "Order by "
                    If ChkAreaWiseOrder.Checked = True Then
                        Str = Str & "AreaOrder,"
                    End If
                    Str = Str & "CoverNos,FamilyNos,CusOrder,Name"
                Else
                    Str = Str & "Order by "
                    If ChkAreaWiseOrder.Checked = True Then
                        Str = Str & "AreaOrder,"
                    End If
                    Str = Str & "CusOrder,FamilyNos,CoverNos,Name"
                End If
            Else

                Str = "select isnull(C.Latitude,'') Latitude,isnull(C.Longitude,'') Longitude,(Case when isnull(C.Latitude,'')<>'' and isnull(C.Longitude,'')<>'' then 'Y' else 'N' end) Locations,C.BadDebtsReason,C.Salutation Salutation,C.Initial,C.MemberNo,(case when ISNUMERIC(C.MemberNo + 'e0') = 1 then cast(floor(C.MemberNo) as decimal(20,5)) else 9999999999 end) CoverNos,(case when ISNUMERIC(C.MemberEmployeeNo + 'e0') = 1 then cast(floor(C.MemberEmployeeNo) as decimal(20,5)) else 9999999999 end) FamilyNos,EmployeeNo,MemberEmployeeNo,(case when isnull(CusOrder,0)=0 then 999999999 else CusOrder end) CusOrder,CusName Name,MemberJDate,Cell,DoorNo,Add1,Add2,Add3,(Select top 1 AreaName from AreaMaster where AreaCode=C.AreaCode) Area,City,Pincode,Cuscode,(Select top 1 AreaName from AreaMaster where AreaCode=C.AreaCode) Areas,(Select top 1 AreaOrder from AreaMaster where AreaCode=isnull(C.AreaCode,'')) AreaOrder,1 Sno,isnull((Select count(*) from CustomerDetails where isnull(de,'')<>'Y' and CusCode=C.CusCode),0) CustDetailsCnt from Customer C where isnull(de,'')<>'Y' "

                Str = Str & " and MemberJDate Between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"

                If Trim(TxtName.Text) <> "" Then
                    Str = Str & " and isnull(CusName,'') Like @CusName + '%' "
                End If
                If Trim(TxtMemberNo.Text) <> "" Then
                    Str = Str & " and isnull(EmployeeNo,'') =@EmployeeNo "
                End If

                Str = Str & LOC

                If RadioLive.Checked = True Then
                    Str = Str & " and isnull(BadDebts,'')<>'Y' "
                ElseIf RadioWOLive.Checked = True Then
                    Str = Str & " and isnull(BadDebts,'')='Y' "
                End If


                If RadioArea.Checked = True Then
                    Str = Str & " union all select Null Latitude,Null Longitude,Null Locations,Null BadDebtsReason,Null Salutation,Null Initial,Null MemberNo,Null CoverNos,Null FamilyNos,Null EmployeeNo,Null MemberEmployeeNo,Null CusOrder,(Select top 1 AreaName from AreaMaster where AreaCode=isnull(C.AreaCode,'')) Name,Null MemberJDate,Null Cell,Null DoorNo,Null Add1,Null Add2,Null Add3,Null Area,Null City,Null Pincode,Null Cuscode,(Select top 1 AreaName from AreaMaster where AreaCode=isnull(C.AreaCode,'')) Areas,(Select top 1 AreaOrder from AreaMaster where AreaCode=isnull(C.AreaCode,'')) AreaOrder,0 Sno,0 CustDetailsCnt from Customer C where isnull(de,'')<>'Y' "
                    Str = Str & " and MemberJDate Between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                    If Trim(TxtName.Text) <> "" Then
                        Str = Str & " and isnull(CusName,'') Like @CusName + '%' "
                    End If
                    If Trim(TxtMemberNo.Text) <> "" Then
                        Str = Str & " and isnull(EmployeeNo,'') =@EmployeeNo "
                    End If
                    Str = Str & LOC

                    If RadioLive.Checked = True Then
                        Str = Str & " and isnull(BadDebts,'')<>'Y' "
                    ElseIf RadioWOLive.Checked = True Then
                        Str = Str & " and isnull(BadDebts,'')='Y' "
                    End If

                    Str = Str & " group by isnull(C.AreaCode,'') "

                    Str = Str & "Order by AreaOrder,Areas,Sno,CusOrder"

                    Str = Str & ",FamilyNos,CoverNos,Name"
                ElseIf RadioName.Checked = True Then
                    Str = Str & "Order by "
                    If ChkAreaWiseOrder.Checked = True Then
                        Str = Str & "AreaOrder,"
                    End If
                    Str = Str & "Name"
                ElseIf RadioFamily.Checked = True Then
                    Str = Str & "Order by "
                    If ChkAreaWiseOrder.Checked = True Then
                        Str = Str & "AreaOrder,"
                    End If
                    Str = Str & "FamilyNos,CoverNos,CusOrder,Name"

                ElseIf RadioCover.Checked = True Then
                    Str = Str & "Order by "
                    If ChkAreaWiseOrder.Checked = True Then
                        Str = Str & "AreaOrder,"
                    End If
                    Str = Str & "CoverNos,FamilyNos,CusOrder,Name"
                Else
                    Str = Str & "Order by "
                    If ChkAreaWiseOrder.Checked = True Then
                        Str = Str & "AreaOrder,"
                    End If
                    Str = Str & "CusOrder,FamilyNos,CoverNos,Name"
                End If
            End If

            Dim SCB As New SqlCommandBuilder
            Dim SDA As New SqlDataAdapter
            Dim Dt As New DataTable

            cn.ConnectionString = MainStr
            cn.Open()
            Dim LSNO As Integer = 0
            Dt = New DataTable
            SDA = New SqlDataAdapter(Str, cn)
            ' Both parameters are always added, even when the query text does not use them. The
            ' values are passed untrimmed, although the checks that add the conditions trim them.
            SDA.SelectCommand.Parameters.AddWithValue("@CusName", TxtName.Text)
            SDA.SelectCommand.Parameters.AddWithValue("@EmployeeNo", TxtMemberNo.Text)
            SCB = New SqlCommandBuilder(SDA)
            SDA.Fill(Dt)
            r = 0
            Dim Sno1 As Integer = 0

            Do While r < Dt.Rows.Count
                ' The loop runs on the UI thread without yielding, so the wait window repaints
                ' only through these explicit Refresh calls.
                FrmPleaseWait.LblProcess.Text = "Processing ( " & r + 1 & " of " & Dt.Rows.Count & " )"
                FrmPleaseWait.LblProcess.Refresh()
                FrmPleaseWait.imgFish.Refresh()
                FrmPleaseWait.Refresh()

                .Rows.Count = .Rows.Count + 1
                .Row = .Rows.Count - 1
                .Rows(.Row).HeightDisplay = 30
                ' In area mode, an Sno 0 row becomes a cyan area banner followed by a fresh header
                ' row. The serial counter restarts, so numbering runs 1, 2, 3 within each area.
                ' GoTo DLL then skips the member columns for the banner row.
                If Val(Trim(Dt.Rows(r)("Sno") & "")) = 0 Then
                    If RadioArea.Checked = True Then

                        .Item(.Row, 4) = "" & Trim(Dt.Rows(r)("Name") & "")
                        ' 10000 in hidden column 9 keeps banner rows apart from member rows, which
                        ' hold 1.
                        .Item(.Row, 9) = "10000"
                        For LSNO = 0 To .Cols.Count - 1
                            .SetCellStyle(.Row, LSNO, RPTCCenter)
                        Next
                        .Rows(.Row).HeightDisplay = 30
                        .Rows.Count = .Rows.Count + 1
                        .Row = .Rows.Count - 1

                        .Item(.Row, 0) = "S.No"
                        .Cols(0).Width = 50

                        .Item(.Row, 1) = "Sub.No"
                        .Cols(1).Visible = False
                        .Item(.Row, 2) = "Family No"
                        .Cols(2).Visible = False
                        .Item(.Row, 3) = "Cover No"
                        .Cols(3).Visible = False

                        .Item(.Row, 4) = "Member Name"
                        .Cols(4).Width = 325
                        .Item(.Row, 5) = "JoinDate"

                        .Cols(5).Visible = False
                        .Item(.Row, 6) = "Phone No"
                        .Cols(6).Width = 110
                        .Cols(6).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                        .Cols(7).Visible = False
                        .Item(.Row, 8) = "CusCode"

                        .Cols(8).Visible = False
                        .Item(.Row, 9) = "Sno"

                        .Cols(9).Visible = False
                        .Item(.Row, 11) = "Remarks"
                        .Item(.Row, 12) = "Fill"
                        .Item(.Row, 13) = "Latitude"
                        .Item(.Row, 14) = "Longitude"
                        .Item(.Row, 15) = "L"
                        .Cols(15).Width = 20
                        If ChkRemarks.Checked = True Then
                            .Cols(11).Visible = True
                        Else
                            .Cols(11).Visible = False
                        End If

                        For LSNO = 0 To .Cols.Count - 1
                            .SetCellStyle(.Row, LSNO, HeadCell)
                        Next
                        .Rows(.Row).HeightDisplay = 30
                        Sno1 = 0

                        GoTo DLL
                    End If
                ElseIf Val(Trim(Dt.Rows(r)("Sno") & "")) = 1 Then
                    Sno1 = Sno1 + 1
                    .Item(.Row, 0) = Sno1
                End If

                .Item(.Row, 1) = Trim(Dt.Rows(r)("EmployeeNo") & "")
                .Item(.Row, 2) = Trim(Dt.Rows(r)("MemberEmployeeNo") & "")
                .Item(.Row, 3) = Trim(Dt.Rows(r)("MemberNo") & "")
                ' Empty parts are skipped. For example, "Mr", "K" and "Name" become "Mr.K.Name".
                .Item(.Row, 4) = IIf(Trim(Dt.Rows(r)("Salutation") & "") = "", "", Trim(Dt.Rows(r)("Salutation") & "") & ".") & IIf(Trim(Dt.Rows(r)("Initial") & "") = "", "", Trim(Dt.Rows(r)("Initial") & "") & ".") & "" & Trim(Dt.Rows(r)("Name") & "")
                If Trim(Dt.Rows(r)("MemberJDate") & "") <> "" Then

                    .Item(.Row, 5) = Format(Dt.Rows(r)("MemberJDate"), "dd/MMM/yyyy")
                End If


                .Item(.Row, 6) = Trim(Dt.Rows(r)("Cell") & "")

                If RadioName.Checked = True Then
                    .Item(.Row, 7) = Trim(Dt.Rows(r)("Area") & "")
                Else
                    ' Parts are joined with ", ", city is followed by a space, and the pincode
                    ' takes a "-" prefix. For example, door 12, Main St, City X, 600001 becomes
                    ' "12, Main St, X -600001".
                    .Item(.Row, 7) = IIf(Trim(Dt.Rows(r)("DoorNo") & "") = "", "", Trim(Dt.Rows(r)("DoorNo") & "") & ", ") & IIf(Trim(Dt.Rows(r)("Add1") & "") = "", "", Trim(Dt.Rows(r)("Add1") & "") & ", ") & IIf(Trim(Dt.Rows(r)("Add2") & "") = "", "", Trim(Dt.Rows(r)("Add2") & "") & ", ") & IIf(Trim(Dt.Rows(r)("Add3") & "") = "", "", Trim(Dt.Rows(r)("Add3") & "") & ", ") & IIf(Trim(Dt.Rows(r)("Area") & "") = "", "", Trim(Dt.Rows(r)("Area") & "") & ", ") & IIf(Trim(Dt.Rows(r)("City") & "") = "", "", Trim(Dt.Rows(r)("City") & "") & " ") & IIf(Trim(Dt.Rows(r)("Pincode") & "") = "", "", "-" & Trim(Dt.Rows(r)("Pincode") & ""))
                End If


                .Item(.Row, 8) = Trim(Dt.Rows(r)("CusCode") & "")

                .Item(.Row, 9) = Val(Trim(Dt.Rows(r)("Sno") & ""))

                .Item(.Row, 11) = Trim(Dt.Rows(r)("BadDebtsReason") & "")
                ' "Y" means at least one non-deleted CustomerDetails row exists for the member.
                .Item(.Row, 12) = IIf(Val(Trim(Dt.Rows(r)("CustDetailsCnt") & "")) > 0, "Y", "N")
                .Item(.Row, 13) = Trim(Dt.Rows(r)("Latitude") & "")
                .Item(.Row, 14) = Trim(Dt.Rows(r)("Longitude") & "")
                .Item(.Row, 15) = Trim(Dt.Rows(r)("Locations") & "")

                ' A row turns pink when it has no non-deleted CustomerDetails row (column 12 "N").
                ' This is skipped when the combo reads "Birth Date".
                If CboBDate.Text <> "Birth Date" Then
                    For LSNO = 0 To .Cols.Count - 1
                        If UCase(Trim(.Item(.Row, 12) & "")) = "N" Then
                            .SetCellStyle(.Row, LSNO, SerTotal)
                        End If
                    Next
                End If
                ' A cell holds one style, so column 7 takes the word-wrap style last and loses the
                ' pink highlight.
                .SetCellStyle(.Row, 7, WordWrap)
DLL:
                r = r + 1
            Loop

            ' This runs after filling so that wrapped addresses can grow rows past the 30 set on
            ' each row.
            .AutoSizeRows()

            If RadioArea.Checked = True Then

            Else
                For LSNO = 1 To .Rows.Count - 1
                    If Trim(.Item(LSNO, 9) & "") = "0" Then
                        For c = 0 To .Cols.Count - 1
                            .SetCellStyle(LSNO, c, CellOrange)

                        Next
                    End If
                Next

            End If
            .Refresh()
            .Focus()

        End With
' Both the normal path and every runtime error end up here, so the form is always re-enabled and
' the wait window always closed. On an error, whatever rows were already added to the grid stay
' visible, and the error is shown.
L1:
        If Err.Number <> 0 Then MsgBox(Err.Description)

        ' Cleanup continues even if closing the connection or the wait window fails.
        On Error Resume Next
        Me.Enabled = True
        If cn.State <> ConnectionState.Closed Then
            cn.Close()
        End If
        FrmPleaseWait.Close()
    End Sub
End Class
