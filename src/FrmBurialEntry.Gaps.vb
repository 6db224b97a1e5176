' Members that the pieces of FrmBurialEntry use and that no piece declared.
Partial Public Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pattern values for this form's BackColorSk: the Enter handlers pass BtE, which paints the
    ''' focused field Aqua, and the Leave handlers pass BtN, which restores White.
    ''' </summary>
    Const BtE As Integer = 1
    Const BtN As Integer = 0
End Class
