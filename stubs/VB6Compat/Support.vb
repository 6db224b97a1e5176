' Stand-in for Microsoft.VisualBasic.Compatibility (the VB6 support library, not part of Mono).
' The program uses three of its functions through `Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6`:
' VB6.Format (a date string formatted with a VB6 format such as "yyyy/MM/dd") and
' VB6.PixelsToTwipsX/Y (sizes of the webcam preview window).
Imports System.Globalization
Imports System.Text

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        ' 1440 twips to the inch over 96 pixels to the inch.
        Private Const TwipsPerPixel As Double = 15

        ''' <summary>
        ''' VB6's PixelsToTwipsX scales by the screen's horizontal resolution (1440 divided by its
        ''' dots per inch), but this stub always multiplies by 15, the figure for 96 DPI, so on a
        ''' screen at another DPI the preview size differs from the library's.
        ''' </summary>
        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerPixel
        End Function

        ''' <summary>
        ''' As with X, this is fixed at 15 per pixel here, where the library uses the screen's
        ''' vertical resolution.
        ''' </summary>
        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsPerPixel
        End Function

        ''' <summary>
        ''' VB6's Format: a value that reads as a date (a Date, or a string IsDate accepts) is
        ''' formatted with VB6's date codes, where letters are not case-sensitive (m/mm is the
        ''' month unless it follows an hour, then the minute; n/nn is the minute); a number is
        ''' formatted with the numeric codes; any other string comes back as it is.
        ''' </summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If Expression Is Nothing OrElse IsDBNull(Expression) Then Return ""
            If TypeOf Expression Is Date OrElse (TypeOf Expression Is String AndAlso Not IsNumeric(Expression) AndAlso IsDate(Expression)) Then
                Dim D As Date = CDate(Expression)
                If Style = "" Then Return CStr(D)
                Return FormatDate(D, Style)
            End If
            If IsNumeric(Expression) Then
                Return Strings.Format(Expression, Style)
            End If
            Return CStr(Expression)
        End Function

        Private Function FormatDate(ByVal D As Date, ByVal Style As String) As String
            Dim Dtf As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
            Dim Sb As New StringBuilder
            Dim AfterHour As Boolean = False
            Dim I As Integer = 0
            While I < Style.Length
                Dim C As Char = Style(I)
                Dim Lc As Char = Char.ToLowerInvariant(C)
                ' Quoted text and \x are copied as they are.
                If C = """"c Then
                    Dim J As Integer = Style.IndexOf(""""c, I + 1)
                    If J < 0 Then J = Style.Length
                    Sb.Append(Style, I + 1, J - I - 1)
                    I = J + 1
                    Continue While
                End If
                If C = "\"c Then
                    If I + 1 < Style.Length Then Sb.Append(Style(I + 1))
                    I += 2
                    Continue While
                End If
                If String.Compare(Style, I, "AM/PM", 0, 5, StringComparison.OrdinalIgnoreCase) = 0 Then
                    Dim Ampm As String = If(D.Hour < 12, "AM", "PM")
                    Sb.Append(If(Style.Substring(I, 5) = "am/pm", Ampm.ToLowerInvariant(), Ampm))
                    I += 5
                    Continue While
                End If
                If String.Compare(Style, I, "A/P", 0, 3, StringComparison.OrdinalIgnoreCase) = 0 Then
                    Dim Ap As String = If(D.Hour < 12, "A", "P")
                    Sb.Append(If(Style(I) = "a"c, Ap.ToLowerInvariant(), Ap))
                    I += 3
                    Continue While
                End If
                Dim N As Integer = 1
                While I + N < Style.Length AndAlso Char.ToLowerInvariant(Style(I + N)) = Lc
                    N += 1
                End While
                Select Case Lc
                    Case "d"c
                        Select Case N
                            Case 1 : Sb.Append(D.Day)
                            Case 2 : Sb.Append(D.Day.ToString("00"))
                            Case 3 : Sb.Append(Dtf.GetAbbreviatedDayName(D.DayOfWeek))
                            Case 4 : Sb.Append(Dtf.GetDayName(D.DayOfWeek))
                            Case 5 : Sb.Append(D.ToString("d"))
                            Case Else : Sb.Append(D.ToString("D"))
                        End Select
                    Case "w"c
                        If N = 1 Then
                            Sb.Append(CInt(D.DayOfWeek) + 1)
                        Else
                            Sb.Append(DatePart(DateInterval.WeekOfYear, D))
                        End If
                    Case "m"c
                        If AfterHour AndAlso N <= 2 Then
                            Sb.Append(If(N = 1, D.Minute.ToString(), D.Minute.ToString("00")))
                        Else
                            Select Case N
                                Case 1 : Sb.Append(D.Month)
                                Case 2 : Sb.Append(D.Month.ToString("00"))
                                Case 3 : Sb.Append(Dtf.GetAbbreviatedMonthName(D.Month))
                                Case Else : Sb.Append(Dtf.GetMonthName(D.Month))
                            End Select
                        End If
                    Case "n"c
                        Sb.Append(If(N = 1, D.Minute.ToString(), D.Minute.ToString("00")))
                    Case "q"c
                        Sb.Append((D.Month - 1) \ 3 + 1)
                    Case "y"c
                        Select Case N
                            Case 1 : Sb.Append(D.DayOfYear)
                            Case 2 : Sb.Append((D.Year Mod 100).ToString("00"))
                            Case Else : Sb.Append(D.Year.ToString("0000"))
                        End Select
                    Case "h"c
                        Dim H As Integer = D.Hour
                        If Style.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0 OrElse Style.IndexOf("A/P", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            H = H Mod 12
                            If H = 0 Then H = 12
                        End If
                        Sb.Append(If(N = 1, H.ToString(), H.ToString("00")))
                    Case "s"c
                        Sb.Append(If(N = 1, D.Second.ToString(), D.Second.ToString("00")))
                    Case "/"c
                        For K As Integer = 1 To N
                            Sb.Append(Dtf.DateSeparator)
                        Next
                    Case ":"c
                        For K As Integer = 1 To N
                            Sb.Append(Dtf.TimeSeparator)
                        Next
                    Case Else
                        Sb.Append(C, N)
                End Select
                If Lc = "h"c Then
                    AfterHour = True
                ElseIf Lc <> ":"c AndAlso Not Char.IsWhiteSpace(Lc) Then
                    AfterHour = False
                End If
                I += N
            End While
            Return Sb.ToString()
        End Function

    End Module

End Namespace
