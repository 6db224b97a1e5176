' Gives keyboard focus a visual cue on this form and moves focus forward when Enter is pressed.
' Each field's Enter handler calls BackColorSk with pattern 1, which turns the field aqua. Its
' Leave handler then restores a resting colour: pattern 0 gives white, and pattern 2 gives
' transparent for the check box. In the age fields, the KeyDown handlers chain focus from TxtFrAge
' to TxtToAge and then to cmdAgeReport.
Partial Class reportform
    Inherits System.Windows.Forms.Form

    Private Sub TxtFrAge_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFrAge.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtFrAge_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFrAge.KeyDown
        ' Pressing Enter takes the place of Tab here, so the user can type the from-age and go
        ' straight to the to-age.
        If e.KeyCode = Keys.Enter Then
            TxtToAge.Focus()
        End If
    End Sub

    Private Sub TxtFrAge_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFrAge.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtFrAge_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFrAge.TextChanged

    End Sub

    Private Sub TxtToAge_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtToAge.Enter
         BackColorSk(sender, 1)
    End Sub

    Private Sub TxtToAge_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtToAge.KeyDown
       If e.KeyCode = Keys.Enter Then
            cmdAgeReport.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Str is typed Object, so the backcolor assignment is late-bound at run time. Any control with
    ''' a BackColor property works, but an object without one fails when the line runs. Any Pattern
    ''' other than 1 or 2, such as 0, falls through to white.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        ElseIf Pattern = 2 Then
            Str.backcolor = Color.Transparent
        Else
            Str.backcolor = Color.White
        End If
    End Sub
    Private Sub TxtToAge_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtToAge.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtPortNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPortNo.Enter
         BackColorSk(sender, 1)
    End Sub

  Private Sub TxtPortNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPortNo.Leave
        BackColorSk(sender, 0)
    End Sub

Private Sub TxtPortNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPortNo.TextChanged
    End Sub

    Private Sub ChkTamil_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkTamil.CheckedChanged

    End Sub

    Private Sub ChkTamil_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkTamil.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub ChkTamil_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkTamil.Leave
        ' Pattern 2 restores a transparent background, so the check box shows its parent's colour
        ' again instead of white.
        BackColorSk(sender, 2)
    End Sub

    Private Sub CboAgeWed_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAgeWed.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboAgeWed_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboAgeWed.KeyDown
        ' Enter in the combo box skips ahead to the report command, like TxtToAge does.
        If e.KeyCode = Keys.Enter Then
            cmdAgeReport.Focus()
        End If
    End Sub

    Private Sub CboAgeWed_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAgeWed.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboAgeWed_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboAgeWed.SelectedIndexChanged

    End Sub
End Class
