' The open-file dialog field of FrmSubscriptionEntry.
Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created and named by InitializeComponent.
    ''' </summary>
    Friend WithEvents PridaRex As System.Windows.Forms.OpenFileDialog
End Class
