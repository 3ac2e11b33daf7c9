''' <summary>
''' Playfield display settings: size, monitor, rotation and window mode, and the BackGlass window
''' rectangle. The one-letter fields are the values the display set-up assigns; the named
''' properties read the same fields.
''' </summary>
Public NotInheritable Class DisplaySettings

    ' Screen width and height of the playfield.
    Public Shared a As Integer
    Public Shared b As Integer
    ' Width and height of the previous mode, and the rotated width and height.
    Public Shared c As Integer
    Public Shared d As Integer
    Public Shared e As Integer
    Public Shared f As Integer
    ' [Display] Monitor, Rotate and Windowed.
    Public Shared g As Integer
    Public Shared h As Integer
    Public Shared i As Boolean
    ' Portrait-shaped screen shown unrotated.
    Public Shared k As Boolean
    ' Monitor the BackGlass shares, -1 for none.
    Public Shared l As Integer = -1
    ' [BackGlass] x, y, width and height.
    Public Shared m As Integer
    Public Shared n As Integer
    Public Shared o As Integer
    Public Shared p As Integer

    Public Shared RotateScreen As Boolean
    Public Shared InputLocked As Boolean
    Public Shared CheckOrientation As Boolean
    Public Shared Flipped As Boolean
    Public Shared FlipHorizontal As Boolean
    Public Shared FlipVertical As Boolean
    Public Shared Stretched As Boolean
    Public Shared NoPanView As Boolean
    Public Shared GraphicsStretch As Integer
    Public Shared GraphicMode As Integer
    Public Shared CaptureFrameRate As String = "10"

    Public Shared ReadOnly Property ScreenWidth As Integer
        Get
            Return a
        End Get
    End Property

    Public Shared ReadOnly Property Width As Integer
        Get
            Return a
        End Get
    End Property

    Public Shared ReadOnly Property ScreenHeight As Integer
        Get
            Return b
        End Get
    End Property

    Public Shared ReadOnly Property Height As Integer
        Get
            Return b
        End Get
    End Property

    Public Shared ReadOnly Property MonitorIndex As Integer
        Get
            Return g
        End Get
    End Property

    Public Shared ReadOnly Property DisplayIndex As Integer
        Get
            Return g
        End Get
    End Property

    Public Shared ReadOnly Property Rotation As Integer
        Get
            Return h
        End Get
    End Property

    Public Shared ReadOnly Property Rotate As Integer
        Get
            Return h
        End Get
    End Property

    Public Shared ReadOnly Property Windowed As Boolean
        Get
            Return i
        End Get
    End Property

    Public Shared ReadOnly Property GraphicsWidth As Integer
        Get
            Return a
        End Get
    End Property

    Public Shared ReadOnly Property GraphicsHeight As Integer
        Get
            Return b
        End Get
    End Property

    Public Shared ReadOnly Property ScreenRotated As Boolean
        Get
            Return h <> 0
        End Get
    End Property

    Public Shared ReadOnly Property DualMonitorFullScreen As Boolean
        Get
            Return InputLocked
        End Get
    End Property

End Class
