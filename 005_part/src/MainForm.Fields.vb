Partial Public Class MainForm

    Public Enum playback_speed
        Normal = 0
    End Enum

End Class
