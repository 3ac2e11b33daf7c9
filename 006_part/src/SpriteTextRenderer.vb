' Draws text on a Direct3D 9 device through SharpDX, by one of two routes: a FontAtlas built per
' height for small unsmoothed text, or a hardware Font drawn through a Sprite for everything else.
' The constructors record the font settings and, when the context's avb flag is False, create the
' System.Drawing.Font in c, the Direct3D font, the sprite and a screen size read from display mode
' 0. All DrawText overloads go through DrawTextCore, which either hands off to an atlas or
' measures the string with MeasureText (backed by a bounded cache), then sizes and places the
' sprite for the context's rotation before drawing. ReleaseResources disposes what the
' constructors and DrawTextCore created.
Imports System.Drawing.Text
Imports SharpDX.Direct3D9

Partial Friend NotInheritable Class SpriteTextRenderer
    ''' <summary>
    ''' Pairs an atlas with the integer height it was built for; the per-height lookup in
    ''' DrawTextCore matches on Size.
    ''' </summary>
    Private Structure GlyphEntry
        Public Bitmap As FontAtlas
        Public Size As Integer
    End Structure

#Region "var"
    Private _smoothFont As Boolean = False 'false- disable smoothing font, true- enable smoothing font.Less performance but better quality.
    ''' <summary>
    ''' When True, DrawTextCore reuses the first atlas in _atlases for every height below the
    ''' cutoff, whatever height that atlas was built for.
    ''' </summary>
    Private _singleAtlas As Boolean = False
    Private _faceName As String
    Private _fontSize As Single
    Private _fontStyle As System.Drawing.FontStyle
    ''' <summary>
    ''' Holds GlyphEntry structures, so each item read from the list is a copy of the stored value.
    ''' </summary>
    Private _atlases As New ArrayList
    ''' <summary>
    ''' Constructors set both offsets to 16; each new measurement in DrawTextCore overwrites them
    ''' with the measured width and height.
    ''' </summary>
    Public Layout As New RenderOptions
    Private _dxFont As SharpDX.Direct3D9.Font
    Private _context As RenderContext

    Private _spriteFlags As SharpDX.Direct3D9.SpriteFlags
    Private _fontName As String
    Private _sprite As Sprite
    Private _counter As Integer
    ''' <summary>
    ''' Comes from display mode 0 of the device when avb is False, otherwise from the form's client
    ''' area.
    ''' </summary>
    Private _screenWidth As Integer
    Private _screenHeight As Integer
    Private _pending As Boolean
    ''' <summary>
    ''' MeasureEntry values with the text in b and its rectangle in a, oldest first.
    ''' </summary>
    Private _measureCache As ArrayList
    ''' <summary>
    ''' The text whose rectangle is currently in awm, so an immediate repeat skips the cache scan.
    ''' </summary>
    Private _lastMeasuredText As String
    ''' <summary>
    ''' While this matches and freeScale is False, DrawTextCore reuses awo and the Layout offsets
    ''' without measuring again.
    ''' </summary>
    Private _lastDrawnText As String
#End Region

#Region "GDI Metric tTextWidth"
    ''' <summary>
    ''' Returns a 1x1 rectangle when avb is True or the text is empty. Otherwise it tries three
    ''' levels in turn: the previous result in awm, a linear scan of the cache, and finally a
    ''' measurement by the Direct3D font passed through context.ak, which is then cached.
    ''' </summary>
    Public Function MeasureText(ByVal text As String) As System.Drawing.Rectangle
        If Me._context.avb = True Then Return New System.Drawing.Rectangle(0, 0, 1, 1)
        If text = "" Then Return New System.Drawing.Rectangle(0, 0, 1, 1)

        ' awm and _lastMeasuredText are always assigned together, so awm is the rectangle for this
        ' text.
        If Me._lastMeasuredText = text Then Return awm


        ' A cache hit also refreshes awm and _lastMeasuredText, so the next identical call returns
        ' at the check above.
        For Each entry As MeasureEntry In Me._measureCache
            If text = entry.b Then
                awm = entry.a
                Me._lastMeasuredText = text
                Return entry.a
            End If
        Next

        ' The oldest entry is evicted before the add. At 201 entries the count drops to 200 and
        ' rises back to 201, so the cache never holds more than 201.
        If Me._measureCache.Count > 200 Then Me._measureCache.RemoveAt(0)
        ' Measured with no sprite and left alignment, which needs _dxFont, so it is only reached
        ' when avb is False.
        Dim bounds As System.Drawing.Rectangle = Me._context.ak(Me._dxFont.MeasureText(CType(Nothing, Sprite), text, FontDrawFlags.Left))
        Dim measured As MeasureEntry
        measured.a = bounds
        measured.b = text
        awm = measured.a
        Me._lastMeasuredText = text
        Me._measureCache.Add(measured)

        Return bounds
    End Function
