''' <summary>
''' Display values (screen orientation, full-screen mode) and the display-mode calls. This build
''' never changes the display mode, so there is nothing to restore, and keeping the display awake
''' is left to the system.
''' </summary>
Public NotInheritable Class DisplayConstants

    Public Enum ScreenOrientation
        [Default] = 0
        Rotated90 = 1
        Flipped = 2
        Rotated270 = 3
    End Enum

    Public Enum FullScreenModeIndex
        Fullscreen = 0
        Fullscreen_Windowed = 1
        Windowed = 2
    End Enum

    Public Shared Sub RestoreDisplayMode(ByVal mode As Object, ByVal flags As Integer)
    End Sub

    Public Shared Sub KeepDisplayAwake()
    End Sub

End Class
