''' <summary>
''' The orientation and full-screen mode of a monitor, and the display mode to restore on exit.
''' The playfield monitor's mode follows the [Display] settings; monitors report no rotation.
''' </summary>
Public NotInheritable Class MonitorLookup

    Public Class MonitorSetting
        Public Orientation As DisplayConstants.ScreenOrientation
        Public FullScreenMode As DisplayConstants.FullScreenModeIndex
    End Class

    Public Shared DisplayModeChanged As Boolean
    Public Shared OriginalDisplayMode As Object

    Public Shared Function GetMonitor(ByVal index As UInteger) As MonitorSetting
        Dim setting As New MonitorSetting With {.Orientation = DisplayConstants.ScreenOrientation.Default}
        If DisplaySettings.Windowed Then
            setting.FullScreenMode = DisplayConstants.FullScreenModeIndex.Windowed
        ElseIf AppState.aqr Then
            setting.FullScreenMode = DisplayConstants.FullScreenModeIndex.Fullscreen_Windowed
        Else
            setting.FullScreenMode = DisplayConstants.FullScreenModeIndex.Fullscreen
        End If
        Return setting
    End Function

End Class
