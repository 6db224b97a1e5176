' Stand-in for the C1FlexGrid library: the argument classes of the grid's own events.

Namespace C1.Win.C1FlexGrid

    ''' <summary>KeyDownEdit: a key pressed in the cell editor, before the editor sees it.</summary>
    Public Class KeyEditEventArgs
        Inherits KeyEventArgs

        Friend Sub New(keyData As Keys)
            MyBase.New(keyData)
        End Sub
    End Class

    ''' <summary>KeyPressEdit: a character typed in the cell editor, before the editor sees it.</summary>
    Public Class KeyPressEditEventArgs
        Inherits KeyPressEventArgs

        Friend Sub New(keyChar As Char)
            MyBase.New(keyChar)
        End Sub
    End Class

    ''' <summary>
    ''' GetRowErrorInfo. The library raises it only when its ShowErrors is on, which the program
    ''' never sets, so this grid declares the event and never raises it.
    ''' </summary>
    Public Class GetErrorInfoEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' BeforeDragRow. The library raises it when the user drags a row by its header; this grid
    ''' does not move rows by dragging (AllowDragging is kept but not acted on), so the event is
    ''' declared and never raised.
    ''' </summary>
    Public Class DragRowColEventArgs
        Inherits EventArgs
    End Class

End Namespace
