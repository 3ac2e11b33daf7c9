''' <summary>
''' One system of the front end (Visual Pinball, Future Pinball, System_N ...): its name, the
''' lower-case key the lists compare, its wheel overlay and underlay images and its default media.
''' Name/SystemName, OverlayPath and UnderlayPath read the same fields as a, c and d.
''' </summary>
Public Structure SystemEntry

    ' Name and lower-case key.
    Public a As String
    Public b As String
    ' Overlay and underlay images.
    Public c As String
    Public d As String
    ' Default table, DMD, backglass, real DMD, real DMD colour, topper and image media.
    Public e As String
    Public f As String
    Public g As String
    Public h As String
    Public i As String
    Public j As String
    Public k As String
    Public l As String
    Public m As String

    Public Property Name As String
        Get
            Return a
        End Get
        Set(ByVal value As String)
            a = value
        End Set
    End Property

    Public Property SystemName As String
        Get
            Return a
        End Get
        Set(ByVal value As String)
            a = value
        End Set
    End Property

    Public Property OverlayPath As String
        Get
            Return c
        End Get
        Set(ByVal value As String)
            c = value
        End Set
    End Property

    Public Property UnderlayPath As String
        Get
            Return d
        End Get
        Set(ByVal value As String)
            d = value
        End Set
    End Property

End Structure
