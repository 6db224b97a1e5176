' Members that the pieces of FrmGiftVoucherReturnS use and that no piece declared.
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Serial number of the bill lines printed by Print2.
    ''' </summary>
    Dim lnCnt As Integer
End Class
