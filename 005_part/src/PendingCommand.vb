''' <summary>
''' One queued command of the main loop: a game event (launch, exit, statistics for the upload),
''' a sound to play, or a clear. Command is also read as Action and Status; the event's time and
''' values are also read as LastPlayed, TimesPlayed and SecondsPlayed, and its index as GameId; the
''' flags are read as IsActiveGame (IsFinal), SkipGameInfo (IsSound, a status only) and ClearCommand
''' (IsClear).
''' </summary>
Public Structure PendingCommand

    Public Command As String
    Public GameIndex As Integer
    Public EventTime As DateTime
    Public FirstValue As Long
    Public SecondValue As Long
    Public IsFinal As Boolean
    Public IsSound As Boolean
    Public IsClear As Boolean
    Public Pending As Boolean
    Public MediaFolder As String

    Public Property Action As String
        Get
            Return Command
        End Get
        Set(ByVal value As String)
            Command = value
        End Set
    End Property

    Public Property Status As String
        Get
            Return Command
        End Get
        Set(ByVal value As String)
            Command = value
        End Set
    End Property

    Public Property GameId As Integer
        Get
            Return GameIndex
        End Get
        Set(ByVal value As Integer)
            GameIndex = value
        End Set
    End Property

    Public Property LastPlayed As DateTime
        Get
            Return EventTime
        End Get
        Set(ByVal value As DateTime)
            EventTime = value
        End Set
    End Property

    Public Property TimesPlayed As Long
        Get
            Return FirstValue
        End Get
        Set(ByVal value As Long)
            FirstValue = value
        End Set
    End Property

    Public Property SecondsPlayed As Long
        Get
            Return SecondValue
        End Get
        Set(ByVal value As Long)
            SecondValue = value
        End Set
    End Property

    Public Property IsActiveGame As Boolean
        Get
            Return IsFinal
        End Get
        Set(ByVal value As Boolean)
            IsFinal = value
        End Set
    End Property

    Public Property SkipGameInfo As Boolean
        Get
            Return IsSound
        End Get
        Set(ByVal value As Boolean)
            IsSound = value
        End Set
    End Property

    Public Property ClearCommand As Boolean
        Get
            Return IsClear
        End Get
        Set(ByVal value As Boolean)
            IsClear = value
        End Set
    End Property

End Structure
