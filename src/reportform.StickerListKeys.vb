' The key handler of reportform's sticker list.
Partial Friend Class reportform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The sticker list is the hidden page of label lines that CmdStickerPrint builds and prints
    ''' (never shown, so no key reaches it); like TxtSMSmsg_KeyDown it takes no keys of its own.
    ''' </summary>
    Private Sub LstSticker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstSticker.KeyDown

    End Sub
End Class
