''' <summary>
''' The main screen's layout as the wheel and media code read it: its size, its orientation
''' (the [Display] Rotate value, also h) and whether it is turned left (270, also i) or right
''' (90, also k). Every value comes from DisplaySettings.
''' </summary>
Public Class ScreenLayout

    Public ReadOnly Property ScreenWidth As Integer
        Get
            Return DisplaySettings.ScreenWidth
        End Get
    End Property

    Public ReadOnly Property ScreenHeight As Integer
        Get
            Return DisplaySettings.ScreenHeight
        End Get
    End Property

    Public ReadOnly Property Width As Integer
        Get
            Return DisplaySettings.Width
        End Get
    End Property

    Public ReadOnly Property Height As Integer
        Get
            Return DisplaySettings.Height
        End Get
    End Property

    Public ReadOnly Property Orientation As Integer
        Get
            Return DisplaySettings.h
        End Get
    End Property

    Public ReadOnly Property RotatedLeft As Boolean
        Get
            Return DisplaySettings.h = 270
        End Get
    End Property

    Public ReadOnly Property RotatedRight As Boolean
        Get
            Return DisplaySettings.h = 90
        End Get
    End Property

    Public ReadOnly Property h As Integer
        Get
            Return Orientation
        End Get
    End Property

    Public ReadOnly Property i As Boolean
        Get
            Return RotatedLeft
        End Get
    End Property

    Public ReadOnly Property k As Boolean
        Get
            Return RotatedRight
        End Get
    End Property

End Class
