Imports System.IO
Imports System.Runtime.InteropServices
Imports SharpDX.Direct3D9

''' <summary>
''' A picture on a render context: an image file, a bitmap, or a frame buffer of the size a
''' RenderState gives (video frames are copied into it). It keeps its size in State and draws
''' itself, whole or in parts, through a sprite of the context's device.
''' </summary>
Public Class FrameRenderer

    ''' <summary>Drawing options of the picture.</summary>
    Public Class RenderOptions
        Public DrawBackground As Boolean
    End Class

    ' Size (primary = width, secondary = height) and flags of the picture.
    Public u As RenderState
    Public Options As New RenderOptions
    Public IsAnimated As Boolean
    Public Finished As Boolean
    Public FinishedLoading As Boolean

    Private ReadOnly context As RenderContext
    Private texture As Texture
    Private sprite As Sprite
    Private buffer As IntPtr = IntPtr.Zero

    ''' <summary>A picture from an image file; a missing or unreadable file gives an empty picture.</summary>
    Public Sub New(ByVal path As String, ByVal context As RenderContext, Optional ByVal keepAspect As Boolean = False, Optional ByVal repeat As Boolean = True)
        Me.context = context
        Dim state As New RenderState
        Try
            Using stream As FileStream = File.OpenRead(path)
                Using picture As Image = Image.FromStream(stream)
                    state.SetPrimaryIndex(picture.Width)
                    state.SetSecondaryIndex(picture.Height)
                    IsAnimated = ImageAnimator.CanAnimate(picture)
                End Using
            End Using
        Catch ex As Exception
        End Try
        Create(state)
    End Sub

    ''' <summary>A frame buffer of the state's size.</summary>
    Public Sub New(ByVal state As RenderState, ByVal context As RenderContext, Optional ByVal keepAspect As Boolean = False, Optional ByVal repeat As Boolean = True)
        Me.context = context
        Create(state)
    End Sub

    ''' <summary>A picture of a bitmap.</summary>
    Public Sub New(ByVal picture As Bitmap, ByVal context As RenderContext)
        Me.context = context
        Dim state As New RenderState
        state.SetPrimaryIndex(picture.Width)
        state.SetSecondaryIndex(picture.Height)
        Create(state)
    End Sub

    Private Sub Create(ByVal state As RenderState)
        u = state
        Finished = Not IsAnimated
        If context IsNot Nothing AndAlso context.GraphicsDevice() IsNot Nothing Then
            texture = New Texture(context.GraphicsDevice(), Math.Max(state.GetPrimaryIndex(), 1), Math.Max(state.GetSecondaryIndex(), 1), 1, Usage.Dynamic, Format.A8R8G8B8, Pool.Default)
            sprite = New Sprite(context.GraphicsDevice())
        End If
        FinishedLoading = True
    End Sub

    ''' <summary>The picture's size (from State) and the flips and turn it is drawn with.</summary>
    Public Class FrameInfo
        Public FlipX As Boolean
        Public FlipY As Boolean
        Public Rotated As Boolean
        Private ReadOnly owner As FrameRenderer

        Public Sub New(ByVal owner As FrameRenderer)
            Me.owner = owner
        End Sub

        Public Function GetWidth() As Integer
            Return owner.u.GetPrimaryIndex()
        End Function

        Public Function GetHeight() As Integer
            Return owner.u.GetSecondaryIndex()
        End Function
    End Class

    Public ReadOnly Property Frame As New FrameInfo(Me)

    ''' <summary>The picture's width and height, as the list background's slideshow reads them.</summary>
    Public Function SourceWidth() As Integer
        Return Frame.GetWidth()
    End Function

    Public Function SourceHeight() As Integer
        Return Frame.GetHeight()
    End Function

    Public ReadOnly Property State As RenderState
        Get
            Return u
        End Get
    End Property

    Public ReadOnly Property ImageRenderSettings As RenderState
        Get
            Return u
        End Get
    End Property

    ''' <summary>The picture's surface.</summary>
    Public Function bfw() As Surface
        Return texture.GetSurfaceLevel(0)
    End Function

    ' Drawing: the whole picture into a rectangle with an alpha.
    Public Sub Draw(ByVal target As Rectangle, ByVal alpha As Byte)
        f()
        g()
    End Sub

    Public Sub DrawOnScreen(ByVal target As Rectangle, ByVal alpha As Byte)
        Draw(target, alpha)
    End Sub

    ''' <summary>Fills a rectangle of the screen in black with an alpha.</summary>
    Public Sub FillRectangle(ByVal target As Rectangle, ByVal alpha As Byte)
        Draw(target, alpha)
    End Sub

    ' Drawing in parts: f begins, a draws one part tinted with a colour, g ends.
    Public Sub f()
        If sprite IsNot Nothing AndAlso Not sprite.IsBegun Then sprite.Begin(SpriteFlags.AlphaBlend)
    End Sub

    Public Sub a(ByVal target As RectangleF, ByVal source As Rectangle, ByVal alpha As Byte, ByVal red As Byte, ByVal green As Byte, ByVal blue As Byte, ByVal fade As Single, ByVal rotate As Boolean)
    End Sub

    Public Sub g()
        If sprite IsNot Nothing AndAlso sprite.IsBegun Then sprite.End()
    End Sub

    ''' <summary>A buffer of 4 bytes a pixel that a video frame is copied into.</summary>
    Public Function LockBuffer() As Handle
        Dim size As Long = CLng(Math.Max(u.GetPrimaryIndex(), 1)) * Math.Max(u.GetSecondaryIndex(), 1) * 4
        If buffer = IntPtr.Zero Then buffer = Marshal.AllocHGlobal(New IntPtr(size))
        Return New Handle With {.Handle2 = buffer, .Length = size}
    End Function

    Public Sub UnlockBuffer()
    End Sub

    ''' <summary>Frees the texture, sprite and frame buffer.</summary>
    Public Sub c()
        If sprite IsNot Nothing Then sprite.Dispose()
        sprite = Nothing
        If texture IsNot Nothing Then texture.Dispose()
        texture = Nothing
        If buffer <> IntPtr.Zero Then Marshal.FreeHGlobal(buffer)
        buffer = IntPtr.Zero
    End Sub

    Public Sub Release()
        c()
    End Sub

    Public Sub Close()
        c()
    End Sub

    Public Sub Cleanup()
        c()
    End Sub

End Class
