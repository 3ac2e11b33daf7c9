' Builds or loads a bitmap atlas of 256 glyph cells for one font, colour and style, then draws
' strings by copying those cells through a FrameRenderer. The constructor first calls
' LoadFromCache with a key built from the font file name, size, boldness, ARGB colour, outline
' flag and gradient flag. On a miss it renders codes 0 to 255 into a square bitmap and writes it
' as a PNG, with a text file of cell rectangles, into a temp folder. GlyphRects maps a string to
' source cells, SumBounds totals them and DrawText scales and places them. All of these need
' charRects and renderer to be filled first.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Text

Friend NotInheritable Class FontAtlas 'defines a font engine for D2D

    Private privateFonts As System.Drawing.Text.PrivateFontCollection = Nothing

    Private renderer As FrameRenderer = Nothing

    ''' <summary>
    ''' Source rectangle in the atlas for each character code 0 to 255, filled either from the cache
    ''' text file or by the constructor.
    ''' </summary>
    Private charRects(255) As System.Drawing.RectangleF
    Private renderContext As RenderContext
    ''' <summary>
    ''' Makes DrawText copy each glyph at its atlas size instead of scaling it; it is not part of
    ''' the cache key.
    ''' </summary>
    Private disableAntiAlias As Boolean


    'this is our font cache factory method 
    Public Sub New(ByVal font As Font, ByVal familyName As String, ByVal fontSize As Single, ByVal bold As Boolean, ByVal alpha As Byte, ByVal red As Byte, ByVal green As Byte, ByVal blue As Byte, ByVal outline As Boolean, ByVal gradient As Boolean, ByVal disableAA As Boolean, ByVal context As RenderContext)
        'check to see if cached font exists

        Me.disableAntiAlias = disableAA 'disableAA

        If font Is Nothing Then
            Throw New Exception("Bad Font Name")
        End If

        Dim fontName As String = font.Name
        Me.renderContext = context

        ' The key leaves out disableAA, so atlases that differ only in that flag share one pair of
        ' cache files.
        If Not Me.LoadFromCache(Path.GetTempPath & "/d2d_fontcache0001/" & Path.GetFileName(fontName) & fontSize.ToString & bold.ToString & alpha.ToString & red.ToString & green.ToString & blue.ToString & outline.ToString & gradient.ToString) Then

            'create our cache, first font, then image, then rects

            Dim drawFont As System.Drawing.Font

            Dim yCode As Integer = TextUtil.CharCode("y")

            Dim spaceCode As Integer = TextUtil.CharCode(" ")


            Try

                If (familyName <> "") And (False) Then
                    If bold Then
                        drawFont = New System.Drawing.Font(familyName, Convert.ToSingle(fontSize * 0.873), FontStyle.Bold, GraphicsUnit.Pixel) ' cached font adjusted so can always draw textlabels using same size

                    Else
                        drawFont = New System.Drawing.Font(familyName, Convert.ToSingle(fontSize * 0.873), FontStyle.Regular, GraphicsUnit.Pixel)
                    End If
                Else
                    ' Fonts are built at 0.873 of the requested size in pixels, so a request of 20
                    ' gives a 17.46 px font.
                    drawFont = New System.Drawing.Font(font.FontFamily, Convert.ToSingle(fontSize * 0.873), font.Style, GraphicsUnit.Pixel)
                End If

            Catch ex As Exception
                ' The fallback font keeps the scaled size but takes the default unit rather than
                ' pixels.
                drawFont = New System.Drawing.Font("Arial", Convert.ToSingle(fontSize * 0.873D), FontStyle.Regular)

            End Try


            ' The atlas is square with a side of 20.4 times the font size plus 2, so size 16 gives
            ' 326 + 2 = 328 px.
            Const sizeFactor As Double = 20.4


            'floating point number chosen to suit the default Arial font size
            Dim atlas As New System.Drawing.Bitmap(Convert.ToInt32((sizeFactor * fontSize)) + 2, Convert.ToInt32((sizeFactor * fontSize)) + 2)


            Dim atlasWidth As Integer = atlas.Width

            Dim gfx As Graphics = Graphics.FromImage(atlas)



            gfx.TextRenderingHint = TextRenderingHint.AntiAlias

            gfx.SmoothingMode = SmoothingMode.HighQuality
            gfx.InterpolationMode = InterpolationMode.HighQualityBicubic
            gfx.CompositingQuality = CompositingQuality.HighQuality
            gfx.PixelOffsetMode = PixelOffsetMode.HighQuality

            Dim rects(255) As RectangleF

            Dim rowHeight, shadowSize As Single

            Dim lineHeight, cellWidth, xPos, yPos, yOffset As Integer

            Dim shadowBrush As SolidBrush
            Dim textBrush As SolidBrush, gradientBrush As LinearGradientBrush


            Dim textSize As System.Drawing.SizeF = gfx.MeasureString("yYVmgcGCgjuexvlipqWWWWWW@@||\waA][{}():#!`¬`<>?:;'@}{[]=+_)(*&^\/£!&^%", drawFont)

            ' The row height comes from a long mixed sample that includes ascenders and
            ' descenders, padded by 15%, so every cell shares one height; a measured 20 px becomes
            ' 23.
            rowHeight = Convert.ToSingle(textSize.Height * 1.15)
            ' The outline spreads sizes/16 px each way, so a size of 16 gives a 1 px outline.
            shadowSize = fontSize / 16.0

            Dim top As Integer = TextUtil.UpperBound(rects)
            For idx As Integer = 0 To top
                rects(idx) = New System.Drawing.RectangleF
                rects(idx).Height = rowHeight

                If outline Then
                    rects(idx).Height += (shadowSize * 2.0)
                End If
            Next


            ' The line pitch is 10% more than the cell height, so 23 becomes 25 after rounding.
            lineHeight = Convert.ToInt32(rects(0).Height * 1.1)

            textSize = gfx.MeasureString("WW", drawFont)

            cellWidth = Convert.ToInt32(textSize.Width + 7.0)

            If outline Then cellWidth += Convert.ToInt32((shadowSize * 2))

            ' The first row starts one "WW" width in; rows after a wrap start at shadowSize + 2.
            xPos = cellWidth
            yPos = 3
            yOffset = 0
            shadowBrush = Nothing

            textBrush = New SolidBrush(Color.White)
            gradientBrush = Nothing


            For i As Integer = 0 To 255
                Dim sample As String = ""
                Dim charWidth As Single

                ' Twenty-five copies are measured and the width divided by 20, which widens each
                ' cell to about 1.25 times the glyph and averages out MeasureString padding; a
                ' width of 200 gives charWidth 10 and cellWidth 14.
                For i2 As Integer = 1 To 25D
                    ' Code 0 is measured and drawn as code 1, and the space is measured using "y"
                    ' because a run of spaces measures badly; its width is then cut to 64%.
                    If i = 0 Then 'unknown character
                        sample &= TextUtil.CharFromCode(1)
                    ElseIf i = spaceCode Then 'space
                        sample &= TextUtil.CharFromCode(yCode)
                    Else
                        sample &= TextUtil.CharFromCode(i)
                    End If
                Next

                textSize = gfx.MeasureString(sample, drawFont)

                charWidth = Convert.ToSingle(textSize.Width / 20.0)
                If i = spaceCode Then
                    charWidth = Convert.ToSingle(charWidth * 0.64)
                End If

                cellWidth = Convert.ToInt32((charWidth * 1.3)) + 1

                If outline Then
                    cellWidth += Convert.ToInt32((shadowSize * 2)) + 1
                    charWidth += shadowSize * 2
                End If

                ' A cell that would cross the right margin moves to the next row, and the gradient
                ' brush is dropped so it is rebuilt for that row's vertical span.
                If xPos + cellWidth > atlasWidth - 2 Then 'flow to next line

                    xPos = Convert.ToInt32(shadowSize + 2)
                    yPos += lineHeight

                    If gradientBrush IsNot Nothing Then
                        gradientBrush.Dispose()
                        gradientBrush = Nothing
                    End If

                End If

                'provides for mixed width for letters
                rects(i).Width = charWidth
                rects(i).X = xPos
                rects(i).Y = yPos

                'draw character 
                Dim glyph As String = ""
                If i = 0 Then 'unknown character
                    glyph &= TextUtil.CharFromCode(1)
                Else
                    glyph &= TextUtil.CharFromCode(i)
                End If

                'draw shadow first
                If outline Then
                    If (shadowBrush Is Nothing) Then
                        shadowBrush = New SolidBrush(Color.Black)
                    End If

                    ' The outline draws the glyph in black at every offset in a square of radius
                    ' shadowSize except the centre, so a radius of 1 makes 8 draws under the main
                    ' glyph.
                    For sx As Integer = (Convert.ToInt32((xPos - shadowSize))) To Convert.ToInt32((xPos + shadowSize))
                        For sy As Integer = (Convert.ToInt32((yPos - shadowSize))) To Convert.ToInt32((yPos + shadowSize))
                            If Not (sx = xPos And sy = yPos) Then
                                gfx.DrawString(glyph, drawFont, shadowBrush, sx, sy - yOffset)
                            End If
                        Next
                    Next

                End If

                If gradient Then

                    ' The gradient starts with alpha, red and green divided by 130 and blue
                    ' unchanged, so 255 becomes 2, and ends at the full colour across one line.
                    Dim startAlpha, startRed, startGreen As Integer
                    startAlpha = alpha
                    startRed = red
                    startGreen = green
                    If startAlpha > 0 Then startAlpha = Convert.ToInt32(startAlpha / 130.0)
                    If startRed > 0 Then startRed = Convert.ToInt32(startRed / 130.0)
                    If startGreen > 0 Then startGreen = Convert.ToInt32(startGreen / 130.0)

                    If gradientBrush Is Nothing Then
                        gradientBrush = New LinearGradientBrush(New Point(1, yPos), New Point(1, yPos + (lineHeight - 1)), Color.FromArgb(startAlpha, startRed, startGreen, blue), Color.FromArgb(alpha, red, green, blue))
                    End If

                    gfx.DrawString(glyph, drawFont, gradientBrush, xPos, yPos - yOffset)

                Else
                    gfx.DrawString(glyph, drawFont, textBrush, xPos, yPos - yOffset)
                End If


                'update x for next character
                xPos += cellWidth

            Next


            gfx.Dispose()
            gfx = Nothing

            ' Cache files are written only after a fresh render, so a later instance with the same
            ' key takes the LoadFromCache path.
            If Not Directory.Exists(Path.GetTempPath & "/d2d_fontcache0001") Then
                Directory.CreateDirectory(Path.GetTempPath & "/d2d_fontcache0001")
            End If
            atlas.Save(Path.GetTempPath & "/d2d_fontcache0001/" & Path.GetFileName(fontName) & fontSize.ToString & bold.ToString & alpha.ToString & red.ToString & green.ToString & blue.ToString & outline.ToString & gradient.ToString & ".png", Drawing.Imaging.ImageFormat.Png)

            Dim sw As StreamWriter = File.CreateText(Path.GetTempPath & "/d2d_fontcache0001/" & Path.GetFileName(fontName) & fontSize.ToString & bold.ToString & alpha.ToString & red.ToString & green.ToString & blue.ToString & outline.ToString & gradient.ToString & ".txt")

            For i As Integer = 0 To TextUtil.UpperBound(rects)

                With rects(i)

                    'Save out the rectangle info

                    sw.WriteLine(Convert.ToString(.X) & "|" & Convert.ToString(.Y) & "|" & Convert.ToString(.Width) & "|" & Convert.ToString(.Height))
                End With
            Next


            sw.Flush()
            sw.Close()
            sw.Dispose()

            Array.Copy(rects, Me.charRects, 256)

            'now create the fontcache image for drawing
            Me.renderer = New FrameRenderer(atlas, Me.renderContext)

            If atlas IsNot Nothing Then
                Try
                    atlas.Dispose()
                Catch ex As Exception
                End Try
                atlas = Nothing
            End If

            textBrush.Dispose()
            textBrush = Nothing

            If Not (shadowBrush Is Nothing) Then shadowBrush.Dispose()
            shadowBrush = Nothing

            If Not (gradientBrush Is Nothing) Then gradientBrush.Dispose()
            gradientBrush = Nothing

            drawFont.Dispose()
            drawFont = Nothing

            If Not (Me.privateFonts Is Nothing) Then Me.privateFonts.Dispose()
            Me.privateFonts = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when both files exist and the text file has at least 256 lines. It fills
    ''' charRects and builds the renderer from the PNG. A False result makes the constructor render
    ''' the atlas again.
    ''' </summary>
    Public Function LoadFromCache(ByVal cachePath As String) As Boolean 'get font cache from disk

        'check to see if cached font exists
        If File.Exists(cachePath & ".png") AndAlso _
           File.Exists(cachePath & ".txt") Then
            'cached font exists, load it
            Dim sr As StreamReader = File.OpenText(cachePath & ".txt")
            Dim lines() As String = TextUtil.Split(sr.ReadToEnd(), System.Environment.NewLine)

            sr.Close()
            sr.Dispose()

            If TextUtil.UpperBound(lines) < 255 Then
                'bad file
                Return False
            End If

            Dim parts() As String
            For i As Integer = 0 To 255
                parts = TextUtil.Split(lines(i), "|")
                Me.charRects(i) = New System.Drawing.RectangleF((Convert.ToSingle(parts(0))), (Convert.ToSingle(parts(1))), (Convert.ToSingle(parts(2))), (Convert.ToSingle(parts(3))))
            Next

            Me.renderer = New FrameRenderer(cachePath & ".png", Me.renderContext)

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns a rectangle at 0,0 whose width is the sum of all the widths and whose height is that
    ''' of the first entry. A null or empty array gives an all-zero rectangle.
    ''' </summary>
    Public Function SumBounds(ByVal rects() As System.Drawing.RectangleF) As System.Drawing.RectangleF
        'accepts array
        Dim total As New System.Drawing.RectangleF(0, 0, 0, 0)

        If rects Is Nothing Then
            Return total
        ElseIf TextUtil.UpperBound(rects) < 0 Then
            Return total
        End If

        total.Height = rects(0).Height

        For Each rect As System.Drawing.RectangleF In rects
            total.Width += rect.Width
        Next
        Return total
    End Function

    ''' <summary>
    ''' Returns one atlas rectangle per character with code 0 to 255 and skips any other code. Null
    ''' or empty text gives just the space cell. Text is cut to 500 characters.
    ''' </summary>
    Public Function GlyphRects(ByVal text As String) As System.Drawing.RectangleF()

        'returns the rect() and sub rects needed to draw a string

        Dim rects(0) As System.Drawing.RectangleF
        rects(0) = New System.Drawing.RectangleF(Me.charRects(TextUtil.CharCode(" ")).X, Me.charRects(TextUtil.CharCode(" ")).Y, Me.charRects(TextUtil.CharCode(" ")).Width, Me.charRects(TextUtil.CharCode(" ")).Height)

        If text Is Nothing Then
            Return rects
        ElseIf text = "" Then
            Return rects
        End If

        'set max chars
        If text.Length > 500 Then text = TextUtil.Mid(text, 1, 500)

        'estimate size of array we need, should be length of the string
        ReDim rects(text.Length) 'string starts at 1 not 0, so a 1 larger than the maximum

        Dim last As Integer = -1 'used to check for no valid rects

        For i2 As Integer = 1 To text.Length
            Dim code As Integer = TextUtil.CharCode(TextUtil.Mid(text, i2, 1))


            If code >= 0 And code <= 255 Then
                'only accepts normal ASCII characters
                last += 1
                rects(last) = New System.Drawing.RectangleF(Me.charRects(code).X, Me.charRects(code).Y, Me.charRects(code).Width, Me.charRects(code).Height)
            End If
        Next

        ' When no character is accepted, the untrimmed buffer of default rectangles is returned.
        If last < 0 Then
            Return rects
        End If

        'reset to fit width
        Dim result(last) As System.Drawing.RectangleF
        Array.Copy(rects, result, last + 1)

        Return result

    End Function


    ''' <summary>
    ''' Calling this again after the first release does nothing, because renderer is cleared.
    ''' </summary>
    Public Sub ReleaseTexture()
        'release memory
        If Me.renderer IsNot Nothing Then
            Me.renderer.c()
            Me.renderer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns the total scaled advance width. With measureOnly it only measures, so the renderer
    ''' is not touched. With centre or forceCentre, x and y are moved back by half the scaled
    ''' bounds.
    ''' </summary>
    Public Function DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal size As Single, ByVal centre As Boolean, ByVal colour As System.Drawing.Color, ByVal measureOnly As Boolean, ByVal fade As Double, ByVal forceCentre As Boolean) As Single
        'returns width of drawn string for use in many other functions

        Dim rects() As System.Drawing.RectangleF
        Dim scale As Double
        Dim rect As System.Drawing.RectangleF
        Dim bounds, scaled As System.Drawing.RectangleF

        rects = Me.GlyphRects(text)
        ' Every cell has the same height, so the space height sets the scale for all glyphs: a
        ' size of 24 over a 20 px cell gives 1.2.
        scale = size / Me.charRects(TextUtil.CharCode(" ")).Height

        If forceCentre Then centre = True

        If centre Then
            bounds = Me.SumBounds(rects)

            'scale height by the ration of required size over original size
            scaled = New System.Drawing.RectangleF(0, 0, Convert.ToSingle((bounds.Width * scale)), Convert.ToSingle((bounds.Height * scale)))

            'adjust drawing point to give centre stringing
            x -= (scaled.Width / 2)
            y -= (scaled.Height / 2)
        End If

        DrawText = 0

        ' The f and g calls bracket the per-glyph a calls and are skipped together when measuring.
        If Not measureOnly Then Me.renderer.f()

        For Each rect In rects
            If Not measureOnly Then
                ' Without anti-aliasing each glyph is copied unscaled, but x still advances by the
                ' scaled width below.
                If Me.disableAntiAlias Then
                    Me.renderer.a(New System.Drawing.RectangleF(x, y, rect.Width, rect.Height), New System.Drawing.Rectangle(Convert.ToInt32(rect.X), Convert.ToInt32(rect.Y), Convert.ToInt32(rect.Width), Convert.ToInt32(rect.Height)), colour.A, colour.R, colour.G, colour.B, fade, False)
                Else
                    Me.renderer.a(New System.Drawing.RectangleF(x, y, Convert.ToSingle((rect.Width * scale)), Convert.ToSingle((rect.Height * scale))), New System.Drawing.Rectangle(Convert.ToInt32(rect.X), Convert.ToInt32(rect.Y), Convert.ToInt32(rect.Width), Convert.ToInt32(rect.Height)), colour.A, colour.R, colour.G, colour.B, fade, False)
                End If
            End If
            x += Convert.ToSingle(rect.Width * scale)
            DrawText += Convert.ToSingle(rect.Width * scale)
        Next


        If Not measureOnly Then Me.renderer.g()

    End Function

    Protected Overrides Sub Finalize()
        MyBase.Finalize()
    End Sub

End Class
