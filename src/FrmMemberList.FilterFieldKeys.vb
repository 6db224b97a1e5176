Imports System.Data.SqlClient
Partial Public Class FrmMemberList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Str is late-bound, so any control with a BackColor property works, and a control without one
    ''' fails at run time. Pattern 1 is the focus highlight. Pattern 2 is used when radio buttons
    ''' and the check box lose focus. Any other value resets to white.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        ElseIf Pattern = 2 Then
            Str.backcolor = Color.Transparent
        Else
            Str.backcolor = Color.White
        End If
    End Sub

    Private Sub TxtMemberNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMemberNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtMemberNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMemberNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(TxtMemberNo.Text) <> "" Then
                Dim Rs10 As SqlDataReader
                ' Apostrophes are doubled so the typed number stays inside the SQL string literal.
                ' Null EmployeeNo and de values compare as empty, and only rows whose de is not
                ' 'Y' match.
                Rs10 = conset.SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(TxtMemberNo.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", conset.MainCon)
                ' Only the first matching row is read, so duplicate member numbers show the first
                ' one returned.
                If Rs10.Read Then
                    TxtName.Text = Trim(Rs10.Item("CusName") & "")
                    ' An empty join date leaves both pickers as they were.
                    If Trim(Rs10.Item("MemberJDate") & "") = "" Then
                    Else
                        ' From and To get the same date, so the range covers that member's joining
                        ' day only.
                        DtpJoinFrom.Value = Format(Rs10.Item("MemberJDate"), "dd/MMM/yyyy")
                        DtpJoinTo.Value = Format(Rs10.Item("MemberJDate"), "dd/MMM/yyyy")
                    End If
                    Rs10.Close()
                    DtpJoinFrom.Focus()
                Else
                    Rs10.Close()
                    MsgBox("Invalid Member No")
                    ' Leaving here skips the focus move below, so focus stays on the member number
                    ' after the message.
                    Exit Sub
                End If
            End If
            ' This also runs when the member number is blank, so Enter on an empty box just moves
            ' on to the name.
            TxtName.Focus()
        End If
    End Sub

    Private Sub TxtMemberNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMemberNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtMemberNo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMemberNo.SelectedIndexChanged

    End Sub

    Private Sub TxtName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtName.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtName.KeyDown
        If e.KeyCode = Keys.Enter Then
            LstAreaLine.Focus()
        End If
    End Sub

    Private Sub TxtName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtName.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtName.SelectedIndexChanged

    End Sub

    Private Sub LstArea_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstArea.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub LstArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstArea.KeyDown
        If e.KeyCode = Keys.Enter Then
            LstCity.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            Dim Str As String
            Dim Strp As String
            Dim I As Integer
            Str = ""
            Strp = ""
            Str = ""
            With LstAreaLine
                ' When the first item is checked, no area-line filter is added and every active
                ' area is listed.
                If .Items(0).Checked = True Then
                ElseIf .CheckedItems.Count > 0 Then
                    ' Starts at 1 because the first item is handled above.
                    For I = 1 To .Items.Count - 1
                        If .Items(I).Checked = True Then
                            ' The code is taken from the text after the backtick, and Val makes it
                            ' numeric. For example, "North `12" adds "12,", and text that is not a
                            ' number adds "0,".
                            Str = Str & Val(Trim(Mid(.Items(I).Text, InStr(Trim(.Items(I).Text), "`") + 1))) & ","
                        End If
                    Next
                End If
            End With
            If Trim(Str) = "" Then
                Strp = Strp & " "
            ElseIf Trim(Str) = "0" Then
                Strp = Strp & " "
            ElseIf Mid(Trim(Str), Len(Trim(Str)), 1) = "," Then
                Str = Mid(RTrim(Str), 1, Len(RTrim(Str)) - 1)
                ' Keeps only areas linked to a checked area line that is not marked inactive.
                Strp = Strp & " and isnull(AreaCode,'') in(Select Distinct AreaCode from AreaLineMaster where isnull(Active,'')<>'N' and isnull(AreaLineCode,'') in(" & Trim(Str) & ")) "
            Else
                Strp = Strp & " "
            End If

            ' Yes sorts by AreaOrder and then by name. No sorts by name only.
            If MsgBox("Area Order Wise Ascending", vbYesNo + vbQuestion, "S.Solsatro") = vbYes Then
                LstArea = conset.FillListView(LstArea, 550, "select distinct AreaName Name,AreaCode Code,AreaOrder from AreaMaster where isnull(Active,'')<>'N' " + Strp + " Order by AreaOrder,Name", conset.MainCon, "ALL AREA")
            Else
                LstArea = conset.FillListView(LstArea, 550, "select distinct AreaName Name,AreaCode Code from AreaMaster where isnull(Active,'')<>'N' " + Strp + " Order by Name", conset.MainCon, "ALL AREA")
            End If
        End If
    End Sub

    Private Sub LstArea_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstArea.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub LstArea_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstArea.SelectedIndexChanged

    End Sub

    Private Sub LstCity_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstCity.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub LstCity_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstCity.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpJoinFrom.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Cities come from the Customer table, and each gets 0 as its code, so a city carries
            ' no code of its own.
            LstCity = conset.FillListView(LstCity, 550, "select distinct City Name,0 Code from Customer where isnull(de,'')<>'Y'  Order by Name" _
                                      , conset.MainCon, "ALL CITY")
        End If
    End Sub

    Private Sub LstCity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstCity.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub DtpJoinFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpJoinFrom.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpJoinTo.Focus()
        End If
    End Sub

    Private Sub DtpJoinTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpJoinTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            RadioLive.Focus()
        End If
    End Sub

    Private Sub RadioAll_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAll.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' All three list-type radio buttons send Enter on to RadioAddress.
    ''' </summary>
    Private Sub RadioAll_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioAll.KeyDown
        If e.KeyCode = Keys.Enter Then
            RadioAddress.Focus()
        End If
    End Sub

    Private Sub RadioAll_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAll.Leave
        ' Radio buttons and the check box go back to Transparent rather than White, so they blend
        ' with the form when not focused.
        BackColorSk(sender, 2)
    End Sub

    Private Sub RadioLive_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioLive.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub RadioLive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioLive.KeyDown
        If e.KeyCode = Keys.Enter Then
            RadioAddress.Focus()
        End If
    End Sub

    Private Sub RadioLive_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioLive.Leave
        BackColorSk(sender, 2)
    End Sub

    Private Sub RadioWOLive_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioWOLive.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub RadioWOLive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioWOLive.KeyDown
        If e.KeyCode = Keys.Enter Then
            RadioAddress.Focus()
        End If
    End Sub

    Private Sub RadioWOLive_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioWOLive.Leave
        BackColorSk(sender, 2)
    End Sub

    Private Sub ChkTamil_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkTamil.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub ChkTamil_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChkTamil.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView.Focus()
            ' Enter on the last field runs the view action directly, with conset.SKClick passed as
            ' the event arguments.
            CmdView_Click(CmdView, conset.SKClick)
        End If
    End Sub

    Private Sub ChkTamil_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkTamil.Leave
        BackColorSk(sender, 2)
    End Sub

    Private Sub RadioWOLive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioWOLive.CheckedChanged

    End Sub

    Private Sub RadioAddress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAddress.CheckedChanged

    End Sub

    Private Sub RadioAddress_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAddress.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' All three order radio buttons send Enter on to ChkTamil, the last field in the chain.
    ''' </summary>
    Private Sub RadioAddress_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioAddress.KeyDown
        If e.KeyCode = Keys.Enter Then
            ChkTamil.Focus()
        End If
    End Sub

    Private Sub RadioArea_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioArea.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub RadioArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioArea.KeyDown
        If e.KeyCode = Keys.Enter Then
            ChkTamil.Focus()
        End If
    End Sub

    Private Sub RadioName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioName.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub RadioName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioName.KeyDown
        If e.KeyCode = Keys.Enter Then
            ChkTamil.Focus()
        End If
    End Sub

    Private Sub RadioName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioName.Leave
        BackColorSk(sender, 2)
    End Sub

    Private Sub RadioArea_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioArea.Leave
        BackColorSk(sender, 2)
    End Sub

    Private Sub RadioAddress_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAddress.Leave
        BackColorSk(sender, 2)
    End Sub

    Private Sub Msf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Msf.Click

    End Sub

    Private Sub LstCity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstCity.SelectedIndexChanged

    End Sub
End Class
