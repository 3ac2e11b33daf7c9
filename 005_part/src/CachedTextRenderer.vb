''' <summary>
''' Draws text on a Direct3D9 device through one of two paths, and reports the drawn width in
''' pixels. The first path keeps one FontAtlas per integer size for small text. The other, called
''' the vector path here, measures the string with a SharpDX Direct3D9 Font and draws it through a
''' Sprite via the RenderContext. The constructors build a GDI+ font and, only when the context is
''' not 3D, the Direct3D font and sprite; in 3D mode the drawing and string-measuring methods return
''' before touching them. Once DrawText falls through to the vector path, _UseVector stays set and
''' every cached atlas is released. Measurements are memoized both in MeasureText and in DrawText's
''' own last-string cache, and Dispose3 releases the sprite, Direct3D font, atlases and GDI+ font.
''' </summary>
Friend NotInheritable Class CachedTextRenderer

    ''' <summary>
    ''' Starts from IsFullScreen. Once true, DrawText skips the atlas branch entirely; nothing in
    ''' this class sets it back to False.
    ''' </summary>
    Private _UseVector As Boolean = False
    ''' <summary>
    ''' Set from the UseSharpDX argument. When true, DrawText reuses the first atlas in _Fonts
    ''' whatever its size, so at most one atlas is ever built.
    ''' </summary>
    Private _UseOpenGL As Boolean = False
    ''' <summary>
    ''' GDI+ font handed to every new FontAtlas; its size differs from the requested size (see the
    ''' constructors), and Dispose3 frees it.
    ''' </summary>
    Private _Font As System.Drawing.Font = Nothing
    ''' <summary>
    ''' These three feed the size-based MeasureText overload, which builds a fresh pixel-unit font
    ''' on each call.
    ''' </summary>
    Private _FontName As String
    Private _FontSize As Single
    Private _FontStyle As System.Drawing.FontStyle

    'Font Texture Cache
    Private _Fonts As New System.Collections.ArrayList

    ''' <summary>
    ''' Recreated by each constructor with both indexes at 16; the vector path overwrites them with
    ''' the measured width and height before drawing.
    ''' </summary>
    Public _drawLayout As New RenderState

    ''' <summary>
    ''' Measures and draws text on the vector path; it is only created when the context is not 3D.
    ''' </summary>
    Private _D3DFont2 As SharpDX.Direct3D9.Font
    Private _DirectXObj As RenderContext
    Private _spriteFlags As SharpDX.Direct3D9.SpriteFlags
    Private _FragmentKey As String
    Private _SpriteSprite As SharpDX.Direct3D9.Sprite
    Private _Align As Integer
    Private _PositioningForm As Form
    Private _DirectXScreenWidth As Integer
    Private _DirectXScreenHeight As Integer
    Private _Disposed As Boolean
    ''' <summary>
    ''' FontChar entries in insertion order, used by MeasureText(String) as a cache with
    ''' oldest-first eviction.
    ''' </summary>
    Private _Chars As System.Collections.ArrayList

    ''' <summary>
    ''' One-entry memo in front of _Chars so repeated measurement of the same string skips the list
    ''' scan.
    ''' </summary>
    Private _CropLastInput As String
    Private _CropLastOutput As Rectangle
    ''' <summary>
    ''' DrawText's own memo: the last string it measured and the rectangle it got, reused while the
    ''' same text is drawn again.
    ''' </summary>
    Private _SuspendString As String
    Private _CropToRectCache As Rectangle

    ''' <summary>
    ''' Returns a 1x1 rectangle in 3D mode or for empty text, so callers never divide by a zero
    ''' height.
    ''' </summary>
    ''' <summary>
    ''' The width in pixels of the text at this size in the renderer's font, measured without
    ''' drawing; 0 where DrawText draws nothing (size below 2, empty text).
    ''' </summary>
    Public Function MeasureText(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal size As Single, ByVal centerText As Boolean, ByVal foreColor As System.Drawing.Color) As Integer
        ' The early exits match DrawText's, so callers get 0 for text that would not be drawn; x,
        ' y, centerText and foreColor do not affect the result. Convert.ToInt32 rounds halves to
        ' even, so a measured 10.5 becomes 10.
        If size < 2 OrElse text = "" Then Return 0
        ' Pixel units make size a pixel height, the same unit DrawText uses; a 1x1 bitmap only
        ' supplies a Graphics to measure with, and all three objects are disposed on exit.
        Using measureFont As New System.Drawing.Font(_FontName, size, _FontStyle, GraphicsUnit.Pixel), canvas As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(canvas)
            Return Convert.ToInt32(g.MeasureString(text, measureFont).Width)
        End Using
    End Function

    ''' <summary>
    ''' Looks up the last-string memo, then scans _Chars, and only on a miss asks the Direct3D font
    ''' and crops the result through GetCropRect.
    ''' </summary>
    Public Function MeasureText(text As String) As Rectangle
        If _DirectXObj.Is3D OrElse text = "" Then
            Return New Rectangle(0, 0, 1, 1)
        End If

        'Search Cache
        If _CropLastInput = text Then
            Return _CropLastOutput
        Else
            ' Linear scan; since a string is only added after a miss here, each text appears at
            ' most once in the list.
            For Each data As FontChar In _Chars
                If text = data.Text Then
                    _CropLastOutput = data.Bounds
                    _CropLastInput = text
                    Return data.Bounds
                End If
            Next
        End If

        'Trim
        If _Chars.Count > 200 Then
            ' Trimming before the add caps the list at 201: with 200 entries nothing is removed
            ' and the add makes 201, and each later miss removes the oldest and adds one. Hits do
            ' not move an entry, so eviction is by age, not use.
            _Chars.RemoveAt(0)
        End If

        ' Measured without a sprite, left-aligned; the rectangle DrawText later scales and draws
        ' is this cropped one.
        Dim result As Rectangle = _DirectXObj.GetCropRect(_D3DFont2.MeasureText(Nothing, text, SharpDX.Direct3D9.FontDrawFlags.Left))

        ' FontChar is a structure, so obj is a value that is copied into the list.
        Dim obj As FontChar
        obj.Bounds = result
        obj.Text = text

        'Update Last
        _CropLastOutput = obj.Bounds
        _CropLastInput = text

        'Add to Cache
        _Chars.Add(obj)
        Return result
    End Function

    ''' <summary>
    ''' Same as the full constructor with UseSharpDX False.
    ''' </summary>
    Public Sub New(fontDescValue As String, DirectxObj As RenderContext, PositioningForm As Form, fontName As String, fontSize As Single, IsFullScreen As Boolean, fontStyle As FontStyle)
        MyClass.New(fontDescValue, DirectxObj, PositioningForm, fontName, fontSize, IsFullScreen, fontStyle, False)
    End Sub

    ''' <summary>
    ''' _DirectXObj must be assigned before the Is3D test below, which decides whether any Direct3D
    ''' objects are created at all.
    ''' </summary>
    Public Sub New(fontDescValue As String, DirectxObj As RenderContext, PositioningForm As Form, fontName As String, fontSize As Single, IsFullScreen As Boolean, fontStyle As FontStyle, UseSharpDX As Boolean)
        _UseOpenGL = UseSharpDX
        _UseVector = IsFullScreen
        'Set Sprite Flags
        _spriteFlags = SharpDX.Direct3D9.SpriteFlags.AlphaBlend
        _Align = 0

        _DirectXObj = DirectxObj
        _FragmentKey = TextUtil.ToLowerOrEmpty(fontDescValue)
        _PositioningForm = PositioningForm
        _FontName = fontName
        _FontSize = fontSize
        _FontStyle = fontStyle

        'DX-TextCache Setup
        _Chars = New System.Collections.ArrayList
        _drawLayout = New RenderState
        _drawLayout.SetSecondaryIndex(16)
        _drawLayout.SetPrimaryIndex(16)
        _drawLayout.IsActive = True

        If _DirectXObj.Is3D = False Then
            ' The GDI+ font is 1.25 px smaller than fontSize while the Direct3D height is 1
            ' larger: for fontSize 12, the GDI+ font is 10.75 px and the Direct3D height is 13.
            _Font = New System.Drawing.Font(fontName, Convert.ToSingle(fontSize - 1.25), fontStyle, GraphicsUnit.Pixel)

            Dim fontDescription As SharpDX.Direct3D9.FontDescription = New SharpDX.Direct3D9.FontDescription()
            fontDescription.Height = System.Convert.ToInt32(fontSize + 1)

            fontDescription.Italic = False
            fontDescription.CharacterSet = SharpDX.Direct3D9.FontCharacterSet.Ansi
            fontDescription.FaceName = fontName
            fontDescription.MipLevels = 0
            fontDescription.OutputPrecision = SharpDX.Direct3D9.FontPrecision.TrueType
            fontDescription.PitchAndFamily = SharpDX.Direct3D9.FontPitchAndFamily.Default
            fontDescription.Quality = SharpDX.Direct3D9.FontQuality.Antialiased
            ' Only the exact Bold value maps to a bold weight; Bold combined with Italic or other
            ' flags falls to Else and is drawn normal, and Italic is always False.
            Select Case fontStyle
                Case System.Drawing.FontStyle.Regular
                    fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
                Case System.Drawing.FontStyle.Bold
                    fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Bold
                Case Else
                    fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
            End Select

            _D3DFont2 = New SharpDX.Direct3D9.Font(DirectxObj.GraphicsDevice(), fontDescription)

            _SpriteSprite = New SharpDX.Direct3D9.Sprite(DirectxObj.GraphicsDevice())

            ' The vector-path surface size is taken from display mode of swap chain 0.
            _DirectXScreenWidth = _DirectXObj.GraphicsDevice().GetDisplayMode(0).Width
            _DirectXScreenHeight = _DirectXObj.GraphicsDevice().GetDisplayMode(0).Height
        Else
            ' In 3D mode _D3DFont2 and _SpriteSprite stay Nothing; DrawText and
            ' MeasureText(String) return before using them.
            _DirectXScreenWidth = _PositioningForm.ClientSize.Width
            _DirectXScreenHeight = _PositioningForm.ClientSize.Height
        End If

        _Disposed = False
    End Sub

    ''' <summary>
    ''' Same as the full collection-based constructor with UseSharpDX False.
    ''' </summary>
    Public Sub New(ByRef fontColl As System.Drawing.Text.PrivateFontCollection, fontDescValue As String, DirectxObj As RenderContext, PositioningForm As Form, fontName As String, fontSize As Single, IsFullScreen As Boolean, fontStyle As FontStyle)
        MyClass.New(fontColl, fontDescValue, DirectxObj, PositioningForm, fontName, fontSize, IsFullScreen, fontStyle, False)
    End Sub

    ''' <summary>
    ''' Unlike the other constructor, this one sets up the GDI+ font before _DirectXObj and may
    ''' change it after a Direct3D failure.
    ''' </summary>
    Public Sub New(ByRef fontColl As System.Drawing.Text.PrivateFontCollection, fontDescValue As String, DirectxObj As RenderContext, PositioningForm As Form, fontName As String, fontSize As Single, IsFullScreen As Boolean, fontStyle As FontStyle, UseSharpDX As Boolean)
        _UseVector = IsFullScreen
        _UseOpenGL = UseSharpDX
        _FontName = fontName
        _FontSize = fontSize
        _FontStyle = fontStyle
        'Set Sprite Flags
        _spriteFlags = SharpDX.Direct3D9.SpriteFlags.AlphaBlend

        _drawLayout = New RenderState
        _drawLayout.SetSecondaryIndex(16)
        _drawLayout.SetPrimaryIndex(16)
        _drawLayout.IsActive = True
        _Align = 0

        If Not fontColl Is Nothing Then
            ' Family names are compared trimmed and case-insensitively; if several families match,
            ' the last one in the collection wins.
            For Each fontFamily As System.Drawing.FontFamily In fontColl.Families
                If TextUtil.ToLowerOrEmpty(TextUtil.Trim(fontFamily.Name)) = TextUtil.ToLowerOrEmpty(TextUtil.Trim(fontName)) Then
                    _Font = New System.Drawing.Font(fontFamily, Convert.ToSingle(fontSize - 1.25), fontStyle, GraphicsUnit.Pixel)
                End If
            Next
        End If

        If _Font Is Nothing Then
            ' The fallback uses fontSize + 1 rather than fontSize - 1.25: for 12, a matched family
            ' gives 10.75 px, the fallback gives 13 px.
            _Font = New System.Drawing.Font(fontName, fontSize + 1, fontStyle, GraphicsUnit.Pixel)
        End If

        _DirectXObj = DirectxObj
        _FragmentKey = TextUtil.ToLowerOrEmpty(fontDescValue)
        _PositioningForm = PositioningForm

        'DX-TextCache Setup
        _Chars = New System.Collections.ArrayList

        If _DirectXObj.Is3D = False Then
            ' The Direct3D font is needed whenever text falls through to the vector path
            If _D3DFont2 Is Nothing Then
                Try
                    Dim fontDescription As SharpDX.Direct3D9.FontDescription = New SharpDX.Direct3D9.FontDescription()
                    ' Height comes from _Font.Size here, not fontSize: a matched family at 12
                    ' gives 10.75 + 1, rounded to 12; the fallback gives 14.
                    fontDescription.Height = System.Convert.ToInt32(_Font.Size + 1)

                    fontDescription.Italic = False
                    fontDescription.CharacterSet = SharpDX.Direct3D9.FontCharacterSet.Ansi
                    fontDescription.FaceName = _Font.Name
                    fontDescription.MipLevels = 0
                    fontDescription.OutputPrecision = SharpDX.Direct3D9.FontPrecision.TrueType
                    fontDescription.PitchAndFamily = SharpDX.Direct3D9.FontPitchAndFamily.Default
                    fontDescription.Quality = SharpDX.Direct3D9.FontQuality.Antialiased
                    Select Case fontStyle
                        Case System.Drawing.FontStyle.Regular
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
                        Case System.Drawing.FontStyle.Bold
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Bold
                        Case Else
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
                    End Select

                    _D3DFont2 = New SharpDX.Direct3D9.Font(DirectxObj.GraphicsDevice(), fontDescription)
                Catch
                    ' If the Direct3D font cannot be made, the GDI+ font is rebuilt from the
                    ' installed name and the description is retried with that name and size; a
                    ' second failure propagates out of the constructor.
                    _Font.Dispose()
                    _Font = Nothing

                    _Font = New System.Drawing.Font(fontName, fontSize + 1, fontStyle, GraphicsUnit.Pixel)

                    Dim fontDescription As SharpDX.Direct3D9.FontDescription = New SharpDX.Direct3D9.FontDescription()
                    fontDescription.Height = System.Convert.ToInt32(_Font.Size + 1)

                    fontDescription.Italic = False
                    fontDescription.CharacterSet = SharpDX.Direct3D9.FontCharacterSet.Ansi
                    fontDescription.FaceName = _Font.Name
                    fontDescription.MipLevels = 0
                    fontDescription.OutputPrecision = SharpDX.Direct3D9.FontPrecision.TrueType
                    fontDescription.PitchAndFamily = SharpDX.Direct3D9.FontPitchAndFamily.Default
                    fontDescription.Quality = SharpDX.Direct3D9.FontQuality.Antialiased
                    Select Case fontStyle
                        Case System.Drawing.FontStyle.Regular
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
                        Case System.Drawing.FontStyle.Bold
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Bold
                        Case Else
                            fontDescription.Weight = SharpDX.Direct3D9.FontWeight.Normal
                    End Select

                    _D3DFont2 = New SharpDX.Direct3D9.Font(DirectxObj.GraphicsDevice(), fontDescription)
                End Try
            End If

            ' The sprite is created after the font so both exist for the vector path when the
            ' context is not 3D.
            _SpriteSprite = New SharpDX.Direct3D9.Sprite(DirectxObj.GraphicsDevice())

            _DirectXScreenWidth = _DirectXObj.GraphicsDevice().GetDisplayMode(0).Width
            _DirectXScreenHeight = _DirectXObj.GraphicsDevice().GetDisplayMode(0).Height
        Else
            _DirectXScreenWidth = _PositioningForm.ClientSize.Width
            _DirectXScreenHeight = _PositioningForm.ClientSize.Height
        End If

        _Disposed = False
    End Sub

    Public Function DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single, size As Integer, centerText As Boolean, ByVal foreColor As System.Drawing.Color) As Integer
        ' Integer size, unscaled, no fixed size, no rotation.
        Return DrawText(text, x, y, size, centerText, foreColor, 1, False, False, 0, False)
    End Function

    Public Function DrawText2(ByVal text As String, ByVal x As Single, ByVal y As Single, size As Integer, centerText As Boolean, ByVal foreColor As System.Drawing.Color) As Integer
        ' Differs from the overload above only in passing OutlineText as True.
        Return DrawText(text, x, y, size, centerText, foreColor, 1, False, True, 0, False)
    End Function

    Public Function DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single, size As Single, centerText As Boolean, ByVal foreColor As System.Drawing.Color) As Integer
        ' Passes useFixedSize True: on the vector path this re-measures and returns the scaled
        ' width without drawing, while on the atlas path the flag goes to FontAtlas.DrawText.
        Return DrawText(text, x, y, size, centerText, foreColor, 1, True, True, 0, False)
    End Function

    Public Function DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single, size As Single, centerText As Boolean, ByVal foreColor As System.Drawing.Color, SpriteScale As Single, useFixedSize As Boolean) As Integer
        Return DrawText(text, x, y, size, centerText, foreColor, SpriteScale, useFixedSize, True, 0, False)
    End Function

    ''' <summary>
    ''' Returns the drawn width in pixels at the requested size, or 0 when nothing is drawn.
    ''' </summary>
    Public Function DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single, size As Single, centerText As Boolean, ByVal foreColor As System.Drawing.Color, SpriteScale As Single, useFixedSize As Boolean, OutlineText As Boolean, Angle As Single, RotateCanvas As Boolean) As Integer
        If Not _UseVector Then
            ' Outside vector mode the size becomes an integer so it can key an atlas; CInt rounds
            ' halves to even, so 11.5 gives 12 and 12.5 gives 12.
            size = CInt(size)
        End If

        If size < 2 Then
            Return 0
        End If

        If text = "" Then
            Return 0
        End If

        If _DirectXObj.Capabilities() = False Then
            Return 0
        End If

        If _DirectXObj.Is3D = True Then
            Return 0
        End If

        'Dynamically adjust max CharSize to select font texture
        Dim MaxCharSize As Integer = 24

        If (_DirectXObj.ScreenWidth * _DirectXObj.ScreenHeight >= 1040400) Then
            MaxCharSize = MaxCharSize * 2
        End If

        If (_DirectXObj.ScreenWidth * _DirectXObj.ScreenHeight >= 4161600) Then
            MaxCharSize = MaxCharSize * 2
        End If

        If (_DirectXObj.ScreenWidth * _DirectXObj.ScreenHeight >= 16646400) Then
            MaxCharSize = MaxCharSize * 2
        End If

        If size < MaxCharSize And Not _UseVector Then
            'DX-TextCache
            Dim fontToDraw As FontAtlas = Nothing

            ' Sizes are matched exactly; size is already an integer here because _UseVector was
            ' false at the rounding step.
            If _UseOpenGL Then
                For Each fontData As SizedTextEntry In _Fonts
                    fontToDraw = fontData.Bitmap
                    Exit For
                Next
            Else
                For Each fontData As SizedTextEntry In _Fonts
                    If fontData.FontSize = size Then
                        fontToDraw = fontData.Bitmap
                        Exit For
                    End If
                Next
            End If

            If fontToDraw Is Nothing Then
                ' Past 75 atlases the renderer gives up on atlases: it releases all of them and,
                ' with fontToDraw left Nothing, falls through to the vector path below.
                If _Fonts.Count > 75 Then
                    _UseVector = True

                    ' Each pass removes index 0, so the loop runs once per original entry and
                    ' empties the list; Clear then has nothing left.
                    For index As Integer = 0 To _Fonts.Count - 1
                        fontToDraw = CType(_Fonts(0), SizedTextEntry).Bitmap
                        fontToDraw.ReleaseTexture()
                        fontToDraw = Nothing
                        _Fonts.RemoveAt(0)
                    Next

                    _Fonts.Clear()
                Else
                    Dim topOfImage As Boolean = True

                    fontToDraw = New FontAtlas(_Font, _FontName, size, _Font.Bold, 255, 255, 255, 255, False, False, topOfImage, _DirectXObj)

                    Dim newFontKey As SizedTextEntry = New SizedTextEntry()
                    ' The key is stored as an integer so later lookups compare against the rounded
                    ' size.
                    newFontKey.FontSize = Convert.ToInt32(size)
                    newFontKey.Bitmap = fontToDraw
                    _Fonts.Add(newFontKey)
                End If
            End If

            If fontToDraw IsNot Nothing Then
                ' The atlas reports its own width; the vector path below is skipped entirely.
                Return Convert.ToInt32(fontToDraw.DrawText(text, x, y, size, centerText, foreColor, useFixedSize, Angle, RotateCanvas))
            End If
        End If

        ' Reached for sizes at or above MaxCharSize, when already in vector mode, or after the
        ' atlas limit; from here the renderer stays in vector mode and any atlases are released.
        _UseVector = True

        Dim lastIndex As Integer = _Fonts.Count - 1
        If lastIndex >= 0 Then
            For index As Integer = 0 To lastIndex
                CType(_Fonts(0), SizedTextEntry).Bitmap.ReleaseTexture()
                _Fonts.RemoveAt(0)
            Next
            _Fonts.Clear()
        End If

        ' Marks on the shared context that vector text has been drawn.
        _DirectXObj.VectorTextUsed = True

        If Angle <> 0 Then
            ' Any nonzero angle forces the rotated branch, whatever the caller passed.
            RotateCanvas = True
        End If

        'Fix Alpha Text
        foreColor = System.Drawing.Color.FromArgb(_DirectXObj.ApplyTextAlphaSetting(foreColor.A), foreColor.R, foreColor.G, foreColor.B)

        'To prevent constant Sprite-Texture switching ... Cache the measured rectangle
        If _SuspendString <> text OrElse useFixedSize Then
            ' The returned width scales the measured width by size over measured height: a 60x15
            ' measurement drawn at size 30 gives 120.
            _CropToRectCache = MeasureText(text)
            _drawLayout.SetPrimaryIndex(_CropToRectCache.Width)
            _drawLayout.SetSecondaryIndex(_CropToRectCache.Height)
            _SuspendString = text

            If useFixedSize Then
                Return Convert.ToInt32(_CropToRectCache.Width * (size / _CropToRectCache.Height) / 1)
            End If
        End If

        ' Every sprite draw and the text draw below sit between this Begin and the End after them.
        _SpriteSprite.Begin(SharpDX.Direct3D9.SpriteFlags.AlphaBlend)

        If centerText = True Then
            ' Centering moves left by half the scaled width and up by size / 1.5: width 120 at
            ' size 30 shifts x by 60 and y by 20.
            x = x - Convert.ToInt32(_CropToRectCache.Width * (size / _CropToRectCache.Height) / 2)
            y = y - Convert.ToInt32(size / 1.5)
        End If

        ' Size and position go through the context's scaling using the same unscaled size, so
        ' position and size stay consistent.
        Dim newSizeF As System.Drawing.SizeF = _DirectXObj.ScaleSizeF(New System.Drawing.SizeF(Convert.ToInt32(_CropToRectCache.Width * (size / _CropToRectCache.Height)), size))
        Dim newPointF As System.Drawing.PointF = _DirectXObj.ScalePointF(New System.Drawing.PointF(x, y), New System.Drawing.SizeF(Convert.ToInt32(_CropToRectCache.Width * (size / _CropToRectCache.Height)), size))

        'Check if Scale
        If SpriteScale <> 1 Then
            Dim NewScaledSize As System.Drawing.SizeF
            NewScaledSize = newSizeF
            NewScaledSize.Width = NewScaledSize.Width * SpriteScale
            NewScaledSize.Height = NewScaledSize.Height * SpriteScale

            Dim DifValWidth As Single = (NewScaledSize.Width - newSizeF.Width) / 2
            Dim DifValHeight As Single = (NewScaledSize.Height - newSizeF.Height) / 2

            newPointF.X = newPointF.X - DifValWidth
            newPointF.Y = newPointF.Y - DifValHeight

            newSizeF.Width = NewScaledSize.Width
            newSizeF.Height = NewScaledSize.Height
        End If

        ' A 90 or 270 degree canvas with RotateCanvas False draws at a fixed quarter or
        ' three-quarter turn about the top-left origin.
        If _DirectXObj.GetRotation = 90 And RotateCanvas = False Then

            Dim x1 As Single = x

            x = _DirectXObj.GetY() - y
            y = x1

            _DirectXObj.DrawSpriteH(_SpriteSprite, _DirectXObj.ScreenTexture, New System.Drawing.Rectangle(0, 0, _CropToRectCache.Width, _CropToRectCache.Height), New System.Drawing.Rectangle(System.Convert.ToInt32(newPointF.X), System.Convert.ToInt32(newPointF.Y), _CropToRectCache.Width, _CropToRectCache.Height), newSizeF, New System.Drawing.PointF(0, 0), System.Convert.ToSingle(Math.PI / 2), newPointF, System.Drawing.Color.White, _drawLayout)

        ElseIf _DirectXObj.GetRotation = 270 And RotateCanvas = False Then

            Dim x1 As Single = x

            x = y
            y = _DirectXObj.GetX() - x1

            _DirectXObj.DrawSpriteH(_SpriteSprite, _DirectXObj.ScreenTexture, New System.Drawing.Rectangle(0, 0, _CropToRectCache.Width, _CropToRectCache.Height), New System.Drawing.Rectangle(System.Convert.ToInt32(newPointF.X), System.Convert.ToInt32(newPointF.Y), _CropToRectCache.Width, _CropToRectCache.Height), newSizeF, New System.Drawing.PointF(0, 0), System.Convert.ToSingle(Math.PI * 1.5), newPointF, System.Drawing.Color.White, _drawLayout)

        ElseIf RotateCanvas = True Then
            ' The canvas rotation is added in degrees before converting, and the origin is the
            ' centre of the measured rectangle: angle 30 on a 90 degree canvas gives 120 degrees,
            ' about 2.094 radians.
            If _DirectXObj.GetRotation = 90 Then Angle = Angle + 90
            If _DirectXObj.GetRotation = 270 Then Angle = Angle + 270

            _DirectXObj.DrawSpriteH(_SpriteSprite, _DirectXObj.ScreenTexture, New System.Drawing.Rectangle(0, 0, _CropToRectCache.Width, _CropToRectCache.Height), New System.Drawing.Rectangle(System.Convert.ToInt32(newPointF.X), System.Convert.ToInt32(newPointF.Y), _CropToRectCache.Width, _CropToRectCache.Height), newSizeF, New System.Drawing.PointF(System.Convert.ToSingle(_CropToRectCache.Width / 2), System.Convert.ToSingle(_CropToRectCache.Height / 2)), System.Convert.ToSingle(Angle * (Math.PI / 180)), newPointF, System.Drawing.Color.White, _drawLayout)
        Else
            ' No rotation: the unrotated sprite draw.
            _DirectXObj.DrawSpriteS(_SpriteSprite, _DirectXObj.ScreenTexture, New System.Drawing.Rectangle(0, 0, _CropToRectCache.Width, _CropToRectCache.Height), New System.Drawing.Rectangle(System.Convert.ToInt32(newPointF.X), System.Convert.ToInt32(newPointF.Y), _CropToRectCache.Width, _CropToRectCache.Height), newSizeF, newPointF, System.Drawing.Color.White, _drawLayout)
        End If

        ' The colour passed is the alpha-adjusted foreColor after the context's GetTextForeColor.
        _D3DFont2.DrawText(_SpriteSprite, text, 0, 0, _DirectXObj.GetTextForeColor(foreColor))
        _SpriteSprite.End()

        ' Same width formula as the fixed-size return, so both vector exits report alike.
        Return Convert.ToInt32(_CropToRectCache.Width * (size / _CropToRectCache.Height) / 1)
    End Function

    ''' <summary>
    ''' Each field is set to Nothing after release, so a second call skips what is already freed;
    ''' atlas release errors are swallowed per entry so one failure does not stop the rest. _Chars
    ''' is left as it is.
    ''' </summary>
    Public Sub Dispose3()

        If _SpriteSprite Is Nothing = False Then
            _SpriteSprite.Dispose()
            _SpriteSprite = Nothing
        End If

        If _D3DFont2 Is Nothing = False Then
            _D3DFont2.Dispose()
            _D3DFont2 = Nothing
        End If

        If _drawLayout Is Nothing = False Then
            _drawLayout.ResetState()
            _drawLayout = Nothing
        End If

        'Clear Cache
        Dim keyToDelete As SizedTextEntry
        Try
            For Each keyToDelete In _Fonts
                Try
                    keyToDelete.Bitmap.ReleaseTexture()
                Catch

                End Try

                Try
                    keyToDelete.Bitmap = Nothing
                Catch

                End Try
            Next
        Catch

        End Try

        Try
            _Fonts.Clear()
        Catch ex As Exception

        End Try

        If _Font Is Nothing = False Then
            _Font.Dispose()
            _Font = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Value type pairing an atlas with its integer pixel size; items read from _Fonts are copies.
    ''' </summary>
    Private Structure SizedTextEntry
        Public Bitmap As FontAtlas
        Public FontSize As Integer
    End Structure

    ''' <summary>
    ''' One MeasureText cache entry: a string and its cropped measured rectangle.
    ''' </summary>
    Private Structure FontChar
        Public Bounds As Rectangle
        Public Text As String
    End Structure
End Class
