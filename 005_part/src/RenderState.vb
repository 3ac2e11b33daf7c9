''' <summary>
''' Holds the flags, two indices and a counter for one item's display and playback state, all public
''' except the indices, which use get and set methods. The constructor runs ResetState, which clears
''' every field except IsActive and IsEnabled.
''' </summary>
Public NotInheritable Class RenderState

    Public IsActive As Boolean
    ''' <summary>
    ''' ExtraFlags is a structure held in a field, so ResetState can assign its options in place.
    ''' </summary>
    Public Extras As ExtraFlags = New ExtraFlags
    Public IsFlipped As Boolean
    Public IsLocked As Boolean
    Public IsHighlighted As Boolean
    Public IsSelected As Boolean
    Public IsHidden As Boolean
    Private primaryIndex As Integer
    Private secondaryIndex As Integer
    Public IsDirty As Boolean
    Public IsPlaying As Boolean
    Public IsPaused As Boolean
    Public IsEnabled As Boolean
    Public Counter As Integer
    Public IsReversed As Boolean

    Public Sub New()
        ResetState()
    End Sub

    Public Function GetPrimaryIndex() As Integer
        Return Me.primaryIndex
    End Function

    Public Sub SetPrimaryIndex(ByVal value As Integer)
        Me.primaryIndex = value
    End Sub

    Public Function GetSecondaryIndex() As Integer
        Return Me.secondaryIndex
    End Function

    Public Sub SetSecondaryIndex(ByVal value As Integer)
        Me.secondaryIndex = value
    End Sub

    ''' <summary>
    ''' Callers can run this at any time to return the item to the cleared state; IsActive and
    ''' IsEnabled keep their values.
    ''' </summary>
    Public Sub ResetState()
        Me.IsFlipped = False
        Me.IsLocked = False
        Me.IsDirty = False
        Me.primaryIndex = 0
        Me.secondaryIndex = 0
        Me.Counter = 0
        Me.IsReversed = False
        Me.IsHidden = False
        Me.IsHighlighted = False
        Me.IsSelected = False
        Extras.Option2 = False
        Extras.Option3 = False
        Extras.Option4 = False
        Extras.Option1 = False
        Me.IsPlaying = False
        Me.IsPaused = False
    End Sub

    Public Structure ExtraFlags
        Public Option1 As Boolean
        Public Option2 As Boolean
        Public Option3 As Boolean
        Public Option4 As Boolean
    End Structure

End Class
