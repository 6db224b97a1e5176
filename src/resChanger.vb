Imports System.Runtime.InteropServices
''' <summary>
''' Switches the display resolution through the Windows display settings. The size in use
''' before the first change is kept in DispSet, which the exit goes back to. Where user32
''' cannot be loaded the display is left as it is.
''' </summary>
Module resChanger

    ''' <summary>
    ''' Minus one asks EnumDisplaySettings for the mode now in use rather than an entry from the
    ''' list of supported modes.
    ''' </summary>
    Private Const ENUM_CURRENT_SETTINGS As Integer = -1
    ''' <summary>
    ''' These bits go into dmFields to tell ChangeDisplaySettings which members of the structure to
    ''' apply.
    ''' </summary>
    Private Const DM_PELSWIDTH As Integer = &H80000
    Private Const DM_PELSHEIGHT As Integer = &H100000
    Private Const DISP_CHANGE_SUCCESSFUL As Integer = 0
    ''' <summary>
    ''' With CDS_TEST the call only checks whether the mode would work; flags of 0 apply it.
    ''' </summary>
    Private Const CDS_TEST As Integer = 2

    ''' <summary>
    ''' The field order and sizes must match the ANSI DEVMODE that the A entry points expect,
    ''' because the structure is passed by reference. Each ByValTStr name is a fixed 32-character
    ''' buffer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Private Structure DEVMODE
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public dmDeviceName As String
        Public dmSpecVersion As Short
        Public dmDriverVersion As Short
        Public dmSize As Short
        Public dmDriverExtra As Short
        Public dmFields As Integer
        Public dmPositionX As Integer
        Public dmPositionY As Integer
        Public dmDisplayOrientation As Integer
        Public dmDisplayFixedOutput As Integer
        Public dmColor As Short
        Public dmDuplex As Short
        Public dmYResolution As Short
        Public dmTTOption As Short
        Public dmCollate As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public dmFormName As String
        Public dmLogPixels As Short
        Public dmBitsPerPel As Integer
        Public dmPelsWidth As Integer
        Public dmPelsHeight As Integer
        Public dmDisplayFlags As Integer
        Public dmDisplayFrequency As Integer
        Public dmICMMethod As Integer
        Public dmICMIntent As Integer
        Public dmMediaType As Integer
        Public dmDitherType As Integer
        Public dmReserved1 As Integer
        Public dmReserved2 As Integer
        Public dmPanningWidth As Integer
        Public dmPanningHeight As Integer
    End Structure

    Private Declare Ansi Function EnumDisplaySettings Lib "user32" Alias "EnumDisplaySettingsA" (ByVal lpszDeviceName As String, ByVal iModeNum As Integer, ByRef lpDevMode As DEVMODE) As Integer
    Private Declare Ansi Function ChangeDisplaySettings Lib "user32" Alias "ChangeDisplaySettingsA" (ByRef lpDevMode As DEVMODE, ByVal dwFlags As Integer) As Integer

    Public Sub changeRes(ByVal Width As Integer, ByVal Height As Integer)
        ' DispSet is filled only while it is blank, so later calls keep the first size. For
        ' example, a 1366 by 768 primary screen gives "1366*768".
        If Trim(DispSet) = "" Then DispSet = Screen.PrimaryScreen.Bounds.Width & "*" & Screen.PrimaryScreen.Bounds.Height
        Dim Dm As New DEVMODE
        ' dmSize tells the API how large the passed structure is.
        Dm.dmSize = Marshal.SizeOf(GetType(DEVMODE))
        Try
            ' A zero result means the current mode could not be read, so the display is left
            ' unchanged.
            If EnumDisplaySettings(Nothing, ENUM_CURRENT_SETTINGS, Dm) = 0 Then Exit Sub
            If Dm.dmPelsWidth = Width And Dm.dmPelsHeight = Height Then Exit Sub
            Dm.dmPelsWidth = Width
            Dm.dmPelsHeight = Height
            ' Only width and height are flagged, so the colour depth and refresh rate read above
            ' are kept.
            Dm.dmFields = DM_PELSWIDTH Or DM_PELSHEIGHT
            ' Only a mode the display accepts is set; it lasts until the exit changes it back.
            If ChangeDisplaySettings(Dm, CDS_TEST) = DISP_CHANGE_SUCCESSFUL Then ChangeDisplaySettings(Dm, 0)
        Catch ex As DllNotFoundException
        Catch ex As EntryPointNotFoundException
        End Try
    End Sub

End Module
