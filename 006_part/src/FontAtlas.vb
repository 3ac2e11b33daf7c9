''' <summary>
''' Builds a texture atlas holding one glyph for each character code 0 to 255, for one font, size,
''' colour and style combination, and draws strings from it. The constructor first tries the
''' temp-folder cache through TryLoadCache. On a miss it renders every code into one square bitmap
''' and records each glyph's source rectangle in a 256-entry table. It then saves the bitmap as PNG
''' and the table as text for the next run, and wraps the bitmap in a DisplaySurface.
''' BuildGlyphRects turns a string into rectangles from that table, MeasureGlyphs sums them, and
''' DrawText scales and places them on the surface. _glyphRects and _surface are the state all of
''' these share, and both must be filled by construction before any drawing.
''' </summary>
Friend NotInheritable Class FontAtlas

    Dim _fontCollection As System.Drawing.Text.FontCollection = Nothing

    Private _surface As DisplaySurface = Nothing
    ''' <summary>
    ''' Source rectangle in the atlas bitmap for each character code, filled from the cache file or
    ''' by generation; generated entries all share one height.
    ''' </summary>
    Private _glyphRects(255) As System.Drawing.RectangleF
    Private _context As RenderContext

    ''' <summary>
    ''' When True, DrawText draws glyphs at their atlas size instead of scaling them to the
    ''' requested height, while the pen still advances by the scaled width.
    ''' </summary>
    Private ReadOnly _showEdging As Boolean

    Public Sub New(ByVal font As System.Drawing.Font, ByVal FontFamilyName As String, ByVal Size As Single, ByVal Bold As Boolean, ByVal r As Byte, ByVal g As Byte, ByVal b As Byte, ByVal a As Byte, ByVal Outline As Boolean, ByVal GradiantFont As Boolean, ByVal ShowEdging As Boolean, ByVal ByParentDevice As RenderContext)

        Me._showEdging = ShowEdging

        If (font Is Nothing) Then

            Throw New Exception("Bad Font Name")

        End If

        Dim _Name As String

        _Name = font.Name
        ' _context has to be stored before TryLoadCache runs, because that method passes it to the
        ' DisplaySurface it builds from the cached PNG.
        _context = ByParentDevice

        ' The cache key joins every setting that changes the pixels, e.g. font "Arial", Size 12,
        ' Bold False, white opaque colour, no outline and no gradient gives
        ' "Arial12False255255255255FalseFalse" in the d2d_fontcache0001 temp folder.
        If Not Me.TryLoadCache(System.IO.Path.GetTempPath() & "/d2d_fontcache0001/" & System.IO.Path.GetFileName(_Name) & Size.ToString & Bold.ToString & r.ToString & g.ToString & b.ToString & a.ToString & Outline.ToString & GradiantFont.ToString) Then

            Dim SysFont As System.Drawing.Font

            Dim YChar As Integer = TextUtility.CharCodeOf("y")
            Dim BlankChar As Integer = TextUtility.CharCodeOf(" ")

            'Try to construct the System Font
            Try

                If Not FontFamilyName = "" And 1 = 0 Then
                    If Bold Then
                        SysFont = New System.Drawing.Font(FontFamilyName, System.Convert.ToSingle(Size * 0.873), System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
                    Else
                        SysFont = New System.Drawing.Font(FontFamilyName, System.Convert.ToSingle(Size * 0.873), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
                    End If

                Else
                    ' The glyphs are drawn at 0.873 of the requested size in pixels, e.g. Size 12
                    ' gives a 10.476 px font.
                    SysFont = New System.Drawing.Font(font.FontFamily, System.Convert.ToSingle(Size * 0.873), font.Style, System.Drawing.GraphicsUnit.Pixel)
                End If
            Catch
                ' This fallback passes no unit, so its size is read in the Font default unit of
                ' points rather than pixels.
                SysFont = New System.Drawing.Font("Arial", System.Convert.ToSingle(Size * 0.873), System.Drawing.FontStyle.Regular)
            End Try

            'Set a base font height
            'We will use this with each bitmap to generate each character image

            Dim fh As Double = 20.4
            Dim bmp As System.Drawing.Bitmap

            ' The atlas is square at 20.4 times Size plus 2, e.g. Size 12 gives ToInt32(244.8) + 2
            ' = 247 px per side.
            bmp = New System.Drawing.Bitmap(Convert.ToInt32(fh * Size) + 2, Convert.ToInt32(fh * Size) + 2)


            Dim bmpwidth = bmp.Width

            Dim g1 = System.Drawing.Graphics.FromImage(bmp)

            g1.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            g1.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            g1.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            g1.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
            g1.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality

            Dim d2dr(0 To 255) As System.Drawing.RectangleF

            ' Every glyph cell gets the same height: the measured height of a long sample string
            ' of tall, descending and symbol characters, plus 15 percent.
            Dim totalH As Single = Convert.ToSingle(g1.MeasureString("yYVmgcGCgjuexvlipqWWWWWW@@||\waA][{}():#!`¬`<>?:;'@}{[]=+_)(*&^\/£!&^%", SysFont).Height * 1.15)
            Dim outwid As Single = (Size / 16)

            For i As Integer = 0 To TextUtility.GetLastIndex(d2dr)
                d2dr(i) = New System.Drawing.RectangleF(0, 0, 0, 0)
                d2dr(i).Height = totalH
                If Outline Then
                    ' An outline adds outwid above and below each cell, e.g. Size 12 gives outwid
                    ' 0.75 and 1.5 px more height.
                    d2dr(i).Height += outwid * 2
                End If
            Next

            'Calculate point boundaries for character array
            Dim charh As Integer = Convert.ToInt32(d2dr(0).Height * 1.1)
            ' Here charw only seeds the starting x, so the first glyph sits the width of "WW" plus
            ' 7 px in from the left edge; the loop recomputes charw for each glyph.
            Dim charw As Integer = Convert.ToInt32(g1.MeasureString("WW", SysFont).Width + 7)
            If Outline Then
                charw += Convert.ToInt32(outwid * 2)
            End If
            Dim srcx = charw
            Dim srcy = 3
            Dim HeightOffset = 0
            Dim Outliner As System.Drawing.SolidBrush = Nothing
            Dim stdBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.White)
            Dim Liner As System.Drawing.Drawing2D.LinearGradientBrush = Nothing

            'Generate each character image
            For st = 0 To 255

                Dim newstring As String = ""

                ' Each glyph is measured as 25 copies of itself. Code 0 is measured as code 1, and
                ' the space is measured as a run of "y" and then cut to 64 percent.
                For ss = 1 To 25
                    If st = 0 Then
                        newstring = newstring & TextUtility.CharFromCode(1)
                    ElseIf st = BlankChar Then
                        newstring = newstring & TextUtility.CharFromCode(YChar)
                    Else
                        newstring = newstring & TextUtility.CharFromCode(st)
                    End If
                Next

                ' Dividing the 25-copy width by 20 gives a width a quarter larger than the average
                ' single advance, e.g. 200 px measured gives 10, and the next steps make charw
                ' ToInt32(13) + 1 = 14.
                Dim stringsize As Single = System.Convert.ToSingle(g1.MeasureString(newstring, SysFont).Width / 20.0)

                'Adjust size if it's a blank character
                If st = BlankChar Then
                    stringsize = Convert.ToSingle(stringsize * 0.64)
                End If

                charw = Convert.ToInt32(stringsize * 1.3) + 1

                If Outline Then
                    charw += Convert.ToInt32(outwid * 2) + 1
                    stringsize += outwid * 2
                End If

                'Check if the next character will run over the edge of the font matrix
                If srcx + charw > bmpwidth - 2 Then

                    'If so move Y down by character size and set X back to the left edge
                    srcx = Convert.ToInt32(outwid + 2)
                    ' On a row wrap, x goes back to outwid + 2 and y moves down by charh, which is
                    ' the shared cell height times 1.1.
                    srcy += charh

                    ' The gradient brush spans the old row's y range, so it is dropped here and
                    ' recreated for the new row at the next gradient glyph.
                    If Liner IsNot Nothing Then
                        Liner.Dispose()
                        Liner = Nothing
                    End If
                End If

                ' The stored width is stringsize, not the larger advance charw, so neighbouring
                ' cells keep a gap between them in the bitmap.
                d2dr(st).Width = stringsize
                d2dr(st).X = srcx
                d2dr(st).Y = srcy

                Dim fstr As String = ""
                If st = 0 Then
                    ' Code 0 is drawn as code 1, the same substitution used when it was measured.
                    fstr = TextUtility.CharFromCode(1)
                Else
                    fstr = TextUtility.CharFromCode(st)
                End If

                If Outline Then
                    If Outliner Is Nothing Then
                        Outliner = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
                    End If

                    ' The outline is the glyph drawn in black at every whole-pixel offset in a
                    ' square around the pen except the centre, e.g. outwid 0.75 at srcx 10 gives
                    ' dx 9 to 11, so a 3 by 3 grid minus the centre makes 8 draws.
                    For dx = Convert.ToInt32(srcx - outwid) To Convert.ToInt32(srcx + outwid)
                        For dy = Convert.ToInt32(srcy - outwid) To Convert.ToInt32(srcy + outwid)
                            If Not (dx = srcx And dy = srcy) Then
                                g1.DrawString(fstr, SysFont, Outliner, dx, dy - HeightOffset)
                            End If
                        Next
                    Next
                End If


                If GradiantFont Then
                    Dim ir As Integer = r
                    Dim ig As Integer = g
                    Dim ib As Integer = b

                    ' Each gradient start channel is the colour channel divided by 130 and
                    ' rounded, e.g. 200 becomes 2, so the glyph fades from near black to the full
                    ' colour.
                    If ir > 0 Then ir = Convert.ToInt32(ir / 130)
                    If ig > 0 Then ig = Convert.ToInt32(ig / 130)
                    If ib > 0 Then ib = Convert.ToInt32(ib / 130)

                    If Liner Is Nothing Then
                        ' The gradient runs vertically from srcy to srcy + charh - 1, so one brush
                        ' covers a whole row.
                        Liner = New System.Drawing.Drawing2D.LinearGradientBrush(New System.Drawing.Point(1, srcy), New System.Drawing.Point(1, srcy + (charh - 1)), System.Drawing.Color.FromArgb(ir, ig, ib, a), System.Drawing.Color.FromArgb(r, g, b, a))
                    End If

                    g1.DrawString(fstr, SysFont, Liner, srcx, srcy - HeightOffset)
                Else
                    ' Without a gradient, glyphs are drawn white and ignore r, g, b and a;
                    ' DrawText passes its own textColor with each glyph.
                    g1.DrawString(fstr, SysFont, stdBrush, srcx, srcy - HeightOffset)
                End If

                'Increment X by character size and repeat
                srcx += charw

            Next

            g1.Dispose()
            g1 = Nothing


            'Verify that the font cache directory exists
            If System.IO.Directory.Exists(System.IO.Path.GetTempPath() & "/d2d_fontcache0001") = False Then
                ' The folder must exist before the PNG and text file are written, or both writes
                ' fail.
                System.IO.Directory.CreateDirectory(System.IO.Path.GetTempPath() & "/d2d_fontcache0001")
            End If

            'Save the new bitmap and geometry array into the font cache
            bmp.Save(System.IO.Path.GetTempPath() & "/d2d_fontcache0001/" & System.IO.Path.GetFileName(_Name) & Size.ToString & Bold.ToString & r.ToString & g.ToString & b.ToString & a.ToString & Outline.ToString & GradiantFont.ToString & ".png", System.Drawing.Imaging.ImageFormat.Png)
            ' The text file holds one X|Y|Width|Height line per code, in order 0 to 255, which is
            ' the layout TryLoadCache parses back.
            Dim sw As System.IO.StreamWriter = System.IO.File.CreateText(System.IO.Path.GetTempPath() & "/d2d_fontcache0001/" & System.IO.Path.GetFileName(_Name) & Size.ToString & Bold.ToString & r.ToString & g.ToString & b.ToString & a.ToString & Outline.ToString & GradiantFont.ToString & ".txt")

            For ssx = 0 To TextUtility.GetLastIndex(d2dr)

                Dim iix = d2dr(ssx)

                sw.WriteLine(Convert.ToString(iix.X) & "|" & Convert.ToString(iix.Y) & "|" & Convert.ToString(iix.Width) & "|" & Convert.ToString(iix.Height))

            Next

            sw.Flush()
            sw.Close()
            sw.Dispose()

            ' The freshly generated table replaces _glyphRects only after the cache files have
            ' been written.
            Array.Copy(d2dr, _glyphRects, 256)
            ' The surface is built from bmp before bmp is disposed a few steps below.
            _surface = New DisplaySurface(bmp, _context)

            If Not bmp Is Nothing Then
                Try
                    bmp.Dispose()
                Catch ex As Exception

                End Try
                bmp = Nothing
            End If

            stdBrush.Dispose()
            stdBrush = Nothing

            If Not Outliner Is Nothing Then
                Outliner.Dispose()
                Outliner = Nothing
            End If
            If Not Liner Is Nothing Then
                Liner.Dispose()
                Liner = Nothing
            End If

            SysFont.Dispose()
            SysFont = Nothing

            If Not _fontCollection Is Nothing Then
                _fontCollection.Dispose()
                _fontCollection = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' Both the .png and .txt files must exist and the text must split into at least 256 lines, or
    ''' this returns False and the constructor regenerates the atlas; on success it replaces both
    ''' _glyphRects and _surface.
    ''' </summary>
    Public Function TryLoadCache(ByVal cachePath As String) As Boolean
        'Loads the font from the font cache (generated by the above procedure)

        If Not System.IO.File.Exists(cachePath & ".png") Then Return False

        If Not System.IO.File.Exists(cachePath & ".txt") Then Return False

        Dim sw As System.IO.StreamReader = System.IO.File.OpenText(cachePath & ".txt")

        Dim lines = TextUtility.SplitBy(sw.ReadToEnd, System.Environment.NewLine)

        sw.Close()
        sw.Dispose()

        'If the geometry doesn't cover the whole font, then fail
        If TextUtility.GetLastIndex(lines) < 255 Then Return False

        Dim fields As String()

        'Get each character geometry
        For index As Integer = 0 To 255
            ' Each line must split into four numbers; a line that does not parse throws out of
            ' this method instead of returning False.
            fields = TextUtility.SplitBy(lines(index), "|")
            _glyphRects(index) = New System.Drawing.RectangleF(Convert.ToSingle(fields(0)), Convert.ToSingle(fields(1)), Convert.ToSingle(fields(2)), Convert.ToSingle(fields(3)))
        Next

        'Create bitmaps images from the font cache
        _surface = New DisplaySurface(cachePath & ".png", _context)

        Return True

    End Function

    ''' <summary>
    ''' Returns width of displayed String
    ''' </summary>
    ''' <param name="rects"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MeasureGlyphs(ByVal rects As System.Drawing.RectangleF()) As System.Drawing.RectangleF

        ' The width is the sum of all the widths and the height is the first rectangle's, which
        ' works because generated glyphs share one height; Nothing or an empty array gives a zero
        ' rectangle.
        Dim s As New System.Drawing.RectangleF(0, 0, 0, 0)

        If rects Is Nothing Then Return s
        If TextUtility.GetLastIndex(rects) < 0 Then Return s

        s.Height = rects(0).Height

        For Each chr As System.Drawing.RectangleF In rects
            s.Width += chr.Width
        Next

        Return s

    End Function

    ''' <summary>
    ''' Converts input String to Array of geometry positions
    ''' </summary>
    ''' <param name="InString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuildGlyphRects(ByVal InString As String) As System.Drawing.RectangleF()
        'Resolves a String into it's respective geometries
        Dim RectPositions(0 To 0) As System.Drawing.RectangleF

        ' The array starts with one rectangle copied from the space glyph, so Nothing or "" yields
        ' a single space-wide entry rather than an empty array.
        RectPositions(0) = New System.Drawing.RectangleF(_glyphRects(TextUtility.CharCodeOf(" ")).X, _glyphRects(TextUtility.CharCodeOf(" ")).Y, _glyphRects(TextUtility.CharCodeOf(" ")).Width, _glyphRects(TextUtility.CharCodeOf(" ")).Height)

        If InString Is Nothing Then Return RectPositions
        If InString = "" Then Return RectPositions

        ' Input is cut to its first 500 characters, so longer strings are drawn and measured
        ' truncated.
        If InString.Length > 500 Then
            InString = TextUtility.Mid(InString, 1, 500)
        End If

        ' The working array has one more slot than there are characters, and only the filled slots
        ' are copied out at the end.
        ReDim RectPositions(0 To InString.Length)

        Dim lastIndex As Integer = -1
        Dim code As Integer

        For k As Integer = 1 To InString.Length
            code = TextUtility.CharCodeOf(TextUtility.Mid(InString, k, 1))
            ' Characters whose code falls outside 0 to 255 are skipped with no placeholder, so
            ' they take no space; "Hi" yields exactly two rectangles.
            If code >= 0 And code <= 255 Then
                lastIndex += 1
                RectPositions(lastIndex) = New System.Drawing.RectangleF(_glyphRects(code).X, _glyphRects(code).Y, _glyphRects(code).Width, _glyphRects(code).Height)
            End If
        Next

        If lastIndex < 0 Then Return RectPositions

        Dim rtn(0 To lastIndex) As System.Drawing.RectangleF
        Array.Copy(RectPositions, rtn, lastIndex + 1)
        Return rtn

    End Function

    ''' <summary>
    ''' Disposes of the Bitmaps resources so the font can be redeployed on another RenderTarget.  Must be re-instantiated to be used again.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ReleaseRenderer()
        If Not _surface Is Nothing Then
            _surface.c()
            _surface = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Returns the total scaled advance width. With alphaOnly True no surface call is made, so the
    ''' method only measures.
    ''' </summary>
    Public Function DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal height As Single, ByVal centered As Boolean, ByVal textColor As System.Drawing.Color, ByVal alphaOnly As Boolean, ByVal brightness As Double, ByVal ExactSize As Boolean) As Single
        Dim rects As System.Drawing.RectangleF() = BuildGlyphRects(text)

        Dim scale As Double

        ' The scale maps the atlas cell height onto the requested height, e.g. a 30 px cell drawn
        ' at height 15 gives 0.5.
        scale = height / _glyphRects(TextUtility.CharCodeOf(" ")).Height

        If ExactSize Then
            ' ExactSize always forces centring on (x, y).
            centered = True
        End If

        If centered Then
            Dim totaly As System.Drawing.RectangleF = MeasureGlyphs(rects)
            Dim scaledSize As System.Drawing.RectangleF = New System.Drawing.RectangleF(0, 0, Convert.ToSingle(totaly.Width * scale), Convert.ToSingle(totaly.Height * scale))
            ' Centring moves the start left and up by half the scaled size, e.g. 100 atlas px of
            ' width at scale 0.5 moves x left by 25.
            x -= (scaledSize.Width / 2)
            y -= (scaledSize.Height / 2)
        End If

        Dim z As Single = 0

        If Not alphaOnly Then _surface.f()
        For Each charx As System.Drawing.RectangleF In rects

            If Not alphaOnly Then

                If _showEdging = True Then

                    ' With edging on, the destination keeps the glyph's atlas width and height and
                    ' only the pen advance below is scaled.
                    _surface.a(New System.Drawing.RectangleF(x, y, charx.Width, charx.Height), New System.Drawing.Rectangle(Convert.ToInt32(charx.X), Convert.ToInt32(charx.Y), Convert.ToInt32(charx.Width), Convert.ToInt32(charx.Height)), textColor.A, textColor.R, textColor.G, textColor.B, brightness, False)

                Else

                    ' The source rectangle is the glyph's atlas position rounded to whole pixels;
                    ' the destination is scaled by the same factor as the advance.
                    _surface.a(New System.Drawing.RectangleF(x, y, Convert.ToSingle(charx.Width * scale), Convert.ToSingle(charx.Height * scale)), New System.Drawing.Rectangle(Convert.ToInt32(charx.X), Convert.ToInt32(charx.Y), Convert.ToInt32(charx.Width), Convert.ToInt32(charx.Height)), textColor.A, textColor.R, textColor.G, textColor.B, brightness, False)

                End If
            End If

            ' x and z advance by the same scaled width, so z ends equal to the distance the pen
            ' travelled.
            x += Convert.ToSingle(charx.Width * scale)
            z += Convert.ToSingle(charx.Width * scale)

        Next

        If Not alphaOnly Then _surface.g()

        Return z

    End Function

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' This only defers to the base finalizer; the surface is released only through
    ''' ReleaseRenderer.
    ''' </summary>
    Protected Overrides Sub Finalize()
#Enable Warning IDE1006 ' Naming Styles

        MyBase.Finalize()

    End Sub

End Class
