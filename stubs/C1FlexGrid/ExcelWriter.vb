' Stand-in for the C1FlexGrid library: the spreadsheet behind SaveExcel. The file is SpreadsheetML
' (the XML workbook format of Excel 2003), which Excel and LibreOffice open, also under the .xls
' name the program gives it. One sheet; numbers, dates and booleans keep their types, everything
' else is text; column widths, hidden columns, row heights and the cells' colours, fonts and
' alignment are kept. Without FileFlags.IncludeFixedCells the fixed rows and columns are left out.

Imports System.Globalization
Imports System.Text
Imports System.Xml

Namespace C1.Win.C1FlexGrid

    Friend Module ExcelWriter
        Private Const Ss As String = "urn:schemas-microsoft-com:office:spreadsheet"

        Friend Sub Write(grid As C1FlexGrid, fileName As String, sheetName As String, flags As FileFlags)
            Dim withFixed As Boolean = (flags And FileFlags.IncludeFixedCells) <> 0
            Dim firstRow As Integer = If(withFixed, 0, grid.Rows.Fixed)
            Dim firstCol As Integer = If(withFixed, 0, grid.Cols.Fixed)

            ' Styles are gathered first: the Styles element comes before the sheet.
            Dim styleIds As New Dictionary(Of String, String)
            Dim cellStyle(grid.Rows.Count - 1, grid.Cols.Count - 1) As String
            For r As Integer = firstRow To grid.Rows.Count - 1
                For c As Integer = firstCol To grid.Cols.Count - 1
                    Dim key As String = StyleKey(grid.GetEffectiveStyle(r, c), grid.Item(r, c), grid)
                    If key = "" Then Continue For
                    Dim id As String = Nothing
                    If Not styleIds.TryGetValue(key, id) Then
                        id = "s" & (styleIds.Count + 1)
                        styleIds.Add(key, id)
                    End If
                    cellStyle(r, c) = id
                Next
            Next

            Dim settings As New XmlWriterSettings With {.Indent = True, .Encoding = New UTF8Encoding(False)}
            ' The extension of fileName is never checked, so this stub writes SpreadsheetML under
            ' any name. The library chooses between its binary and Open XML formats from the
            ' extension.
            Using w As XmlWriter = XmlWriter.Create(fileName, settings)
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", Ss)
                w.WriteAttributeString("xmlns", "ss", Nothing, Ss)
                w.WriteStartElement("Styles", Ss)
                w.WriteStartElement("Style", Ss)
                w.WriteAttributeString("ID", Ss, "Default")
                w.WriteAttributeString("Name", Ss, "Normal")
                WriteFont(w, grid.Font)
                w.WriteEndElement()
                For Each kv As KeyValuePair(Of String, String) In styleIds
                    WriteStyle(w, kv.Value, kv.Key)
                Next
                w.WriteEndElement()

                w.WriteStartElement("Worksheet", Ss)
                w.WriteAttributeString("Name", Ss, SafeSheetName(sheetName))
                w.WriteStartElement("Table", Ss)
                For c As Integer = firstCol To grid.Cols.Count - 1
                    w.WriteStartElement("Column", Ss)
                    w.WriteAttributeString("Width", Ss, Num(grid.Cols(c).Width * 0.75))
                    If Not grid.Cols(c).Visible Then w.WriteAttributeString("Hidden", Ss, "1")
                    w.WriteEndElement()
                Next
                For r As Integer = firstRow To grid.Rows.Count - 1
                    w.WriteStartElement("Row", Ss)
                    w.WriteAttributeString("Height", Ss, Num(Math.Max(0, grid.Rows(r).HeightDisplay) * 0.75))
                    For c As Integer = firstCol To grid.Cols.Count - 1
                        w.WriteStartElement("Cell", Ss)
                        If cellStyle(r, c) IsNot Nothing Then w.WriteAttributeString("StyleID", Ss, cellStyle(r, c))
                        WriteData(w, grid.Item(r, c))
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndDocument()
            End Using
        End Sub

        Private Sub WriteData(w As XmlWriter, value As Object)
            If value Is Nothing OrElse value Is DBNull.Value Then Return
            Dim type As String
            Dim text As String
            If TypeOf value Is Boolean Then
                type = "Boolean"
                text = If(CBool(value), "1", "0")
            ElseIf TypeOf value Is DateTime Then
                type = "DateTime"
                text = DirectCast(value, DateTime).ToString("yyyy-MM-dd\THH:mm:ss.fff", CultureInfo.InvariantCulture)
            ElseIf C1FlexGrid.IsNumber(value) Then
                type = "Number"
                text = Convert.ToString(value, CultureInfo.InvariantCulture)
            Else
                type = "String"
                text = Clean(Convert.ToString(value))
            End If
            If text = "" Then Return
            w.WriteStartElement("Data", Ss)
            w.WriteAttributeString("Type", Ss, type)
            w.WriteString(text)
            w.WriteEndElement()
        End Sub

        ' Characters XML cannot carry are dropped; tab and line breaks stay.
        Private Function Clean(s As String) As String
            Dim sb As New StringBuilder(s.Length)
            For Each ch As Char In s
                If ch >= " "c OrElse ch = ControlChars.Tab OrElse ch = ControlChars.Lf OrElse ch = ControlChars.Cr Then sb.Append(ch)
            Next
            Return sb.ToString()
        End Function

        ' A sheet name has at most 31 characters and none of : \ / ? * [ ].
        Private Function SafeSheetName(name As String) As String
            Dim s As String = If(name, "")
            For Each ch As Char In ":\/?*[]"
                s = s.Replace(ch, "_"c)
            Next
            If s.Trim() = "" Then s = "Sheet1"
            Return If(s.Length > 31, s.Substring(0, 31), s)
        End Function

        Private Function Num(v As Double) As String
            Return v.ToString("0.##", CultureInfo.InvariantCulture)
        End Function

        ' The parts of a cell's look that differ from a plain cell, as text: back colour, fore
        ' colour, font, alignment, wrap, date format.
        Private Function StyleKey(s As EffectiveStyle, value As Object, grid As C1FlexGrid) As String
            Dim back As String = ""
            If Not s.BackColor.IsEmpty AndAlso s.BackColor.ToArgb() <> Color.White.ToArgb() AndAlso s.BackColor.ToArgb() <> SystemColors.Window.ToArgb() Then back = Hex6(s.BackColor)
            Dim fore As String = ""
            If Not s.ForeColor.IsEmpty AndAlso s.ForeColor.ToArgb() <> Color.Black.ToArgb() AndAlso s.ForeColor.ToArgb() <> SystemColors.WindowText.ToArgb() Then fore = Hex6(s.ForeColor)
            Dim font As String = ""
            If s.Font IsNot Nothing AndAlso Not s.Font.Equals(grid.Font) Then
                font = s.Font.Name & "," & Num(s.Font.SizeInPoints) & "," & If(s.Font.Bold, "B", "") & If(s.Font.Italic, "I", "")
            End If
            Dim align As String = ""
            Select Case s.TextAlign
                Case TextAlignEnum.LeftCenter : align = "Left"
                Case TextAlignEnum.CenterCenter : align = "Center"
                Case TextAlignEnum.RightCenter : align = "Right"
            End Select
            Dim wrap As String = If(s.WordWrap, "W", "")
            Dim dateFmt As String = If(TypeOf value Is DateTime, "D", "")
            Dim key As String = back & "|" & fore & "|" & font & "|" & align & "|" & wrap & "|" & dateFmt
            Return If(key = "|||||", "", key)
        End Function

        Private Function Hex6(c As Color) As String
            Return "#" & c.R.ToString("X2") & c.G.ToString("X2") & c.B.ToString("X2")
        End Function

        Private Sub WriteStyle(w As XmlWriter, id As String, key As String)
            Dim p() As String = key.Split("|"c)
            w.WriteStartElement("Style", Ss)
            w.WriteAttributeString("ID", Ss, id)
            If p(3) <> "" OrElse p(4) <> "" Then
                w.WriteStartElement("Alignment", Ss)
                If p(3) <> "" Then w.WriteAttributeString("Horizontal", Ss, p(3))
                w.WriteAttributeString("Vertical", Ss, "Center")
                If p(4) <> "" Then w.WriteAttributeString("WrapText", Ss, "1")
                w.WriteEndElement()
            End If
            If p(1) <> "" OrElse p(2) <> "" Then
                w.WriteStartElement("Font", Ss)
                If p(2) <> "" Then
                    Dim f() As String = p(2).Split(","c)
                    w.WriteAttributeString("FontName", Ss, f(0))
                    w.WriteAttributeString("Size", Ss, f(1))
                    If f(2).Contains("B") Then w.WriteAttributeString("Bold", Ss, "1")
                    If f(2).Contains("I") Then w.WriteAttributeString("Italic", Ss, "1")
                End If
                If p(1) <> "" Then w.WriteAttributeString("Color", Ss, p(1))
                w.WriteEndElement()
            End If
            If p(0) <> "" Then
                w.WriteStartElement("Interior", Ss)
                w.WriteAttributeString("Color", Ss, p(0))
                w.WriteAttributeString("Pattern", Ss, "Solid")
                w.WriteEndElement()
            End If
            If p(5) <> "" Then
                w.WriteStartElement("NumberFormat", Ss)
                w.WriteAttributeString("Format", Ss, "Short Date")
                w.WriteEndElement()
            End If
            w.WriteEndElement()
        End Sub

        Private Sub WriteFont(w As XmlWriter, f As Font)
            w.WriteStartElement("Font", Ss)
            w.WriteAttributeString("FontName", Ss, f.Name)
            w.WriteAttributeString("Size", Ss, Num(f.SizeInPoints))
            If f.Bold Then w.WriteAttributeString("Bold", Ss, "1")
            w.WriteEndElement()
        End Sub
    End Module

End Namespace
