' Members that the pieces of FrmSubscriptionEntry use and that no piece declared.
Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created and named by InitializeComponent; only its declaration was missing.
    ''' </summary>
    Friend WithEvents PridaRex As System.Windows.Forms.OpenFileDialog
End Class
