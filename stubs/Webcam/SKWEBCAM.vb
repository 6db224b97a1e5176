' Stand-in for the SKWEBCAMARA webcam COM library (SKWEBCAM.SKWeb saves the current frame of a
' capture window to a JPEG file) together with the two Windows calls the photo capture code makes on
' the capture window: avicap32's capCreateCaptureWindow and user32's SendMessage. The Declares stay
' in conset; where those Windows DLLs cannot be loaded (here, on Linux), conset calls the Shared
' functions of this class instead.
' There is no camera on this machine, so this is a capture "device" without a picture: the
' window call returns a non-zero handle and records the window, SendMessage answers the capture
' messages the code sends (connect 1034, disconnect 1035, preview 1074, preview rate 1076,
' save 1049), and SKWeb writes the current frame, a plain black frame of the capture window's
' size, as a real JPEG to the path given. No window is drawn.
' As on Windows, only the part of the window inside its parent shows, and that visible part is
' the size of the frame.
Imports System.Windows.Forms

Namespace SKWEBCAMARA

    Public Class SKWEBCAM

        Private Const WM_CAP_DRIVER_CONNECT As Integer = 1034
        Private Const WM_CAP_DRIVER_DISCONNECT As Integer = 1035
        Private Const WM_CAP_SAVEDIB As Integer = 1049
        Private Const WM_CAP_SET_PREVIEW As Integer = 1074
        Private Const WM_CAP_SET_PREVIEWRATE As Integer = 1076

        Private Class CaptureWindow
            Public Width As Integer
            Public Height As Integer
            Public Parent As Integer
            Public Connected As Boolean
            Public Preview As Boolean
            Public PreviewRate As Integer
        End Class

        Private Shared ReadOnly CaptureWindows As New Dictionary(Of Integer, CaptureWindow)
        Private Shared LastHandle As Integer = &H4000

        ''' <summary>Creates a capture window and returns its handle (never 0).</summary>
        Public Shared Function capCreateCaptureWindow(ByVal lpszWindowName As String, ByVal dwStyle As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hWndParent As Integer, ByVal nID As Integer) As Integer
            SyncLock CaptureWindows
                LastHandle += 4
                CaptureWindows(LastHandle) = New CaptureWindow With {.Width = nWidth, .Height = nHeight, .Parent = hWndParent}
                Return LastHandle
            End SyncLock
        End Function

        ''' <summary>
        ''' Sends a capture message to a capture window: TRUE (1) when the window handles it,
        ''' 0 for an unknown window or message, or when the driver is not connected.
        ''' </summary>
        Public Shared Function SendMessage(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            Dim W As CaptureWindow = Nothing
            SyncLock CaptureWindows
                If Not CaptureWindows.TryGetValue(hWnd, W) Then Return 0
            End SyncLock
            Select Case wMsg
                Case WM_CAP_DRIVER_CONNECT
                    W.Connected = True
                    Return 1
                Case WM_CAP_DRIVER_DISCONNECT
                    If Not W.Connected Then Return 0
                    W.Connected = False
                    W.Preview = False
                    Return 1
                Case WM_CAP_SET_PREVIEW
                    If Not W.Connected Then Return 0
                    W.Preview = (wParam <> 0)
                    Return 1
                Case WM_CAP_SET_PREVIEWRATE
                    If Not W.Connected Then Return 0
                    W.PreviewRate = wParam
                    Return 1
                Case WM_CAP_SAVEDIB
                    ' lParam would point at the file name, which an Integer cannot carry here;
                    ' the frame is saved through SKWeb. The answer says whether there is a frame.
                    Return If(W.Connected, 1, 0)
                Case Else
                    Return 0
            End Select
        End Function

        ''' <summary>
        ''' Saves the current frame of capture window hCap as a JPEG file at Path (wMsg is the
        ''' save message, 1049). Returns 1 when the file was written, 0 when the window is unknown
        ''' or its driver is not connected (then no file is written).
        ''' </summary>
        Public Function SKWeb(ByVal hCap As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal Path As String) As Integer
            Dim W As CaptureWindow = Nothing
            SyncLock CaptureWindows
                If Not CaptureWindows.TryGetValue(hCap, W) Then Return 0
            End SyncLock
            If wMsg <> WM_CAP_SAVEDIB OrElse Not W.Connected Then Return 0

            Dim FrameWidth As Integer = W.Width
            Dim FrameHeight As Integer = W.Height
            Dim ParentControl As Control = Control.FromHandle(New IntPtr(W.Parent))
            If ParentControl IsNot Nothing Then
                FrameWidth = Math.Min(FrameWidth, ParentControl.ClientSize.Width)
                FrameHeight = Math.Min(FrameHeight, ParentControl.ClientSize.Height)
            End If

            Using Frame As New Bitmap(Math.Max(FrameWidth, 1), Math.Max(FrameHeight, 1))
                Using G As Graphics = Graphics.FromImage(Frame)
                    G.Clear(Color.Black)
                End Using
                ' Written through a FileStream, so that a Windows-style path is mapped by Mono
                ' (MONO_IOMAP) as the program's other file calls are.
                Using Output As New FileStream(Path, FileMode.Create, FileAccess.Write)
                    Frame.Save(Output, ImageFormat.Jpeg)
                End Using
            End Using
            Return 1
        End Function

    End Class

End Namespace
