' Stand-in for the SKINDIAN number-format COM library (Interop.SKINDIAN), of which the program
' uses one member: SKINDIANFORMAT.NoToWord, through the global conset.SKPer, to write an amount
' in words on printed receipts, e.g. "(" & SKPer.NoToWord(1234.5) & ")" or "... a sum of " & words
' & " towards ...". The words follow the Indian system (thousand, lakh, crore):
'   1234.5   -> "Rupees One Thousand Two Hundred Thirty Four and Fifty Paise Only"
'   12345678 -> "Rupees One Crore Twenty Three Lakh Forty Five Thousand Six Hundred Seventy Eight Only"
Namespace Interop.SKINDIAN

    Public Class SKINDIANFORMAT

        Private Shared ReadOnly Ones() As String = {"Zero", "One", "Two", "Three", "Four", "Five", "Six", "Seven", "Eight", "Nine", "Ten", "Eleven", "Twelve", "Thirteen", "Fourteen", "Fifteen", "Sixteen", "Seventeen", "Eighteen", "Nineteen"}
        Private Shared ReadOnly Tens() As String = {"", "", "Twenty", "Thirty", "Forty", "Fifty", "Sixty", "Seventy", "Eighty", "Ninety"}

        ''' <summary>
        ''' The amount in words: "Rupees <rupees> [and <paise> Paise] Only", paise rounded to the
        ''' nearest one; an amount under one rupee is "<paise> Paise Only".
        ''' </summary>
        Public Function NoToWord(ByVal Amount As Double) As String
            Dim Prefix As String = ""
            If Amount < 0 Then
                Prefix = "Minus "
                Amount = -Amount
            End If
            Dim TotalPaise As Decimal = Math.Round(CDec(Amount) * 100D, 0, MidpointRounding.AwayFromZero)
            Dim Rupees As Decimal = Decimal.Truncate(TotalPaise / 100D)
            Dim Paise As Integer = CInt(TotalPaise - Rupees * 100D)

            If Rupees = 0 AndAlso Paise > 0 Then
                Return Prefix & Words(Paise) & " Paise Only"
            End If
            Dim Result As String = Prefix & "Rupees " & Words(Rupees)
            If Paise > 0 Then
                Result = Result & " and " & Words(Paise) & " Paise"
            End If
            Return Result & " Only"
        End Function

        ''' <summary>A whole number in words, grouped as crore, lakh, thousand, hundred.</summary>
        Private Shared Function Words(ByVal Number As Decimal) As String
            If Number = 0 Then Return Ones(0)
            Dim Parts As New System.Collections.Generic.List(Of String)
            Dim Crore As Decimal = Decimal.Truncate(Number / 10000000D)
            Dim Rest As Integer = CInt(Number - Crore * 10000000D)
            ' Above 99 crore the count of crores is itself written out (e.g. "One Thousand Crore").
            If Crore > 0 Then Parts.Add(Words(Crore) & " Crore")
            If Rest \ 100000 > 0 Then Parts.Add(BelowHundred(Rest \ 100000) & " Lakh")
            Rest = Rest Mod 100000
            If Rest \ 1000 > 0 Then Parts.Add(BelowHundred(Rest \ 1000) & " Thousand")
            Rest = Rest Mod 1000
            If Rest \ 100 > 0 Then Parts.Add(Ones(Rest \ 100) & " Hundred")
            Rest = Rest Mod 100
            If Rest > 0 Then Parts.Add(BelowHundred(Rest))
            Return String.Join(" ", Parts)
        End Function

        Private Shared Function BelowHundred(ByVal Number As Integer) As String
            If Number < 20 Then Return Ones(Number)
            If Number Mod 10 = 0 Then Return Tens(Number \ 10)
            Return Tens(Number \ 10) & " " & Ones(Number Mod 10)
        End Function

    End Class

End Namespace
