' Stand-in for the C1FlexGrid library: the enumerations the program uses, with the numbers of the
' library where the program passes them as plain numbers (PrintGridFlags 1/4/8/16, FileFlags 1,
' BorderDirEnum 1, BorderStyleEnum 6).

Namespace C1.Win.C1FlexGrid

    Public Enum SelectionModeEnum
        [Default] = 0
        Cell = 1
        Row = 3
        RowRange = 4
    End Enum

    ''' <summary>GeneralCenter, the default, puts numbers right and other text left.</summary>
    Public Enum TextAlignEnum
        LeftCenter = 1
        CenterCenter = 4
        RightCenter = 7
        GeneralCenter = 10
    End Enum

    Public Enum FocusRectEnum
        None = 0
        Light = 1
    End Enum

    <Flags>
    Public Enum FileFlags
        None = 0
        IncludeFixedCells = 1
    End Enum

    ''' <summary>
    ''' RepeatFixedRows, ShowColor and ShowPageNumbers are accepted for the one caller that passes
    ''' them; this grid always repeats the fixed rows on each page, prints cell colours and
    ''' formats the page numbers into the footer, so they change nothing.
    ''' </summary>
    <Flags>
    Public Enum PrintGridFlags
        ActualSize = 0
        FitToPage = 1
        FitToPageWidth = 2
        ShowPageSetupDialog = 4
        ShowPreviewDialog = 8
        ShowPrintDialog = 16
        ExtendLastCol = 32
        RepeatFixedRows = 256
        ShowColor = 512
        ShowPageNumbers = 1024
    End Enum

    Public Enum BorderStyleEnum
        None = 0
        Fillet = 6
    End Enum

    Public Enum BorderDirEnum
        Both = 0
        Horizontal = 1
        Vertical = 2
    End Enum

    Public Enum AllowMergingEnum
        None = 0
        Free = 1
        FixedOnly = 5
    End Enum

    Public Enum AllowDraggingEnum
        None = 0
        Rows = 2
    End Enum

    Public Enum TextDirectionEnum
        Normal = 0
        Up = 1
    End Enum

End Namespace