#End Region

#Region "sub New"
    ''' <summary>
    ''' Same as the full constructor, with singleAtlas False.
    ''' </summary>
    Public Sub New(fontName As String, context As RenderContext, form As System.Windows.Forms.Form, faceName As String, size As Single, smoothFont As Boolean, style As System.Drawing.FontStyle)
        Me.New(fontName, context, form, faceName, size, smoothFont, style, False)


    End Sub

    ''' <summary>
    ''' Looks the font up by face name and lowercases fontName through TextUtility. With avb True,
    ''' no Direct3D objects are created, and MeasureText and DrawTextCore return before touching
    ''' them.
    ''' </summary>
    Public Sub New(fontName As String, context As RenderContext, form As System.Windows.Forms.Form, faceName As String, size As Single, smoothFont As Boolean, style As System.Drawing.FontStyle, singleAtlas As Boolean)
        Me._singleAtlas = singleAtlas
        Me._smoothFont = smoothFont

        Me._context = context
        Me._spriteFlags = SharpDX.Direct3D9.SpriteFlags.AlphaBlend
        Me._counter = 0
        Me._fontName = TextUtility.ToLowerSafe(fontName)
        Me.o = form


        Me._faceName = faceName
        Me._fontSize = size
        Me._fontStyle = style
        Me._measureCache = New ArrayList

        Me.Layout = New RenderOptions
        Me.Layout.SetOffsetY(16)
        Me.Layout.SetOffsetX(16)
        Me.Layout.Flagged = True

        If Me._context.avb = False Then
            ' Built 1.25 pixels smaller than requested; for example, size 14 gives a 12.75-pixel
            ' font.
            Me.c = New System.Drawing.Font(faceName, Convert.ToSingle(size - 1.25), style, System.Drawing.GraphicsUnit.Pixel)

            Dim fontDescription As New SharpDX.Direct3D9.FontDescription()
            ' Convert.ToInt32 rounds half to even, so size 14 gives height 15, while size 13.5
            ' gives 14.5, which rounds to 14.
            fontDescription.Height = System.Convert.ToInt32(size + 1.0F)
            fontDescription.Italic = False
            fontDescription.CharacterSet = SharpDX.Direct3D9.FontCharacterSet.Ansi
            fontDescription.FaceName = faceName
            fontDescription.MipLevels = 0
            fontDescription.OutputPrecision = SharpDX.Direct3D9.FontPrecision.TrueType
            fontDescription.PitchAndFamily = SharpDX.Direct3D9.FontPitchAndFamily.Default
            fontDescription.Quality = SharpDX.Direct3D9.FontQuality.Antialiased
            ' Only a style of exactly Bold gets bold weight. Combinations such as Bold Or Italic
            ' fall to Case Else, and Italic is set False in every case.
            Select Case style
                Case System.Drawing.FontStyle.Regular
                    fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
                Case System.Drawing.FontStyle.Bold
                    fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Bold
                Case Else
                    fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
            End Select

            Me._dxFont = New SharpDX.Direct3D9.Font(context.x, fontDescription)
            Me._sprite = New SharpDX.Direct3D9.Sprite(context.x)
            ' Screen size comes from the display mode of swap chain 0, not from the form.
            Me._screenWidth = Me._context.x.GetDisplayMode(0).Width
            Me._screenHeight = Me._context.x.GetDisplayMode(0).Height
        Else
            ' _dxFont and _sprite stay Nothing on this branch.
            Me._screenWidth = Me.o.ClientSize.Width
            Me._screenHeight = Me.o.ClientSize.Height

        End If


        Me._pending = False
    End Sub

    ''' <summary>
    ''' Same as the full collection constructor, with singleAtlas False.
    ''' </summary>
    Public Sub New(ByRef fonts As PrivateFontCollection, ByVal fontName As String, context As RenderContext, form As System.Windows.Forms.Form, faceName As String, size As Single, smoothFont As Boolean, style As System.Drawing.FontStyle)
        Me.New(fonts, fontName, context, form, faceName, size, smoothFont, style, False)
    End Sub
    ''' <summary>
    ''' Prefers a family from the private collection whose trimmed, lowercased name equals faceName,
    ''' and otherwise falls back to the face name. The two routes give different sizes: size 14
    ''' becomes 12.75 pixels from the collection but 15 pixels by name.
    ''' </summary>
    Public Sub New(ByRef fonts As PrivateFontCollection, ByVal fontName As String, context As RenderContext, form As System.Windows.Forms.Form, faceName As String, size As Single, smoothFont As Boolean, style As System.Drawing.FontStyle, singleAtlas As Boolean)
        Me._smoothFont = smoothFont
        Me._singleAtlas = singleAtlas
        Me._faceName = faceName
        Me._fontSize = size
        Me._fontStyle = style
        Me._spriteFlags = SharpDX.Direct3D9.SpriteFlags.AlphaBlend
        Me.Layout = New RenderOptions
        Me.Layout.SetOffsetY(16)
        Me.Layout.SetOffsetX(16)
        Me.Layout.Flagged = True
        Me._counter = 0
        If fonts Is Nothing = False Then
            For Each family As System.Drawing.FontFamily In fonts.Families
                ' The loop does not exit on a match, so the last matching family wins.
                If TextUtility.ToLowerSafe(TextUtility.TrimSafe(family.Name)) = TextUtility.ToLowerSafe(TextUtility.TrimSafe(faceName)) Then
                    Me.c = New System.Drawing.Font(family, Convert.ToSingle(size - 1.25), style, System.Drawing.GraphicsUnit.Pixel)
                End If

            Next

        End If
        ' Runs when the collection is Nothing or has no matching family.
        If Me.c Is Nothing Then
            Me.c = New System.Drawing.Font(faceName, size + 1.0F, style, System.Drawing.GraphicsUnit.Pixel)

        End If

        Me._context = context
        Me._fontName = TextUtility.ToLowerSafe(fontName)
        Me.o = form


        Me._measureCache = New ArrayList

        If Me._context.avb = False Then

            ' The hardware font is always created, since heights at or above the atlas cutoff
            ' draw through it even when a single atlas is requested.
            If Me._dxFont Is Nothing Then
                ' Height and face come from c rather than the arguments, so they follow whichever
                ' font was chosen above. With the Pixel unit, a 12.75-pixel c gives 13.75, which
                ' rounds to height 14.
                Try
                    Dim fontDescription As New SharpDX.Direct3D9.FontDescription()
                    fontDescription.Height = System.Convert.ToInt32(Me.c.Size + 1.0F)
                    fontDescription.Italic = False
                    fontDescription.CharacterSet = SharpDX.Direct3D9.FontCharacterSet.Ansi
                    fontDescription.FaceName = Me.c.Name
                    fontDescription.MipLevels = 0
                    fontDescription.OutputPrecision = SharpDX.Direct3D9.FontPrecision.TrueType
                    fontDescription.PitchAndFamily = SharpDX.Direct3D9.FontPitchAndFamily.Default
                    fontDescription.Quality = SharpDX.Direct3D9.FontQuality.Antialiased
                    Select Case style
                        Case System.Drawing.FontStyle.Regular
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
                        Case System.Drawing.FontStyle.Bold
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Bold
                        Case Else
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
                    End Select

                    Me._dxFont = New SharpDX.Direct3D9.Font(context.x, fontDescription)
                Catch
                    ' If the Direct3D font cannot be built, c is replaced by a font looked up by
                    ' name at size + 1 and creation is retried. For size 14, c is 15 pixels and
                    ' the height becomes 16. A second failure propagates out of the constructor.
                    Me.c.Dispose()
                    Me.c = Nothing
                    Me.c = New System.Drawing.Font(faceName, size + 1.0F, style, System.Drawing.GraphicsUnit.Pixel)

                    Dim fontDescription As New SharpDX.Direct3D9.FontDescription()
                    fontDescription.Height = System.Convert.ToInt32(Me.c.Size + 1.0F)
                    fontDescription.Italic = False
                    fontDescription.CharacterSet = SharpDX.Direct3D9.FontCharacterSet.Ansi
                    fontDescription.FaceName = Me.c.Name
                    fontDescription.MipLevels = 0
                    fontDescription.OutputPrecision = SharpDX.Direct3D9.FontPrecision.TrueType
                    fontDescription.PitchAndFamily = SharpDX.Direct3D9.FontPitchAndFamily.Default
                    fontDescription.Quality = SharpDX.Direct3D9.FontQuality.Antialiased

                    Select Case style
                        Case System.Drawing.FontStyle.Regular
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
                        Case System.Drawing.FontStyle.Bold
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Bold
                        Case Else
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
                    End Select

                    Me._dxFont = New SharpDX.Direct3D9.Font(context.x, fontDescription)
                End Try
            End If

            ' Created after the font, on the same device.
            Me._sprite = New SharpDX.Direct3D9.Sprite(context.x)
            Me._screenWidth = Me._context.x.GetDisplayMode(0).Width
            Me._screenHeight = Me._context.x.GetDisplayMode(0).Height
        Else
            Me._screenWidth = Me.o.ClientSize.Width
            Me._screenHeight = Me.o.ClientSize.Height


        End If



        Me._pending = False

    End Sub
