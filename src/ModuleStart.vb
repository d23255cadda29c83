''' <summary>
''' Starts the program by running Form1 with visual styles, and holds program-wide string and flag
''' fields plus Win32 declarations for window lookup, device contexts, memory copying and flood fill
''' for other code to call.
''' </summary>
Module ModuleStart

    Public keepwindowopen As Boolean = False   'Debug

    Public customarg1 As String = ""
    Public customarg2 As String = ""
    Public customarg3 As String = ""
    Public preregistered As String = ""


    ''' <summary>
    ''' FindWindow, ShowWindow and SetForegroundWindow32 bind to the ANSI entry points and pass
    ''' window handles as 32-bit integers.
    ''' </summary>
    Public Declare Ansi Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Public Declare Ansi Function ShowWindow Lib "user32" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer
    Public Declare Ansi Function SetForegroundWindow32 Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As Integer) As Integer

    ''' <summary>
    ''' Under this name, RtlMoveMemory copies cnt bytes from the src pointer to the location given
    ''' by des.
    ''' </summary>
    Public Declare Ansi Sub CopyBitmaptoVicImage Lib "kernel32" Alias "RtlMoveMemory" (des As Int32, src As IntPtr, cnt As Int32)
    Public Declare Ansi Function GetDC Lib "user32" (ByVal hWnd As Int32) As Int32
    Public Declare Ansi Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As Int32) As Int32
    Public Declare Ansi Function SelectObject Lib "gdi32" (ByVal hdc As Int32, ByVal hObject As Int32) As Int32
    Public Declare Ansi Function DeleteDC Lib "gdi32" (ByVal hdc As Int32) As Int32
    Public Declare Ansi Function DeleteObject Lib "GDI32.DLL" (ByVal hpal As Int32) As Int32
    Public Declare Ansi Function ReleaseDC Lib "user32" (ByVal hWnd As Int32, ByVal hdc As Int32) As Int32
    Public Declare Ansi Function CreateSolidBrush Lib "gdi32" (ByVal crColor As Int32) As IntPtr

    Public Declare Ansi Function ExtFloodFill Lib "gdi32" (ByVal hDC As Int32, ByVal x As Int32, ByVal y As Int32, ByVal crColor As Int32, ByVal wFillType As Int32) As Int32


    ''' <summary>
    ''' STAThread gives the UI thread the single-threaded apartment that Windows Forms needs.
    ''' </summary>
    <STAThread()> Public Sub main()

        ' Visual styles must be enabled before Form1 is created, so this call stays ahead of
        ' Application.Run, which blocks until the form closes.
        Application.EnableVisualStyles()
        Application.Run(New Form1())
    End Sub
End Module
