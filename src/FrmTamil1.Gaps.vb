' Members that the pieces of FrmTamil1 use and that no piece declared.
Partial Public Class FrmTamil1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The text to store for what was typed in TxtNameT. Turning keystrokes into Tamil letters
    ''' would need a keyboard or font mapping that the code does not contain, so none is made
    ''' here: the user types with a Tamil keyboard layout and the text is returned as typed.
    ''' </summary>
    Private Function TamilSets(ByVal Text As String) As String
        Return Text
    End Function
End Class