#End Region

#Region "Sub WriteText_2"
    '***********************************************************************************************************

#Region "Sub WriteText for VRAM and Mip for sharper and better drawing"
    ''' <summary>
    ''' Integer-height overload with freeScale False, so it measures and draws.
    ''' </summary>
    Public Function DrawText(ByVal text As String, x As Single, y As Single, height As Integer, center As Boolean, color As System.Drawing.Color) As Integer
        Return Me.DrawTextCore(text, x, y, height, center, color, 1.0F, False, False, 0.0F, False)
    End Function

    ''' <summary>
    ''' Same as the integer DrawText, but passes aligned as True.
    ''' </summary>
    Public Function DrawTextAligned(ByVal text As String, x As Single, y As Single, height As Integer, center As Boolean, color As System.Drawing.Color) As Integer
        Return Me.DrawTextCore(text, x, y, height, center, color, 1.0F, False, True, 0.0F, False)
    End Function

    ''' <summary>
    ''' Sets freeScale True, so on the Direct3D route the call only measures and returns the scaled
    ''' width without drawing. The atlas route still draws.
    ''' </summary>
    Public Function DrawText(ByVal text As String, x As Single, y As Single, height As Single, center As Boolean, color As System.Drawing.Color) As Integer
        Return Me.DrawTextCore(text, x, y, height, center, color, 1.0F, True, True, 0.0F, False)
    End Function

    ''' <summary>
    ''' Lets the caller pass scale and freeScale directly.
    ''' </summary>
    Public Function DrawText(ByVal text As String, x As Single, y As Single, height As Single, center As Boolean, color As System.Drawing.Color, scale As Single, freeScale As Boolean) As Integer
        Return Me.DrawTextCore(text, x, y, height, center, color, scale, freeScale, True, 0.0F, False)
    End Function

    ''' <summary>
    ''' Returns the drawn width scaled to the requested height, or 0 without drawing when height is
    ''' below 2, the text is empty, context.z is False or avb is True.
    ''' </summary>
    Public Function DrawTextCore(ByVal text As String, x As Single, y As Single, height As Single, center As Boolean, color As System.Drawing.Color, scale As Single, freeScale As Boolean, aligned As Boolean, angle As Single, freeRotation As Boolean) As Integer
        ' With smoothing off, the height is rounded so atlas sizes match exactly; CInt rounds half
        ' to even, so 12.5 gives 12 and 11.6 gives 12.
        If Me._smoothFont = False Then height = CInt(height)
        If height < 2 Then Return 0
        If text = "" Then Return 0
        If Me._context.z = False Then Return 0
        If Me._context.avb = True Then Return 0

        ' The atlas cutoff starts at 24 and doubles at each area threshold reached by e*f. For
        ' example, 1920*1080 = 2,073,600 passes only the first threshold and gives 48, while
        ' 3840*2160 = 8,294,400 passes two and gives 96.
        Dim mheightCheckMin As Integer = 24
        If Me._context.e * Me._context.f >= 1020 * 1020 Then mheightCheckMin = mheightCheckMin * 2
        If Me._context.e * Me._context.f >= 2040 * 2040 Then mheightCheckMin = mheightCheckMin * 2
        If Me._context.e * Me._context.f >= 4080 * 4080 Then mheightCheckMin = mheightCheckMin * 2
        ' Atlases are used only below the cutoff with smoothing off. Once _smoothFont turns True,
        ' every later call takes the Direct3D route.
        If height < mheightCheckMin And _smoothFont = False Then
            'check if existing sprite created
            Dim mfx As FontAtlas = Nothing
            ' In single-atlas mode the first entry is taken whatever its Size; an empty list
            ' leaves mfx Nothing.
            If _singleAtlas = True Then
                For Each mList As GlyphEntry In Me._atlases
                    mfx = mList.Bitmap
                    Exit For
                Next
            Else
                For Each mList As GlyphEntry In Me._atlases
                    If mList.Size = height Then
                        mfx = mList.Bitmap
                        Exit For
                    End If
                Next
            End If
            'if not exist
            If mfx Is Nothing Then

                ' Past 75 atlases, smoothing turns on for good, every atlas is released and
                ' removed, and this call jumps ahead to be drawn with the Direct3D font.
                If Me._atlases.Count > 75 Then
                    Me._smoothFont = True
                    ' Removing index 0 once per original entry empties the list front to back.
                    For a1 = 0 To Me._atlases.Count - 1
                        mfx = CType(Me._atlases.Item(0), GlyphEntry).Bitmap
                        mfx.ReleaseRenderer()
                        mfx = Nothing
                        Me._atlases.RemoveAt(0)

                    Next
                    Me._atlases.Clear()
                    GoTo nextstep
                Else

                    Dim mHold3 As Boolean = True
                    'if not create
                    mfx = New FontAtlas(Me.c, _faceName, height, Me.c.Bold, 255, 255, 255, 255, False, False, mHold3, Me._context)
                    Dim tt As New GlyphEntry
                    ' Stored as the rounded height, which matches the lookup because height was
                    ' already rounded on entry.
                    tt.Size = Convert.ToInt32(height)
                    tt.Bitmap = mfx
                    Me._atlases.Add(tt)
                End If
            End If
            'draw sprite
            Return Convert.ToInt32(mfx.DrawText(text, x, y, height, center, color, freeScale, angle, freeRotation))
        End If


        ' Reached at or above the cutoff, or with smoothing on. Smoothing is then forced on and
        ' all atlases are released, so later small heights also use the Direct3D font.
        Me._smoothFont = True

        For a1 = 0 To Me._atlases.Count - 1
            CType(Me._atlases.Item(0), GlyphEntry).Bitmap.ReleaseRenderer()
            Me._atlases.RemoveAt(0)
        Next
        Me._atlases.Clear()

nextstep:

        Me._context.auv = True
        ' Any nonzero angle forces the free-rotation branch below.
        If angle <> 0.0F Then freeRotation = True
        ' Only the alpha goes through context.i; red, green and blue pass unchanged.
        color = System.Drawing.Color.FromArgb(Me._context.i(color.A), color.R, color.G, color.B)

        'Measure Text
        'if text not changed then don't remetric.
        'if text was measured before then use that metric.
        If Me._lastDrawnText <> text OrElse freeScale = True Then
            ' awo keeps this rectangle for later calls with the same text.
            Me.awo = Me.MeasureText(text) ' Return W and H of Text
            Me.Layout.SetOffsetX(Me.awo.Width)
            Me.Layout.SetOffsetY(Me.awo.Height)


            If freeScale = True Then
                Me._lastDrawnText = text
                ' Returns before Sprite.Begin, so nothing is drawn. For example, a measured 80x16
                ' at height 24 returns 80*1.5 = 120.
                Return Convert.ToInt32(((Me.awo.Width * (height / Me.awo.Height)) / 1.0F))
            Else
                Me._lastDrawnText = text ' final string that was measured. to reduce multiple measures calls.
            End If

        End If


        ' Begin and End bracket the context call and the font draw, so both use the same sprite
        ' batch.
        Me._sprite.Begin(SharpDX.Direct3D9.SpriteFlags.AlphaBlend)
        If center = True Then
            ' Centering moves left by half the scaled width and up by height/1.5; with width 120
            ' and height 24, x drops by 60 and y by 16.
            x = x - (Convert.ToInt32(((Me.awo.Width * (height / Me.awo.Height)) / 2)))
            y = y - (Convert.ToInt32((height / 1.5)))
        End If
        'Scale and x,y for rendertarget
        Dim texturescale As System.Drawing.SizeF = Me._context.ax(New System.Drawing.SizeF(Convert.ToSingle(Convert.ToInt32(Me.awo.Width * (height / Me.awo.Height))), height))
        Dim texturexy As System.Drawing.PointF = Me._context.az(New System.Drawing.PointF(x, y), New System.Drawing.SizeF(Convert.ToSingle(Convert.ToInt32(Me.awo.Width * (height / Me.awo.Height))), height))

        ' Grows the size by scale and shifts the position back by half the growth, so the text
        ' scales about its centre. For example, 120x24 at scale 2 becomes 240x48, shifted left 60
        ' and up 12.
        If scale <> 1.0F Then
            'Arrange Free Scale for rendertarget
            Dim freescale2 As System.Drawing.SizeF = texturescale
            freescale2.Width = (freescale2.Width * scale)
            freescale2.Height = (freescale2.Height * scale)
            Dim XXtemp3 As Single = ((freescale2.Width - texturescale.Width) / 2.0F)
            Dim XXtemp4 As Single = ((freescale2.Height - texturescale.Height) / 2.0F)
            texturexy.X = (texturexy.X - XXtemp3)
            texturexy.Y = (texturexy.Y - XXtemp4)
            texturescale.Width = freescale2.Width
            texturescale.Height = freescale2.Height
        End If

        ' A context aa of 90 without free rotation passes a fixed π/2 with origin 0,0; an aa of
        ' 270 passes 3π/2.
        If Me._context.aa = 90 And freeRotation = False Then
            Dim temp1 As Single = x
            x = Me._context.af - y
            y = temp1

            Me._context.at(Me._sprite, Me._context.awc, New System.Drawing.Rectangle(0, 0, Me.awo.Width, Me.awo.Height), New System.Drawing.Rectangle(Convert.ToInt32(texturexy.X), Convert.ToInt32(texturexy.Y), Me.awo.Width, Me.awo.Height), texturescale, New System.Drawing.PointF(0, 0), Convert.ToSingle(Math.PI / 2.0F), texturexy, System.Drawing.Color.White, Me.Layout)
        ElseIf Me._context.aa = 270 And freeRotation = False Then
            Dim temp1 As Single = x
            x = y
            y = (Me._context.ag - temp1)

            Me._context.at(Me._sprite, Me._context.awc, New System.Drawing.Rectangle(0, 0, Me.awo.Width, Me.awo.Height), New System.Drawing.Rectangle(Convert.ToInt32(texturexy.X), Convert.ToInt32(texturexy.Y), Me.awo.Width, Me.awo.Height), texturescale, New System.Drawing.PointF(0, 0), Convert.ToSingle((Math.PI / 2.0F) * 3.0F), texturexy, System.Drawing.Color.White, Me.Layout)
        ElseIf freeRotation = True Then 'Free rotation.
            ' The context rotation is added to the caller's angle, then degrees are converted by
            ' (π/2)/90, so 45 becomes π/4. The rotation is about the centre of the measured
            ' rectangle.
            If Me._context.aa = 90 Then angle = angle + 90.0F
            If Me._context.aa = 270 Then angle = angle + 270.0F
            Me._context.at(Me._sprite, Me._context.awc, New System.Drawing.Rectangle(0, 0, Me.awo.Width, Me.awo.Height), New System.Drawing.Rectangle(Convert.ToInt32(texturexy.X), Convert.ToInt32(texturexy.Y), Me.awo.Width, Me.awo.Height), texturescale, New System.Drawing.PointF(Convert.ToSingle((Me.awo.Width / 2.0F)), Convert.ToSingle((Me.awo.Height / 2.0F))), Convert.ToSingle(angle * ((Math.PI / 2.0F) / 90.0F)), texturexy, System.Drawing.Color.White, Me.Layout)
        Else
            ' The unrotated case uses context.ar with the same source rectangle, destination,
            ' scale and position.
            Me._context.ar(Me._sprite, Me._context.awc, New System.Drawing.Rectangle(0, 0, Me.awo.Width, Me.awo.Height), New System.Drawing.Rectangle(Convert.ToInt32(texturexy.X), Convert.ToInt32(texturexy.Y), Me.awo.Width, Me.awo.Height), texturescale, texturexy, System.Drawing.Color.White, Me.Layout)
        End If


        ' The font draws at 0,0 into the sprite. Position, scale and rotation were already given
        ' to the context call with the same sprite, and the colour passes through context.ai.
        Me._dxFont.DrawText(Me._sprite, text, 0, 0, Me._context.ai(color))
        Me._sprite.End()


        ' Same width formula as the early freeScale return, so both routes report width on the
        ' same scale.
        Return Convert.ToInt32((Me.awo.Width * (height / Me.awo.Height)) / 1.0F)
    End Function


#End Region

    '***********************************************************************************************************
#End Region

#Region "Disposing"

    ''' <summary>
    ''' Each object is checked for Nothing and cleared after disposal, so a repeated call skips what
    ''' is already released.
    ''' </summary>
    Public Sub ReleaseResources()
        '******************************************************************************************************
        If Me._sprite Is Nothing = False Then
            Me._sprite.Dispose()
            Me._sprite = Nothing
        End If

        If Me._dxFont Is Nothing = False Then
            Me._dxFont.Dispose()
            Me._dxFont = Nothing
        End If

        If Me.Layout Is Nothing = False Then
            Me.Layout.ResetFlags()
            Me.Layout = Nothing
        End If

        Try
            ' Every atlas is released inside its own Try, so one failure does not stop the rest
            ' from being released.
            For Each c2 As GlyphEntry In Me._atlases
                Try
                    c2.Bitmap.ReleaseRenderer()
                Catch
                End Try

                Try

                    c2.Bitmap = Nothing
                Catch
                End Try
            Next
        Catch
        End Try
        Try

            ' Empties the list even if releasing an atlas threw.
            Me._atlases.Clear()
        Catch ex As Exception


        End Try


        ' The font in c is disposed last, after the atlases that were built from it.
        If Me.c Is Nothing = False Then
            Me.c.Dispose()
            Me.c = Nothing
        End If
        '******************************************************************************************************
    End Sub

#End Region

End Class
