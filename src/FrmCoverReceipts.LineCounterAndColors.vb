' FrmCoverReceipts' bill line counter for SalesPrint13 and the colours passed to its BackColorSk.
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Serial number of the bill lines printed by SalesPrint13.
    ''' </summary>
    Dim TOTALBAGBILL As Integer

    ''' <summary>
    ''' Colours passed as BackColorSk's Pattern, each holding its colour's ARGB value. This form's
    ''' BackColorSk paints Aqua only for 1 and White for anything else, so both give White: the
    ''' focused field is white as intended, but the GhostWhite on leave also comes out White.
    ''' </summary>
    Enum ucase_Renamed
        white = &HFFFFFFFF
        GhostWhite = &HFFF8F8FF
    End Enum
End Class
