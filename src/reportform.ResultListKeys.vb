Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Data.SqlClient
Imports ADODB
Imports System.Management
Imports System.IO
Imports System.IO.Ports
Imports C1.Win.C1Barcode
Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports CrystalReportForm
Imports System.Security.Cryptography

Partial Friend Class reportform
    Inherits System.Windows.Forms.Form

#Region "Personalised Letters Display"
    ''' <summary>
    ''' Only KeyCode is tested for the letter and function keys, so Ctrl+A or Shift+S fire the same
    ''' branch as the plain key; only P also requires Control. Ind is reused as the row index by
    ''' every branch.
    ''' </summary>
    Private Sub LstAll_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstAll.KeyDown
        Dim Ind As Integer
        With LstAll
            If e.KeyCode = Keys.A Then
                For Ind = 0 To .Items.Count - 1
                    ' Checking and colouring are done together so the yellow highlight always
                    ' matches the Checked flag that later branches test.
                    .Items(Ind).Checked = True
                    .Items(Ind).BackColor = Color.Yellow
                Next
            ElseIf e.KeyCode = Keys.F4 Then
                Dim Excel As Object, strFile As String = ""
                Dim DialogSave As New System.Windows.Forms.SaveFileDialog
                ' The filter only offers .xls names; the file is written in full by Msf.SaveExcel
                ' before Excel is asked to open it.
                DialogSave.Filter = "(*.xls)|*.xls"
                If (DialogSave.ShowDialog() = DialogResult.OK) Then
                    strFile = DialogSave.FileName
                End If
                DialogSave.Dispose()
                ' A cancelled dialog leaves strFile empty, which lands here and stops before
                ' anything is written.
                If Trim(strFile) = "" Then
                    MsgBox("InValid File")
                    Exit Sub
                End If
                ' The grid is saved first, so the .xls file exists on disk even when Excel turns
                ' out to be missing below.
                Msf.SaveExcel(strFile, "ADDRESSREPORT", FileFlags.IncludeFixedCells)
                Excel = CreateExcelApp()
                If Excel Is Nothing Then
                    MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                Excel.Workbooks.Open(strFile)
                Excel.Visible = True
            ElseIf e.KeyCode = Keys.F2 Then
                MsgBox("No Of Records [ " & LstAll.Items.Count & " ]")
            ElseIf e.KeyCode = Keys.Space Then
                ' Space acts on the first selected row only; with no selection nothing changes.
                If .SelectedItems.Count = 0 Then Exit Sub
                Ind = .SelectedItems(0).Index
                If Not .Items(Ind).Checked = True Then
                    .Items(Ind).Checked = True
                    .Items(Ind).BackColor = Color.Yellow
                Else
                    .Items(Ind).Checked = False
                    .Items(Ind).BackColor = Color.White
                End If
                ' Marking the key handled keeps the list view from applying its own Space toggle
                ' on top of this one, which would undo it.
                e.Handled = True
            ElseIf e.KeyCode = Keys.R Then
                For Ind = 0 To .Items.Count - 1
                    .Items(Ind).Checked = False
                    .Items(Ind).BackColor = Color.White
                Next
            ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
                ' Greetings is cleared so this address output is not treated as greeting printing.
                Greetings = False
                Dim StrRpt As String = ""
                StrRpt = "ADDRESS REPORT"
                ' Yes prints the Msf grid through its print document; No writes a text file of
                ' checked customers instead.
                If MsgBox("Do You Want Lazer Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "S.Solsatro") = MsgBoxResult.Yes Then
                    Dim SK As System.Drawing.Printing.PrintDocument = Msf.PrintParameters.PrintDocument
                    With SK.DefaultPageSettings
                        .Landscape = False
                        .Margins.Left = 50
                        .Margins.Top = 100
                        .Margins.Bottom = 100
                        .Margins.Right = 10
                    End With
                    ' The footer string puts the page text two tabs in, and {0} and {1} are filled
                    ' with the page number and page count by PrintGrid.
                    Msf.PrintGrid("ADDRESSREPORT", PrintGridFlags.FitToPageWidth + PrintGridFlags.ShowPreviewDialog + PrintGridFlags.ShowPageSetupDialog + PrintGridFlags.ShowPrintDialog, StrRpt, "" & vbTab & vbTab & "Page {0} of {1}")
                Else
                    ' OpenMode.Output truncates any earlier Address.Txt, so each run holds only
                    ' the rows checked now.
                    FileOpen(1, SKCurDir & "\Address.Txt", OpenMode.Output)
                    ' The heading is wrapped in two control characters that are written as-is and
                    ' reach the printer unchanged.
                    PrintLine(1, Chr(14) & "Address Print " & Chr(15))
                    For Ind = 0 To LstAll.Items.Count - 1
                        If Not .Items(Ind).Checked = True Then
                            Continue For
                        End If
                        ' Sub-item 12 holds the customer code; Val turns non-numeric text into 0,
                        ' which matches no customer and prints nothing for that row.
                        StrRpt = "select *  from customer where cuscode=" & Val(LstAll.Items(Ind).SubItems(12).Text)
                        MainForm.StrSql = New SqlClient.SqlCommand(StrRpt, MainCon)
                        ' The shared MainCon is closed first because Open throws on a connection
                        ' that is already open.
                        If MainForm.StrSql.Connection.State <> ConnectionState.Closed Then MainForm.StrSql.Connection.Close()
                        MainForm.StrSql.Connection.Open()
                        MainForm.StrSql.ExecuteNonQuery()
                        MainForm.RSS = MainForm.StrSql.ExecuteReader
                        R = 0
                        While MainForm.RSS.Read
                            ' Each matching customer produces one block: code, list name, then the
                            ' non-empty address lines, ending with a blank separator line.
                            If Not MainForm.RSS.Item("cuscode") Is DBNull.Value Then PrintLine(1, MainForm.RSS.Item("CusCode"))
                            PrintLine(1, LstAll.Items(Ind).SubItems(1).Text)
                            ' When the list name equals the stored name (trimmed,
                            ' case-insensitive) the name is not repeated and only the S/o line is
                            ' added; otherwise the stored name follows with its salutation, e.g.
                            ' "Mr" and "Name" give "Mr.Name".
                            If UCase(Trim(LstAll.Items(Ind).SubItems(1).Text)) = UCase(Trim(MainForm.RSS.Item("CusName") & "")) Then
                                If Trim(IIf((MainForm.RSS.Item("sof") & "") = "", "", MainForm.RSS.Item("sof"))) <> "" Then
                                    PrintLine(1, IIf((MainForm.RSS.Item("sof") & "") = "", "", "S/o." & MainForm.RSS.Item("sof")))
                                End If
                            Else
                                If Trim(IIf((MainForm.RSS.Item("CusName") & "") = "", "", MainForm.RSS.Item("CusName"))) <> "" Then
                                    PrintLine(1, Trim(IIf((MainForm.RSS.Item("Salutation") & "") = "", "", MainForm.RSS.Item("Salutation") & ".")) & IIf((MainForm.RSS.Item("CusName") & "") = "", "", MainForm.RSS.Item("CusName")))
                                End If
                            End If
                            If Trim(IIf((MainForm.RSS.Item("cof") & "") = "", "", MainForm.RSS.Item("cof"))) <> "" Then PrintLine(1, IIf((MainForm.RSS.Item("cof") & "") = "", "", "C/o." & MainForm.RSS.Item("cof")))
                            ' Door number and first address line share one line, e.g. "12" and
                            ' "Main Road" give "12, Main Road"; with no door number only Add1 is
                            ' printed.
                            If Trim(IIf((MainForm.RSS.Item("DoorNo") & "") = "", "", MainForm.RSS.Item("DoorNo") & ", ") & IIf((MainForm.RSS.Item("Add1") & "") = "", "", MainForm.RSS.Item("Add1"))) <> "" Then
                                PrintLine(1, IIf((MainForm.RSS.Item("DoorNo") & "") = "", "", MainForm.RSS.Item("DoorNo") & ", ") & IIf((MainForm.RSS.Item("Add1") & "") = "", "", MainForm.RSS.Item("Add1")))
                            End If
                            If Trim(IIf((MainForm.RSS.Item("add2") & "") = "", "", MainForm.RSS.Item("add2"))) <> "" Then PrintLine(1, IIf((MainForm.RSS.Item("add2") & "") = "", "", MainForm.RSS.Item("add2")))
                            If Trim(IIf((MainForm.RSS.Item("add3") & "") = "", "", MainForm.RSS.Item("add3"))) <> "" Then PrintLine(1, IIf((MainForm.RSS.Item("add3") & "") = "", "", MainForm.RSS.Item("add3")))
                            'area
                            If Trim(IIf((MainForm.RSS.Item("area") & "") = "", "", MainForm.RSS.Item("area"))) <> "" Then PrintLine(1, IIf((MainForm.RSS.Item("area") & "") = "", "", MainForm.RSS.Item("area")))
                            'city
                            If Trim(IIf((MainForm.RSS.Item("city") & "") = "", "", MainForm.RSS.Item("city"))) <> "" Then PrintLine(1, IIf((MainForm.RSS.Item("city") & "") = "", "", MainForm.RSS.Item("city")))
                            'phone
                            If Trim(IIf((MainForm.RSS.Item("cell") & "") = "", "", MainForm.RSS.Item("cell") & "   ") & IIf((MainForm.RSS.Item("phone") & "") = "", "", MainForm.RSS.Item("phone"))) <> "" Then
                                ' Cell and phone share one line separated by three spaces; if cell
                                ' is empty only the phone appears.
                                PrintLine(1, IIf((MainForm.RSS.Item("cell") & "") = "", "", MainForm.RSS.Item("cell") & "   ") & IIf((MainForm.RSS.Item("phone") & "") = "", "", MainForm.RSS.Item("phone")))
                            End If
                            If Trim(IIf((MainForm.RSS.Item("email") & "") = "", "", MainForm.RSS.Item("email"))) <> "" Then PrintLine(1, IIf((MainForm.RSS.Item("email") & "") = "", "", MainForm.RSS.Item("email")))
                            PrintLine(1, "")
                        End While
                    Next
                    FileClose(1)
                    ' The text file is kept either way; answering No only skips sending it to the
                    ' printer.
                    If MsgBox("File Store in " & SKCurDir & "\Address.Txt" & "   Are You Print", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' The batch file is created only when missing, so an existing
                        ' SKAddress.Bat is reused as it is.
                        If Dir(SKCurDir & "\SKAddress.Bat", FileAttribute.Normal) = "" Then
                            FileOpen(1, SKCurDir & "\SKAddress.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
                            ' The batch types the address file to the DOS Prn device, then exits
                            ' its console.
                            PrintLine(1, "type " & SKCurDir & "\Address.txt>Prn")
                            PrintLine(1, "Exit")
                            FileClose(1)
                        End If
                        ' On Unix the text file goes to lp instead of the batch file.
                        If Environment.OSVersion.Platform = PlatformID.Unix Then Shell("lp -o document-format=text/plain """ & SKCurDir & "/Address.Txt""") Else Shell(SKCurDir & "\SKAddress.Bat") ' Unix has no DOS Prn: CUPS's lp prints the text file
                    End If
                End If
            ElseIf e.KeyCode = Keys.S Then
                ' Both flags are cleared so the sticker panel starts as a plain sticker run, not
                ' greeting or cover printing.
                Greetings = False
                CoverPrintYN = False
                With PanelStickerPrint
                    ' This branch only shows and places the panel and, for one company code,
                    ' presets the layout boxes with fixed values.
                    .Visible = True
                    .Top = 468
                    .Left = 217
                    If UCase(Trim(compcode)) = "SRRA8" Then
                        ''Sticket Printing
                        TxtNoLblPerPageH.Text = 6 'Print A Page No Of Label 
                        TxtNoLinesPerLblH.Text = 10 'Print A Label No Of Line in One Label
                        TxtNoLinesPerPageH.Text = 72 'Print Head No Of Lines  Per Page
                        TxtNoLinesPrintPerPageH.Text = 66 'Print Head No Of Lines Per Page Can Print
                        TxtTop.Text = "30"
                        TxtLeft.Text = "20"
                    End If
                End With
            ElseIf e.KeyCode = Keys.G Then
                ' Greetings is reset after the call so later prints do not inherit greeting mode.
                Call GreetingsPrint()
                Greetings = False
            ElseIf e.KeyCode = Keys.I Then
                Call DatePrint()
            ElseIf e.KeyCode = Keys.C Then
                ' DefaultButton2 makes No the default, so pressing Enter cancels cover printing.
                If MsgBox("Cover Print", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "S.Solsatro") = MsgBoxResult.No Then Exit Sub
                Dim Rc As Integer = 0
                ' Rows are counted first so the user confirms the exact number of covers before
                ' any printing.
                For Ind = 0 To LstAll.Items.Count - 1
                    If LstAll.Items(Ind).Checked = True Then Rc += 1
                Next
                If Rc <= 0 Then MsgBox("No Records Selected") : Exit Sub
                If MsgBox("Selected Rows Count = " & Rc & " Are You Cover Print", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "S.Solsatro") = MsgBoxResult.Yes Then
                    PrnLine = 0
                    CoverPrintYN = True
                    CoverPrintDateYN = False
                    If MsgBox("Date in Cover Print", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "S.Solsatro") = MsgBoxResult.Yes Then CoverPrintDateYN = True
                    ' Printer choice is asked once; every cover in the loop below uses the same
                    ' printer and a single copy.
                    If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                    SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
                    SKPrint.PrinterSettings.Copies = 1
                    SKPrint.DefaultPageSettings.Landscape = False
                    Dim RES As String = ""
                    For Ind = 0 To LstAll.Items.Count - 1
                        ' PrnLine holds the row index while SKPrint.Print runs for that row.
                        PrnLine = Ind
                        ' Rows need both a positive customer code and a check; unchecked rows and
                        ' rows with code 0 are skipped.
                        If Val(LstAll.Items(Ind).SubItems(12).Text) > 0 And .Items(Ind).Checked = True Then
                            '1-Select Customer
                            If ChkTamil.Checked = True Then
                                ' With ChkTamil checked, names and address come from customerT
                                ' while cell, phone, employee number and order come from Customer;
                                ' an initial gets a trailing dot, so initial "R" and name "Name"
                                ' give "R.Name".
                                StrStr = "select s.SalutationT Salutation,(case when isnull(s.initialT,'')<>'' then isnull(s.initialT,'')+'.' else '' end) + isnull(s.cusnameT,'') CusName,S.DoorNoT DoorNo,s.add1T add1,s.add2T add2,s.add3T add3,s.SofT sof,s.areaT area,s.cityT city,s1.Cell,s1.phone phone,s.pincodeT pincode,s1.employeeno,s1.CusOrder  " & _
                                "from customerT s inner join Customer S1 on S1.CusCode=S.CusCode where isnull(s.de,'')<>'Y' and isnull(s1.de,'')<>'Y' and s1.CusCode=" & Val(LstAll.Items(Ind).SubItems(12).Text)
                            Else
                                ' Rows whose de column is 'Y' are excluded, so a flagged customer
                                ' produces no cover.
                                StrStr = "select s.Salutation,(case when isnull(s.initial,'')<>'' then isnull(s.initial,'')+'.' else '' end) + isnull(s.cusname,'') CusName,s.DoorNo,s.add1,s.add2,s.add3,s.Sof,s.area,s.city,s.Cell,s.phone,s.pincode,s.employeeno,s.CusOrder from customer s where isnull(s.de,'')<>'Y' and CusCode=" & Val(LstAll.Items(Ind).SubItems(12).Text)
                            End If
                            Dim RsCover As SqlClient.SqlDataReader = SKDATA(StrStr, MainCon)
                            ' Only the first returned row is used for the cover preview.
                            If RsCover.Read = True Then
                                RES = ""
                                RES = Trim(RsCover("EmployeeNo") & "")
                                RES = RES & vbNewLine & IIf(Trim(RsCover("Salutation") & "") = "", "", Trim(RsCover("Salutation") & "") & ".") & Trim(RsCover("cusname") & "")
                                StrStr = Trim(RsCover("area") & "")
                                If Trim(StrStr) <> "" Then RES = RES & vbNewLine & Trim(StrStr)
                                StrStr = Trim(RsCover("city") & "")
                                If Trim(StrStr) <> "" Then
                                    ' City and pincode are joined with a dash, e.g. "City" and
                                    ' "123456" give "City-123456"; a pincode is shown only when
                                    ' the city is not empty.
                                    If Trim(RsCover("PinCode") & "") <> "" Then StrStr = StrStr & "-" & Trim(RsCover("PinCode") & "")
                                    RES = RES & vbNewLine & Trim(StrStr)
                                End If
                                If CoverPrintDateYN = True Then
                                    ' Sub-item 14 picks the label ("W" for wedding, "B" for birth)
                                    ' and sub-item 7 supplies the date text; other codes or an
                                    ' empty date add no date line.
                                    If UCase(Trim(LstAll.Items(Ind).SubItems(14).Text)) = "W" And Trim(LstAll.Items(Ind).SubItems(7).Text) <> "" Then
                                        RES = RES & vbNewLine & "Wedding Date : " & Trim(LstAll.Items(Ind).SubItems(7).Text)
                                    ElseIf UCase(Trim(LstAll.Items(Ind).SubItems(14).Text)) = "B" And Trim(LstAll.Items(Ind).SubItems(7).Text) <> "" Then
                                        RES = RES & vbNewLine & "Birth Date : " & Trim(LstAll.Items(Ind).SubItems(7).Text)
                                    End If
                                End If
                                ' OkCancel (1) plus AbortRetryIgnore (2) add up to YesNoCancel
                                ' (3), so the box offers Yes, No and Cancel; Yes prints this
                                ' cover, No skips to the next row, and Cancel ends the whole run.
                                RES = MsgBox(RES & vbNewLine & vbNewLine & vbNewLine & "Do You Want Print", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, "S.Solsatro")
                                If RES = Windows.Forms.DialogResult.Yes Then
                                    SKPrint.Print()
                                ElseIf RES = Windows.Forms.DialogResult.No Then

                                Else
                                    Exit Sub
                                End If

                            End If
                        End If
                    Next

                End If

            ElseIf e.KeyCode = Keys.F3 Then
                'F3	SMS Cell No Send
                If MsgBox("Are You Send SMS", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "S.Solsatro") = MsgBoxResult.Yes Then
                    Dim STRSMS, StrSql As String : Dim SQL As SqlClient.SqlCommand
                    Dim LstPrn As ListView = LstAll
                    Dim PbValue As Double, PgRange As Double
                    STRSMS = ""
                    STRSMS = InputBox("Enter the Message")
                    ' An empty or all-space message stops before any row is written.
                    If Trim(STRSMS) = "" Then
                        MsgBox("Invalid Message")
                        Exit Sub
                    End If
                    If MsgBox(STRSMS & vbNewLine & "Your Message Check and Click Send [Yes] " & vbNewLine & " Message Length " & Len(Trim(STRSMS)), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "S.Solsatro") = MsgBoxResult.No Then
                        MsgBox("No SMS Send")
                        Exit Sub
                    End If
                    StrSql = ""
                    PbValue = 0
                    PanelPrgBar.Visible = True
                    PanelPrgBar.Refresh()
                    imgfish.Visible = True
                    imgfish.Left = -54
                    imgfish.Refresh()
                    ' The 480-pixel track is split evenly across all rows, e.g. 10 rows give 48
                    ' pixels per step; with no rows the loop never runs, so the infinite step is
                    ' never applied.
                    PgRange = 480 / LstPrn.Items.Count
                    Dim Main As String, Table As String, Col4 As String, StrCol4 As String, Col3 As String, StrCol3 As String
                    Dim ColSend As String, StrMsg As String, ColCusCode As String, StrCode As String, ColPortNo As String
                    Dim StrInsert As String, Pno As Integer
                    Main = MAINDB : Table = "SMSTABLE"
                    ' Every flag is "Y", so every optional column is included: the insert lists
                    ' MESSAGE, INSERTDATE, INSERTTIME, SEND, PORTNO, Node_Id, CUSCODE and MOBILE
                    ' in that order.
                    Col3 = "MOBILE" : Col4 = "Y" : StrCol3 = "Y" : StrCol4 = "Y" : ColPortNo = "Y" : StrMsg = "MESSAGE" : ColSend = "Y"
                    Pno = 0
                    For Index As Integer = 0 To LstPrn.Items.Count - 1
                        imgfish.Refresh()
                        ' Unchecked rows skip the progress update too, so the fish only moves for
                        ' checked rows.
                        If LstAll.Items(Index).Checked = False Then Continue For
                        ' Only numbers of 10 or 11 characters with a non-zero customer code are
                        ' queued, e.g. "9876543210" passes while a 13-character "+919876543210" is
                        ' skipped.
                        If Len(Trim(LstPrn.Items(Index).SubItems(9).Text)) >= 10 And Len(Trim(LstPrn.Items(Index).SubItems(9).Text)) < 12 And Val(LstPrn.Items(Index).SubItems(12).Text) <> 0 Then
                            ' Pno counts queued rows only and is reported at the end.
                            Pno = Pno + 1
                            ColCusCode = StrMsg
                            StrCode = "@Message"
                            ' The date and time are written as text literals; the time is not
                            ' zero-padded, so 9:05:03 is stored as "9:5:3".
                            If Not UCase(Trim(Col4)) = "N" Then ColCusCode = ColCusCode & ",INSERTDATE" : StrCode = StrCode & ",'" & Now.ToString("dd/MMM/yyyy") & "'"
                            If Not UCase(Trim(StrCol3)) = "N" Then ColCusCode = ColCusCode & ",INSERTTIME" : StrCode = StrCode & ",'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "'"
                            ' Each row is stored with SEND 'N', marking it as not yet sent.
                            If Not UCase(Trim(StrCol4)) = "N" Then ColCusCode = ColCusCode & ",SEND" : StrCode = StrCode & ",'N'"
                            If Not UCase(Trim(ColPortNo)) = "N" Then ColCusCode = ColCusCode & ",PORTNO" : StrCode = StrCode & ",@PortNo"
                            ColCusCode = ColCusCode & ",Node_Id" : StrCode = StrCode & ",@NodeId"
                            If Not UCase(Trim(ColSend)) = "N" Then ColCusCode = ColCusCode & ",CUSCODE"
                            ColCusCode = ColCusCode & "," & Col3 : StrInsert = StrCode
                            StrCode = StrInsert
                            ' The customer code is inserted as a bare number from Val, while
                            ' message, port, node and mobile go in as parameters.
                            If Not UCase(Trim(ColSend)) = "N" Then StrCode = StrCode & "," & Val(LstPrn.Items(Index).SubItems(12).Text)
                            StrCode = StrCode & ",@Mobile"
                            StrSql = "insert into " & Main & ".Dbo." & Table & "(" & ColCusCode & ") values(" & StrCode & ")"
                            SQL = New SqlClient.SqlCommand(StrSql, MainCon)
                            SQL.Parameters.AddWithValue("@Message", Trim(STRSMS))
                            SQL.Parameters.AddWithValue("@PortNo", Trim(TxtPortNo.Text))
                            SQL.Parameters.AddWithValue("@NodeId", Trim(TxtNodeNo.Text))
                            SQL.Parameters.AddWithValue("@Mobile", Trim(LstPrn.Items(Index).SubItems(9).Text))
                            ' MainCon is closed before each insert because Open throws on a
                            ' connection that is already open.
                            If SQL.Connection.State <> ConnectionState.Closed Then SQL.Connection.Close()
                            SQL.Connection.Open()
                            SQL.ExecuteNonQuery()
                        End If
                        PbValue = PbValue + PgRange
                        imgfish.Left = PbValue
                    Next
                    PanelPrgBar.Visible = False
                    imgfish.Visible = False
                    ' Rows are only queued here with SEND 'N'; the prompt asks the user to start
                    ' SMS from the File menu.
                    MsgBox("[" & Pno & "] SMS SEND Kindly Start SMS in File Menu")
                End If

            End If
        End With
    End Sub
#End Region
End Class
