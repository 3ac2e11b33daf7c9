''' <summary>
''' One entry of the game list: a table read from a system's database XML, or a system or group
''' entry that opens a sub-list. The XML loader sets the named fields; the list builder and the
''' media search use the one-letter names, which read and write the same fields. The table's
''' file name (GameName) is also read as FileName and, by the launch, as LaunchPath.
''' </summary>
Public Structure GameEntry

    ' From the database XML.
    Public Description As String
    Public GameName As String
    Public ShortDescription As String
    Public ShortName As String
    Public FullPath As String
    Public SystemName As String
    Public SystemTag As String
    Public SystemFlag As Boolean
    Public GroupName As String
    Public DatabaseName As String
    Public IsSublist As Boolean
    Public AutoAdded As Boolean
    Public Manufacturer As String
    Public Year As String
    Public TableType As String
    Public Rom As String
    Public Author As String
    Public Comment As String
    Public Theme As String
    Public Rating As Integer
    Public GridPosition As String
    Public AlternateExe As String
    Public SendKeysOnStart As String
    Public SendKeysOnExit As String
    Public HideDmd As Boolean
    Public HideBackglass As Boolean
    Public HideTopper As Boolean
    ' Only the rating write-back keeps it: the list holds enabled entries alone.
    Public Enabled As Boolean

    ' Launch and state.
    Public LoadingMedia As String
    Public IsCategory As Boolean
    Public IsFavourite As Boolean
    Public Media As FrameRenderer
    Public HighScore1 As String
    Public HighScore2 As String
    Public HighScore3 As String
    Public ParentName As String
    Public Players As String
    Public LastPlayed As String
    Public PlaySeconds As Long

    ' Media files found for the entry.
    Public GameplayVideo As String
    Public TutorialVideo As String
    Public PromoVideo As String
    Public InstructionsFile As String
    Public FlyerFiles As String()

    ' Table video, table audio, wheel image, backglass, DMD, topper, real DMD, full DMD, launch
    ' audio and system logo paths; the still images of backglass, DMD and topper.
    Public e As String
    Public f As String
    Public i As String
    Public k As String
    Public m As String
    Public o As String
    Public r As String
    Public s As String
    Public az As String
    Public ba As String
    Public l As String
    Public n As String
    Public p As String
    Public q As String

    ' Statistics: last played, date added; hidden flag.
    Public al As DateTime
    Public PlayCount As Long
    Public be As DateTime
    Public bc As Boolean

    ' The list the entry was read from, as the groups name it (<system>\<list>).
    Public ReadOnly Property a As String
        Get
            Return DatabaseName
        End Get
    End Property

    Public Property v As String
        Get
            Return Description
        End Get
        Set(ByVal value As String)
            Description = value
        End Set
    End Property

    Public Property w As String
        Get
            Return GameName
        End Get
        Set(ByVal value As String)
            GameName = value
        End Set
    End Property

    Public Property g As String
        Get
            Return ShortDescription
        End Get
        Set(ByVal value As String)
            ShortDescription = value
        End Set
    End Property

    Public Property h As String
        Get
            Return ShortName
        End Get
        Set(ByVal value As String)
            ShortName = value
        End Set
    End Property

    Public Property t As String
        Get
            Return SystemName
        End Get
        Set(ByVal value As String)
            SystemName = value
        End Set
    End Property

    Public Property u As String
        Get
            Return SystemTag
        End Get
        Set(ByVal value As String)
            SystemTag = value
        End Set
    End Property

    Public Property af As String
        Get
            Return GroupName
        End Get
        Set(ByVal value As String)
            GroupName = value
        End Set
    End Property

    Public Property aa As String
        Get
            Return Manufacturer
        End Get
        Set(ByVal value As String)
            Manufacturer = value
        End Set
    End Property

    Public Property z As String
        Get
            Return Year
        End Get
        Set(ByVal value As String)
            Year = value
        End Set
    End Property

    Public Property [as] As String
        Get
            Return TableType
        End Get
        Set(ByVal value As String)
            TableType = value
        End Set
    End Property

    Public Property bg As String
        Get
            Return Author
        End Get
        Set(ByVal value As String)
            Author = value
        End Set
    End Property

    Public Property bh As String
        Get
            Return Comment
        End Get
        Set(ByVal value As String)
            Comment = value
        End Set
    End Property

    Public Property bi As String
        Get
            Return Theme
        End Get
        Set(ByVal value As String)
            Theme = value
        End Set
    End Property

    Public Property ar As Integer
        Get
            Return Rating
        End Get
        Set(ByVal value As Integer)
            Rating = value
        End Set
    End Property

    Public Property aj As Boolean
        Get
            Return IsFavourite
        End Get
        Set(ByVal value As Boolean)
            IsFavourite = value
        End Set
    End Property

    Public Property bd As Boolean
        Get
            Return IsCategory
        End Get
        Set(ByVal value As Boolean)
            IsCategory = value
        End Set
    End Property

    Public Property j As FrameRenderer
        Get
            Return Media
        End Get
        Set(ByVal value As FrameRenderer)
            Media = value
        End Set
    End Property

    Public Property WheelRenderer As FrameRenderer
        Get
            Return Media
        End Get
        Set(ByVal value As FrameRenderer)
            Media = value
        End Set
    End Property

    Public Property x As String()
        Get
            Return FlyerFiles
        End Get
        Set(ByVal value As String())
            FlyerFiles = value
        End Set
    End Property

    Public Property y As String
        Get
            Return InstructionsFile
        End Get
        Set(ByVal value As String)
            InstructionsFile = value
        End Set
    End Property

    Public Property ac As String
        Get
            Return GameplayVideo
        End Get
        Set(ByVal value As String)
            GameplayVideo = value
        End Set
    End Property

    Public Property ad As String
        Get
            Return TutorialVideo
        End Get
        Set(ByVal value As String)
            TutorialVideo = value
        End Set
    End Property

    Public Property ae As String
        Get
            Return PromoVideo
        End Get
        Set(ByVal value As String)
            PromoVideo = value
        End Set
    End Property

    Public Property am As Long
        Get
            Return PlayCount
        End Get
        Set(ByVal value As Long)
            PlayCount = value
        End Set
    End Property

    Public Property Favorite As Boolean
        Get
            Return IsFavourite
        End Get
        Set(ByVal value As Boolean)
            IsFavourite = value
        End Set
    End Property

    Public Property ak As String
        Get
            Return LastPlayed
        End Get
        Set(ByVal value As String)
            LastPlayed = value
        End Set
    End Property

    Public Property an As Long
        Get
            Return PlaySeconds
        End Get
        Set(ByVal value As Long)
            PlaySeconds = value
        End Set
    End Property

    Public Property at As String
        Get
            Return Rom
        End Get
        Set(ByVal value As String)
            Rom = value
        End Set
    End Property

    Public Property ao As String
        Get
            Return HighScore1
        End Get
        Set(ByVal value As String)
            HighScore1 = value
        End Set
    End Property

    Public Property ap As String
        Get
            Return HighScore2
        End Get
        Set(ByVal value As String)
            HighScore2 = value
        End Set
    End Property

    Public Property aq As String
        Get
            Return HighScore3
        End Get
        Set(ByVal value As String)
            HighScore3 = value
        End Set
    End Property

    Public Property FileName As String
        Get
            Return GameName
        End Get
        Set(ByVal value As String)
            GameName = value
        End Set
    End Property

    Public Property LaunchPath As String
        Get
            Return GameName
        End Get
        Set(ByVal value As String)
            GameName = value
        End Set
    End Property

    ' The launch reads the launch audio (az) and the hide flags under these names.
    Public ReadOnly Property LaunchAudio As String
        Get
            Return az
        End Get
    End Property

    Public ReadOnly Property StopBackglass As Boolean
        Get
            Return HideBackglass
        End Get
    End Property

    Public ReadOnly Property StopTopper As Boolean
        Get
            Return HideTopper
        End Get
    End Property

    Public ReadOnly Property StopDmd As Boolean
        Get
            Return HideDmd
        End Get
    End Property

End Structure
