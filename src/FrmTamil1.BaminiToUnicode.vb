' FrmTamil1's conversion of Bamini-font typing to Unicode Tamil.
Partial Public Class FrmTamil1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Bamini font's table: each key followed by the Tamil letter or sign that the font shows
    ''' for it, entries parted by a space.
    ''' </summary>
    Private Const BaminiTable As String = "mஅ Mஆ ,இ <ஈ cஉ Cஊ vஎ Vஏ Iஐ xஒ Xஓ /ஃ " _
        & "fக qங rச Qஞ lட zண jத eந gப kம aய uர yல tவ oழ sள wற dன [ஜ \ஷ ]ஸ `ஹ =ஸ்ரீ " _
        & "hா pி Pீ {ு _ூ +ூ }ூ ;் nெ Nே iை bடி Bடீ " _
        & "Fகு $கூ Rசு Lடு ^டூ Zணு Jது Eநு Gபு Kமு %மூ Aயு Uரு &ரூ Yலு Tவு Oழு Sளு Wறு Dனு >,"

    ''' <summary>
    ''' The Unicode Tamil for what was typed in TxtNameT, whose Bamini font shows each plain key
    ''' as a Tamil letter or sign. The signs ெ, ே and ை are typed before their consonant and go
    ''' after it; ா after ெ or ே, and ள after ெ or ஒ, join into ொ, ோ, ௌ or ஔ; + or } after a
    ''' letter with ு lengthens it to ூ. What the table does not hold, Unicode Tamil among it, is
    ''' kept as it is.
    ''' </summary>
    Private Function TamilSets(ByVal Text As String) As String
        Dim Result As String = ""
        Dim Pending As String = ""
        Dim Letter As String
        Dim Found As Integer
        For Each Key As Char In Text
            Found = InStr(" " & BaminiTable, " " & Key, CompareMethod.Binary)
            If Found = 0 Then
                Result = Result & Pending & Key
                Pending = ""
                Continue For
            End If
            Letter = Mid(BaminiTable, Found + 1, InStr(Found, BaminiTable & " ", " ") - Found - 1)
            Select Case Strings.Right(Result, 1) & Letter
                Case "ெ" & "ா" : Result = Strings.Left(Result, Len(Result) - 1) & "ொ"
                Case "ே" & "ா" : Result = Strings.Left(Result, Len(Result) - 1) & "ோ"
                Case "ெ" & "ள" : Result = Strings.Left(Result, Len(Result) - 1) & "ௌ"
                Case "ஒ" & "ள" : Result = Strings.Left(Result, Len(Result) - 1) & "ஔ"
                Case "ு" & "ூ" : Result = Strings.Left(Result, Len(Result) - 1) & "ூ"
                Case Else
                    If Letter = "ெ" Or Letter = "ே" Or Letter = "ை" Then
                        Result = Result & Pending
                        Pending = Letter
                    Else
                        Result = Result & Letter & Pending
                        Pending = ""
                    End If
            End Select
        Next
        Return Result & Pending
    End Function
End Class
