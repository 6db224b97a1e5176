' Wires the right-hand command buttons TblRcmd4 to TblRcmd15 to shared colouring helpers and to
' the form's menu handlers, and adds a few buttons that pick image files. Every command button
' follows one pattern. Enter and MouseHover call ButtonColorsNew and then DrawcolorButtonNew with
' mode 1, and Leave calls only ButtonColorsNew. Click draws mode 2, records the sender in
' ClickedButtonName, calls ButtonColorsNew again and then runs the matching menu item's Click
' handler. Option Strict is off because these handlers read sender.Name from a parameter typed
' Object, which Visual Basic resolves by late binding at run time.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Util
Imports LORVAREL.GlobalCls

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Declaration part"
    ''' <summary>
    ''' Keyboard focus arriving here gives the same mode 1 look as the mouse resting over the
    ''' button. The reset runs first so that DrawcolorButtonNew's colours are applied last and are
    ''' not overwritten by ButtonColorsNew in this handler.
    ''' </summary>
    Private Sub TblRcmd4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd4.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    ''' <summary>
    ''' Leave calls only the reset and does not redraw the sender, so the mode 1 colours from Enter
    ''' or hover are not reapplied here.
    ''' </summary>
    Private Sub TblRcmd4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd4.Leave
        Call ButtonColorsNew()
    End Sub
    ''' <summary>
    ''' MouseHover fires only after the pointer has rested on the button for the system hover time.
    ''' A quick pass across the button therefore does not reach this handler.
    ''' </summary>
    Private Sub TblRcmd4_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd4.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    ''' <summary>
    ''' The order of steps matters. The pressed look (mode 2) is drawn first, and ClickedButtonName
    ''' is set before ButtonColorsNew runs, so any read of that field during the reset already gets
    ''' this button's name. The menu action runs last, after the colour calls have returned.
    ''' </summary>
    Private Sub TblRcmd5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd5.Click
        Call DrawcolorButtonNew(sender, 2)
        ' The stored value is whatever Name the sender control carries at run time. Because sender
        ' is Object, a sender without a Name member would fail only here, at run time.
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        ' The menu item, not the button, is passed as sender, so the menu handler runs as if its
        ' own menu entry had been chosen. The button's EventArgs is passed through unchanged.
        MnuRoomRentReceipt_Click(MnuRoomRentReceipt, e)
    End Sub
    Private Sub TblRcmd5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd5.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd5_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd5.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd5_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd5.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    ''' <summary>
    ''' This button runs the same menu handler as TblRcmd12's click, so both buttons lead to the
    ''' same receipt action.
    ''' </summary>
    Private Sub TblRcmd6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd6.Click
        Call DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        MnuRoomAdvanceReceipt_Click(MnuRoomAdvanceReceipt, e)
    End Sub
    Private Sub TblRcmd6_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd6.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd6_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd6.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd6_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd6.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    ''' <summary>
    ''' This has the same three colour and bookkeeping steps as the other command clicks. Only the
    ''' invoked menu handler sets this button apart.
    ''' </summary>
    Private Sub TblRcmd7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd7.Click
        Call DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        MnuRoomsParty_Click(MnuRoomsParty, e)
    End Sub
    Private Sub TblRcmd7_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd7.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd7.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd7_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd7.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd8.Click
        Call DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        MnuHarvestEntry_Click(MnuHarvestEntry, e)
    End Sub
    Private Sub TblRcmd8_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd8.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd8_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd8.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd8_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd8.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd9.Click
        Call DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        MnuHarvestReceipt_Click(MnuHarvestReceipt, e)
    End Sub
    Private Sub TblRcmd9_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd9.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd9_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd9.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd9_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd9.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd10.Click
        Call DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        MnuHarvestReport_Click(MnuHarvestReport, e)
    End Sub
    Private Sub TblRcmd10_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd10.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd10_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd10.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd10_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd10.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd11.Click
        Call DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        MnuFestivalReceipt_Click(MnuFestivalReceipt, e)
    End Sub
    Private Sub TblRcmd11_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd11.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd11_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd11.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd11_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd11.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    ''' <summary>
    ''' This shares MnuRoomAdvanceReceipt_Click with TblRcmd6. The only difference between the two
    ''' clicks is the name left in ClickedButtonName.
    ''' </summary>
    Private Sub TblRcmd12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd12.Click
        Call DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        MnuRoomAdvanceReceipt_Click(MnuRoomAdvanceReceipt, e)
    End Sub
    Private Sub TblRcmd12_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd12.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd12_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd12.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd12_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd12.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    ''' <summary>
    ''' The advance refund action gets its own handler, unlike the advance receipt, which two
    ''' buttons share.
    ''' </summary>
    Private Sub TblRcmd13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd13.Click
        Call DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        MnuRoomAdvanceRefund_Click(MnuRoomAdvanceRefund, e)
    End Sub
    Private Sub TblRcmd13_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd13.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd13_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd13.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd13_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd13.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd14.Click
        Call DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        MnuLedger_Click(MnuLedger, e)
    End Sub
    Private Sub TblRcmd14_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd14.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd14_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd14.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd14_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd14.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    ''' <summary>
    ''' Any behaviour of the database utility screen lives in MnuDataBaseUtility_Click. This handler
    ''' adds only the colour steps and the ClickedButtonName update.
    ''' </summary>
    Private Sub TblRcmd15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd15.Click
        Call DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        Call ButtonColorsNew()
        MnuDataBaseUtility_Click(MnuDataBaseUtility, e)
    End Sub
    Private Sub TblRcmd15_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd15.Enter
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    Private Sub TblRcmd15_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd15.Leave
        Call ButtonColorsNew()
    End Sub
    Private Sub TblRcmd15_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd15.MouseHover
        Call ButtonColorsNew()
        Call DrawcolorButtonNew(sender, 1)
    End Sub
    ''' <summary>
    ''' This lets the user choose a picture for this button's background. If the dialog returns
    ''' anything other than OK, such as Cancel or closing it, nothing is loaded and the background
    ''' stays as it was.
    ''' </summary>
    Private Sub ButNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNormal.Click
        ' SKOpenFileDialog is shared by all of the picker buttons below, so its filter and last
        ' chosen file carry over from one pick to the next.
        If SKOpenFileDialog.ShowDialog() = DialogResult.OK Then
            ' The file goes into imgFish first, and the button's background is taken from imgFish
            ' afterwards, so imgFish must load the file before the button can show it. ButFocus1,
            ' ButFocus and ButImage reuse the same imgFish, so each pick replaces what imgFish
            ' holds.
            imgFish.Load(SKOpenFileDialog.FileName)
            ' The button takes the Image currently held by imgFish, which is the picture just
            ' loaded from the chosen file.
            ButNormal.BackgroundImage = imgFish.Image
        End If
    End Sub

    ''' <summary>
    ''' This is the same pick-then-assign sequence as ButNormal, aimed at ButFocus1's background.
    ''' </summary>
    Private Sub ButFocus1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFocus1.Click
        If SKOpenFileDialog.ShowDialog() = DialogResult.OK Then
            imgFish.Load(SKOpenFileDialog.FileName)
            ' The image read back from imgFish is the one loaded on the previous line, so the
            ' order of these two statements must not be swapped.
            ButFocus1.BackgroundImage = imgFish.Image
        End If
    End Sub

    ''' <summary>
    ''' This is the same sequence again for ButFocus. It shares the dialog and imgFish with the
    ''' other picker buttons.
    ''' </summary>
    Private Sub ButFocus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFocus.Click
        If SKOpenFileDialog.ShowDialog() = DialogResult.OK Then
            imgFish.Load(SKOpenFileDialog.FileName)
            ButFocus.BackgroundImage = imgFish.Image
        End If
    End Sub

    ''' <summary>
    ''' This is the same sequence for ButImage. After a pick, imgFish shows the image ButImage
    ''' received.
    ''' </summary>
    Private Sub ButImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButImage.Click
        If SKOpenFileDialog.ShowDialog() = DialogResult.OK Then
            imgFish.Load(SKOpenFileDialog.FileName)
            ButImage.BackgroundImage = imgFish.Image
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other picker buttons, this one sends the chosen file straight into PictureBox3.
    ''' It leaves ButFocus2's own background and imgFish untouched.
    ''' </summary>
    Private Sub ButFocus2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFocus2.Click
        If SKOpenFileDialog.ShowDialog() = DialogResult.OK Then
            ' PictureBox3 loads the file by name from the dialog. Its displayed image is replaced
            ' only when the user confirms with OK.
            PictureBox3.Load(SKOpenFileDialog.FileName)
        End If
    End Sub
#End Region

End Class
