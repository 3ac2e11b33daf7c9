''' <summary>
''' Holds rendering switches, a Level and a private x/y offset for one item, plus a RenderFlags
''' value with four more switches; the constructor calls ResetFlags so each instance starts cleared.
''' </summary>
Public NotInheritable Class RenderOptions

    Public Flagged As Boolean
    Public Flags As RenderFlags = New RenderFlags
    Public IsReady As Boolean
    Public IsDirty As Boolean
    Public IsSmoothed As Boolean
    Public IsCached As Boolean
    Public IsVisible As Boolean
    Private _offsetX As Integer
    Private _offsetY As Integer
    Public IsLocked As Boolean
    Public IsClipped As Boolean
    Public IsHidden As Boolean
    Public IsSelected As Boolean
    Public Level As Integer
    Public IsAnimated As Boolean

    Public Sub New()
        ResetFlags()
    End Sub

    Public Function GetOffsetX() As Integer
        Return Me._offsetX
    End Function

    Public Sub SetOffsetX(ByVal value As Integer)
        Me._offsetX = value
    End Sub

    Public Function GetOffsetY() As Integer
        Return Me._offsetY
    End Function

    Public Sub SetOffsetY(ByVal value As Integer)
        Me._offsetY = value
    End Sub

    ''' <summary>
    ''' Zeroes the offsets and Level and sets the listed switches, including the four in Flags, to
    ''' False; Flagged and IsSelected keep their values.
    ''' </summary>
    Public Sub ResetFlags()
        Me.IsReady = False
        Me.IsDirty = False
        Me.IsLocked = False
        Me._offsetX = 0
        Me._offsetY = 0
        Me.Level = 0
        Me.IsAnimated = False
        Me.IsVisible = False
        Me.IsSmoothed = False
        Me.IsCached = False
        Flags.Enabled = False
        Flags.Locked = False
        Flags.Dirty = False
        Flags.Visible = False
        Me.IsClipped = False
        Me.IsHidden = False
    End Sub

    ''' <summary>
    ''' This is a value type held in a field, so assigning Flags.Visible and the others changes the
    ''' stored value in place.
    ''' </summary>
    Public Structure RenderFlags
        Public Visible As Boolean
        Public Enabled As Boolean
        Public Locked As Boolean
        Public Dirty As Boolean
    End Structure

End Class
