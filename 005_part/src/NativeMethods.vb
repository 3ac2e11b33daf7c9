''' <summary>
''' Windows functions that the main window and the splash window call.
''' </summary>
Partial Public Class MainForm

    Private Declare Function ConfigureProcess Lib "shcore.dll" Alias "SetProcessDpiAwareness" (ByVal awareness As Integer) As Integer
    Public Declare Function GetDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function CreateCompatibleDC Lib "gdi32.dll" (ByVal hdc As IntPtr) As IntPtr
    Public Declare Function DeleteDC Lib "gdi32.dll" (ByVal hdc As IntPtr) As Boolean
    Public Declare Function SelectObject Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal hObject As IntPtr) As IntPtr
    Public Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean
    Public Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal xDest As Integer, ByVal yDest As Integer, ByVal width As Integer, ByVal height As Integer, ByVal hdcSrc As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal rop As Integer) As Boolean
    Private Declare Function fg Lib "kernel32.dll" Alias "GetLogicalProcessorInformation" (ByVal buffer As IntPtr, ByRef returnLength As Integer) As Boolean
    Private Declare Function HWMultipleVideo Lib "winmm.dll" Alias "timeBeginPeriod" (ByVal periodMs As Integer) As Integer
    Public Declare Function StretchBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal xDest As Integer, ByVal yDest As Integer, ByVal widthDest As Integer, ByVal heightDest As Integer, ByVal hdcSrc As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal widthSrc As Integer, ByVal heightSrc As Integer, ByVal rop As Integer) As Boolean

End Class

Partial Public Class MediaSplash

    Private Declare Function AlphaBlend Lib "msimg32.dll" (ByVal hdcDest As IntPtr, ByVal xDest As Integer, ByVal yDest As Integer, ByVal widthDest As Integer, ByVal heightDest As Integer, ByVal hdcSrc As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal widthSrc As Integer, ByVal heightSrc As Integer, ByVal blend As BlendFunction) As Boolean

End Class
