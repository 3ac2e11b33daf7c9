' Finds the media files for each game entry and writes their paths into the entries' fields. There
' are two modes. With SkipMarqueCheck set, only the main playfield media of the go array is
' resolved again, then the list filter is reapplied and the last-played selection restored.
' Otherwise each kh entry gets a company logo, playfield media, launch audio, wheel image, table
' audio, instruction card and flyer list. Wheel images can be rebuilt as PNG files cached under
' aik, with a logo composited above them, and the cache is reused while its timestamp matches the
' source. Afterwards, entries with no playfield media are filled from per-folder defaults in ahj.
Imports System.IO

Partial Public Class MainForm
    Inherits Form

#Region "Rescan Media Media Threading"

    ''' <summary>
    ''' SkipMarqueCheck chooses between the quick re-resolve of go's playfield media and the full
    ''' pass over kh; the two modes share only the folder layout and the search order.
    ''' </summary>
    Private Sub RebuildMediaList(ByVal SkipMarqueCheck As Boolean)

        ' Reassigned before every lookup, so it always holds the folder of the current search
        ' stage.
        Dim mediaFolder As String = ""
        ' Every per-entry folder is mediaRoot plus the entry's u value, for example
        ' "...\media\<u>\table videos\".
        Dim mediaRoot As String = AppPaths.amt & "\media\"

        ' Quick mode: only the e field of each go entry is touched, and the method returns before
        ' any logo, wheel or flyer work.
        If SkipMarqueCheck = True Then
            For gameIndex As Integer = 0 To UBound(go)
                If Not aks Then
                    mediaFolder = mediaRoot & go(gameIndex).u & "\table videos\"
                Else
                    mediaFolder = mediaRoot & go(gameIndex).u & "\table videos desktop\"
                End If

                ' Search order for e: videos then images with True, then videos then images again
                ' with False; within each stage the w/h pair is tried before the v/g pair. The
                ' first non-empty result ends the search, so an image found with True beats a
                ' video that would only match with False. The aks flag switches every folder to
                ' its "desktop" variant.
                go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).w, go(gameIndex).h, ".mp4;.f4v", True)
                If go(gameIndex).e = "" Then go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).v, go(gameIndex).g, ".mp4;.f4v", True)
                ' Images are searched only when no video matched in this stage, which gives videos
                ' priority over images at the same flag value.
                If go(gameIndex).e = "" Then
                    If Not aks Then
                        mediaFolder = mediaRoot & go(gameIndex).u & "\Table Images\"
                    Else
                        mediaFolder = mediaRoot & go(gameIndex).u & "\Table Images Desktop\"
                    End If

                    If go(gameIndex).e = "" Then go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).w, go(gameIndex).h, ".apng;.png;.jpg", True)
                    If go(gameIndex).e = "" Then go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).v, go(gameIndex).g, ".apng;.png;.jpg", True)
                End If

                ' Second pass over the same folders, reached only when both True stages came back
                ' empty.
                If go(gameIndex).e = "" Then
                    If Not aks Then
                        mediaFolder = mediaRoot & go(gameIndex).u & "\table videos\"
                    Else
                        mediaFolder = mediaRoot & go(gameIndex).u & "\table videos desktop\"
                    End If

                    ' This is the same lookup as the first stage, with False as the last argument.
                    go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).w, go(gameIndex).h, ".mp4;.f4v", False)
                    If go(gameIndex).e = "" Then go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).v, go(gameIndex).g, ".mp4;.f4v", False)
                End If
                If go(gameIndex).e = "" Then
                    If Not aks Then
                        mediaFolder = mediaRoot & go(gameIndex).u & "\Table Images\"
                    Else
                        mediaFolder = mediaRoot & go(gameIndex).u & "\Table Images Desktop\"
                    End If

                    If go(gameIndex).e = "" Then go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).w, go(gameIndex).h, ".apng;.png;.jpg", False)
                    If go(gameIndex).e = "" Then go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).v, go(gameIndex).g, ".apng;.png;.jpg", False)
                End If

            Next

            ' lj is saved before AddSimpleFilter and written back afterwards, so refiltering
            ' cannot lose the last-played value that SelectLastPlayed relies on.
            Dim lastPlayed As String = lj
            ' Reapplies the filter with the current he/hf/hg settings, so the list reflects the
            ' media paths just resolved on go.
            AddSimpleFilter(he, hf, hg)
            lj = lastPlayed
            ' kk and ko are reset to zero before SelectLastPlayed runs, so that call starts from a
            ' zero state for both.
            kk = 0
            ko = 0
            ' Must run after lj has been restored, since it selects based on lj.
            SelectLastPlayed()

            ' Leaving here keeps quick mode from running the full rebuild below.
            Exit Sub
        End If

        Dim flyerImage As String, cachingAnnounced As Boolean
        flyerImage = ""
        cachingAnnounced = False

        ' Always true at this point, because quick mode has already returned.
        If SkipMarqueCheck = False Then WriteLog("Finding and matching artwork and videos")

        ' Environment.TickCount counts milliseconds, so the difference logged at the end is the
        ' elapsed time of the full pass.
        Dim startTick As Integer = Environment.TickCount
        ' Flyer folders are searched in this order: Front, Inside1 to Inside6, Back. Flyers are
        ' appended to each entry in the same order, so index 0 is the front when one exists.
        Dim flyerFolders As New ArrayList
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Front\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside1\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside2\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside3\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside4\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside5\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside6\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Back\")

        ' Holds the file name (without folder) of the first aju entry named "no image". It stays
        ' Nothing if there is none, and entries with no matching logo then get Nothing in ba.
        Dim noImageLogo As String = Nothing
        For logoIndex As Integer = 0 To UBound(aju)
            If aju(logoIndex).a = "no image" Then
                noImageLogo = Path.GetFileName(aju(logoIndex).e)
                Exit For
            End If
        Next

        ' Full pass: every kh entry is processed independently; any failure while building a wheel
        ' image is caught per entry further down.
        For tableIndex As Integer = 0 To UBound(kh)

            'Select Logo by NVRAM for VP tables. Put this in kh().ba
            'Retrieve ROM name, check to see if it is for a VP table
            Dim logoFound As Boolean = False
            ' Lowercased title with hyphens, spaces and dots removed, used for substring matching
            ' against logo names. For example, "Big-Shot 2.0" becomes "bigshot20".
            Dim searchTitle As String = Replace(Replace(Replace(LCase(kh(tableIndex).aa), "-", ""), " ", ""), ".", "")
            ' The code-range match runs only when ajv is set and z is exactly four characters that
            ' IsNumeric accepts; otherwise matching falls through to the title search.
            If ajv Then
                ' Len of z is checked before the parse, so four characters such as "1990" parse to
                ' a number, while longer, shorter or non-numeric values skip this block.
                If Len(kh(tableIndex).z) = 4 Then
                    If IsNumeric(kh(tableIndex).z) = True Then
                        Dim romName As String = Trim(LCase(kh(tableIndex).aa))
                        Dim romCode As Integer = Integer.Parse(kh(tableIndex).z)
                        For logoIndex As Integer = 0 To UBound(aju)
                            ' Entries whose range is 0 to 9999999 are skipped, so they can only
                            ' match through the title search below.
                            If (aju(logoIndex).c = 0) And (aju(logoIndex).d = 9999999) Then
                                'Do Nothing
                            Else
                                ' Both bounds are inclusive. A table with z = "1985" matches an
                                ' entry with c = 1980 and d = 1989 only if that entry's b also
                                ' equals the lowercased, trimmed aa.
                                If (romCode >= aju(logoIndex).c) And (romCode <= aju(logoIndex).d) Then
                                    'rom exists, code range matches, rom name matches, use this company logo
                                    If aju(logoIndex).b = romName Then
                                        logoFound = True
                                        kh(tableIndex).ba = aju(logoIndex).e
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            ' Runs when the code-range search was skipped or found nothing; the first aju entry
            ' whose stripped name occurs in searchTitle wins, so list order decides ties.
            If logoFound = False Then
                'Continue search for table file title matching against roms names, against this company name
                For logoIndex As Integer = 0 To UBound(aju)
                    ' aju(a) gets the same removal of "-", " " and "." as searchTitle, but it is
                    ' not lowercased here; InStr in the default binary compare mode is
                    ' case-sensitive.
                    If InStr(searchTitle, Replace(Replace(Replace(aju(logoIndex).a, "-", ""), " ", ""), ".", "")) > 0 Then
                        logoFound = True
                        kh(tableIndex).ba = aju(logoIndex).e
                        Exit For
                    End If
                Next

                ' Entries with no logo match fall back to the "no image" logo file name found
                ' before the loop.
                If logoFound = False Then kh(tableIndex).ba = noImageLogo

            End If

            ' Same four-stage search as quick mode, here writing to kh's e field.
            If Not aks Then
                mediaFolder = mediaRoot & kh(tableIndex).u & "\table videos\"
            Else
                mediaFolder = mediaRoot & kh(tableIndex).u & "\table videos desktop\"
            End If

            kh(tableIndex).e = ResolvePathInDirs(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".mp4;.f4v", True)
            If kh(tableIndex).e = "" Then kh(tableIndex).e = ResolvePathInDirs(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".mp4;.f4v", True)
            If kh(tableIndex).e = "" Then
                If Not aks Then
                    mediaFolder = mediaRoot & kh(tableIndex).u & "\Table Images\"
                Else
                    mediaFolder = mediaRoot & kh(tableIndex).u & "\Table Images Desktop\"
                End If

                If kh(tableIndex).e = "" Then kh(tableIndex).e = ResolvePathInDirs(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".apng;.png;.jpg", True)
                If kh(tableIndex).e = "" Then kh(tableIndex).e = ResolvePathInDirs(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".apng;.png;.jpg", True)
            End If

            If kh(tableIndex).e = "" Then
                If Not aks Then
                    mediaFolder = mediaRoot & kh(tableIndex).u & "\table videos\"
                Else
                    mediaFolder = mediaRoot & kh(tableIndex).u & "\table videos desktop\"
                End If

                kh(tableIndex).e = ResolvePathInDirs(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".mp4;.f4v", False)
                If kh(tableIndex).e = "" Then kh(tableIndex).e = ResolvePathInDirs(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".mp4;.f4v", False)
            End If
            If kh(tableIndex).e = "" Then
                If Not aks Then
                    mediaFolder = mediaRoot & kh(tableIndex).u & "\Table Images\"
                Else
                    mediaFolder = mediaRoot & kh(tableIndex).u & "\Table Images Desktop\"
                End If

                If kh(tableIndex).e = "" Then kh(tableIndex).e = ResolvePathInDirs(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".apng;.png;.jpg", False)
                If kh(tableIndex).e = "" Then kh(tableIndex).e = ResolvePathInDirs(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".apng;.png;.jpg", False)
            End If


            ' Launch audio and wheel images use ResolvePath rather than ResolvePathInDirs, each
            ' trying w/h before v/g.
            mediaFolder = mediaRoot & kh(tableIndex).u & "\launch audio\"
            kh(tableIndex).az = ResolvePath(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".mp3;.ogg;.wav")
            If kh(tableIndex).az = "" Then kh(tableIndex).az = ResolvePath(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".mp3;.ogg;.wav")

            ' Wheel images accept .gif, .apng and .png; animated formats are left untouched by the
            ' caching below.
            mediaFolder = mediaRoot & kh(tableIndex).u & "\wheel images\"
            kh(tableIndex).i = ResolvePath(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".gif;.apng;.png")
            If kh(tableIndex).i = "" Then kh(tableIndex).i = ResolvePath(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".gif;.apng;.png")

            'If a wheel image is found, check to see if a cached high resolution version is enabled and already exists
            If kh(tableIndex).i <> "" Then
                ' Only static wheel images are cached; a .gif or .apng path is kept as found.
                If LCase(Path.GetExtension(kh(tableIndex).i)) <> ".gif" And LCase(Path.GetExtension(kh(tableIndex).i)) <> ".apng" Then
                    ' Caching happens when aka requests trimmed wheels or ajz selects a logo
                    ' overlay mode (1, 2 or 3); with neither set, the found path is used directly.
                    If (aka = True) Or (ajz > 0) Then
                        Dim needsCache As Boolean = False
                        ' Cache file name is aik, then au of t & aa, then the wheel's base name,
                        ' then the ajz digit and ".png". So one source wheel can have a separate
                        ' cached image for each overlay mode.
                        If File.Exists(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png") = True Then
                            Dim cachedFile As New FileInfo(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png")
                            Dim sourceFile As New FileInfo(kh(tableIndex).i)
                            ' A cached image counts as current only when its LastWriteTime equals
                            ' the source's. Every save below copies the source timestamp onto the
                            ' cache, so editing the source makes the two differ and forces a
                            ' rebuild.
                            If cachedFile.LastWriteTime = sourceFile.LastWriteTime Then
                                kh(tableIndex).i = aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png"
                            Else
                                needsCache = True
                            End If
                        Else
                            needsCache = True
                        End If

                        ' Everything below is wrapped in a Try with an empty Catch; if any load or
                        ' save fails, the entry keeps whatever wheel path i held at that point,
                        ' and the loop moves on.
                        If needsCache = True Then
                            Try
                                ' Mode 0 (reached only through aka) caches a trimmed copy of the
                                ' wheel without any logo.
                                If ajz = 0 Then
                                    If cachingAnnounced = False Then
                                        WriteLog("Also Creating and Caching Wheels for Overlays")
                                        cachingAnnounced = True
                                    End If

                                    Dim wheel As Bitmap
                                    ' The cache path is built from i before i is reassigned, so
                                    ' the base name still comes from the source file.
                                    wheel = LoadTrimmedImage(kh(tableIndex).i)
                                    wheel.Save(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png", Imaging.ImageFormat.Png)
                                    wheel.Dispose()
                                    wheel = Nothing

                                    ' Copies the source's timestamp onto the new cache file, which
                                    ' lets the check above accept it on the next rebuild.
                                    Dim savedFile As New FileInfo(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png")
                                    Dim originalFile As New FileInfo(kh(tableIndex).i)
                                    savedFile.LastWriteTime = originalFile.LastWriteTime

                                    ' Reassigned last; reading i afterwards would give the cache
                                    ' path, not the source.
                                    kh(tableIndex).i = aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png"
                                Else
                                    ' Manufacturer logos are looked up by comparing this
                                    ' lowercased u against ajy; the bitmap at the same index in ik
                                    ' is used.
                                    Dim manufacturer As String = LCase(kh(tableIndex).u)
                                    Dim logo As Bitmap = Nothing
                                    Dim secondLogo As Bitmap = Nothing
                                    ' Mode 1 uses only the manufacturer logo.
                                    If ajz = 1 Then
                                        For manufacturerIndex As Integer = 0 To UBound(ajy)
                                            If ajy(manufacturerIndex) = manufacturer Then
                                                logo = ik(manufacturerIndex)
                                                Exit For
                                            End If
                                        Next

                                    End If
                                    ' Modes 2 and 3 start from the company logo in ba, loaded from
                                    ' the COMPANY LOGOS folder and trimmed of transparent borders.
                                    If ajz = 2 Or ajz = 3 Then

                                        'Use Company Logo based on NVRAM if it is set or occasional manual overrides if no NVRAM is given for the table
                                        If kh(tableIndex).ba <> "" Then
                                            If Not logo Is Nothing Then 'A manufacturer logo has already been found so delete it before finding a company logo
                                                logo.Dispose()
                                                logo = Nothing
                                            End If
                                            ' For an animated company logo, a .png with the same
                                            ' base name is loaded when HasCompanyLogoFile finds
                                            ' one; otherwise the animated file itself is loaded as
                                            ' a bitmap.
                                            If (LCase(Path.GetExtension(kh(tableIndex).ba)) = ".gif") Or (LCase(Path.GetExtension(kh(tableIndex).ba)) = ".apng") Then
                                                If HasCompanyLogoFile(AppPaths.amt & "\MEDIA\COMPANY LOGOS\" & Path.GetFileNameWithoutExtension(kh(tableIndex).ba) & ".png") Then
                                                    logo = TrimTransparentBorders(New Bitmap(AppPaths.amt & "\MEDIA\COMPANY LOGOS\" & Path.GetFileNameWithoutExtension(kh(tableIndex).ba) & ".png"))
                                                Else
                                                    logo = TrimTransparentBorders(New Bitmap(AppPaths.amt & "\MEDIA\COMPANY LOGOS\" & kh(tableIndex).ba))
                                                End If
                                            Else
                                                logo = TrimTransparentBorders(New Bitmap(AppPaths.amt & "\MEDIA\COMPANY LOGOS\" & kh(tableIndex).ba))
                                            End If
                                        End If

                                        ' Mode 3 falls back to the manufacturer logo when there is
                                        ' no company logo. When both exist, the manufacturer logo
                                        ' becomes secondLogo and the two are drawn side by side.
                                        If ajz = 3 Then
                                            If logo Is Nothing Then
                                                For manufacturerIndex As Integer = 0 To UBound(ajy)
                                                    If ajy(manufacturerIndex) = manufacturer Then
                                                        logo = ik(manufacturerIndex)
                                                        Exit For
                                                    End If
                                                Next
                                            Else
                                                'WPC is a company logo for collectors edition machines, so get compy logo and manufacturer logo and make a side by side image
                                                For manufacturerIndex As Integer = 0 To UBound(ajy)
                                                    ' logo and secondLogo can hold the same bitmap
                                                    ' objects as ik, so they are not disposed with the
                                                    ' canvas below.
                                                    If ajy(manufacturerIndex) = manufacturer Then
                                                        secondLogo = ik(manufacturerIndex)
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If


                                    ' With no logo, only aka still produces a cache (a trimmed
                                    ' wheel). Without aka, i keeps the source path and nothing is
                                    ' written, so the next rebuild tries again.
                                    If logo Is Nothing Then
                                        ' Apart from the ajz digit in the file name, this repeats
                                        ' the mode 0 cache step.
                                        If aka Then

                                            If cachingAnnounced = False Then
                                                WriteLog("Also Creating and Caching Wheels for Overlays")
                                                cachingAnnounced = True
                                            End If

                                            Dim wheel As Bitmap
                                            wheel = LoadTrimmedImage(kh(tableIndex).i)
                                            wheel.Save(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png", Imaging.ImageFormat.Png)
                                            wheel.Dispose()
                                            wheel = Nothing

                                            Dim savedFile As New FileInfo(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png")
                                            Dim originalFile As New FileInfo(kh(tableIndex).i)
                                            savedFile.LastWriteTime = originalFile.LastWriteTime

                                            kh(tableIndex).i = aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png"
                                        End If
                                    Else
                                        If cachingAnnounced = False Then
                                            WriteLog("Also Creating and Caching Wheels for Overlays")
                                            cachingAnnounced = True
                                        End If

                                        ' With aka the wheel is trimmed first, so the logo size
                                        ' below is based on the trimmed width.
                                        Dim wheel As Bitmap
                                        If aka = True Then
                                            wheel = LoadTrimmedImage(kh(tableIndex).i)
                                        Else
                                            wheel = New Bitmap(kh(tableIndex).i)
                                        End If
                                        ' The logo is scaled to a quarter of the wheel width. For
                                        ' a 800x400 wheel and a 400x100 logo, scale = 800 / 4 /
                                        ' 400 = 0.5, so the logo is drawn at 200x50.
                                        Dim scale As Double = wheel.Width / 4 / logo.Width
                                        Dim ratio As Double = 1
                                        Dim logoHeight As Integer = logo.Height
                                        If secondLogo Is Nothing Then
                                            ' A near-square or tall logo (height × 1.1 > width) is
                                            ' sized by its height × 1.2 instead. For example, a
                                            ' 100x100 logo on an 800-wide wheel gets scale = 200 /
                                            ' 120 ≈ 1.67.
                                            If (logo.Height * 1.1) > logo.Width Then scale = wheel.Width / 4 / (logo.Height * 1.2)
                                        Else
                                            'Side by side company and manufacturing logos
                                            Dim secondScale As Double = wheel.Width / 4 / secondLogo.Width
                                            ' When secondLogo is relatively narrower (smaller
                                            ' width-to-height ratio) than logo, both are sized so
                                            ' the two heights match the second logo's scaled
                                            ' height.
                                            If (secondLogo.Width / secondLogo.Height) < (logo.Width / logo.Height) Then
                                                logoHeight = secondLogo.Height
                                                If (secondLogo.Height * 1.1) > secondLogo.Width Then secondScale = wheel.Width / 4 / (secondLogo.Height * 1.2)
                                                Dim secondHeight As Double = secondScale * secondLogo.Height
                                                Dim firstHeight As Double = scale * logo.Height
                                                ' ratio turns logo's scale into one that gives it
                                                ' the same drawn height as secondLogo. For example,
                                                ' firstHeight 50 and secondHeight 80 give ratio 1.6.
                                                ratio = secondHeight / firstHeight
                                                Dim combinedScale As Double = scale * ratio
                                                ' Shrinks ratio by 5% per step until the two logos
                                                ' together, plus 8% spacing, fit within the wheel
                                                ' width.
                                                Do While (((logo.Width * combinedScale) + (secondLogo.Width * combinedScale)) * 1.08) > wheel.Width
                                                    ratio = ratio / 1.05
                                                    combinedScale = scale * ratio
                                                Loop
                                                scale = combinedScale
                                            Else
                                                If (logo.Height * 1.1) > logo.Width Then scale = wheel.Width / 4 / (logo.Height * 1.2)
                                            End If

                                        End If

                                        Dim canvasWidth As Integer = wheel.Width
                                        ' Extra height above the wheel is the drawn logo height ÷
                                        ' 0.75. With a 50-pixel logo that is 67 pixels, leaving
                                        ' about 17 pixels between the logo and the top of the
                                        ' wheel.
                                        Dim canvasHeight As Integer = Convert.ToInt32(wheel.Height + ((logo.Height * scale) / 0.75))
                                        Dim canvas As New Bitmap(canvasWidth, canvasHeight)
                                        Dim canvasGraphics As Graphics
                                        canvasGraphics = Graphics.FromImage(canvas)
                                        ' The wheel goes at the bottom of the canvas; the quality
                                        ' settings set after this call affect only the logo draws.
                                        canvasGraphics.DrawImage(wheel, 0, canvasHeight - wheel.Height, wheel.Width, wheel.Height)
                                        canvasGraphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                                        canvasGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                                        canvasGraphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                                        Dim logoDrawHeight As Integer = Convert.ToInt32(logo.Height * scale)
                                        ' The main logo is drawn right-aligned at the top edge,
                                        ' with scale applied to both sides.
                                        canvasGraphics.DrawImage(logo, wheel.Width - Convert.ToInt32(logo.Width * scale), 0, Convert.ToInt32(logo.Width * scale), Convert.ToInt32(logo.Height * scale))
                                        If Not secondLogo Is Nothing Then
                                            ' secondLogo is scaled to the main logo's drawn height
                                            ' and placed at the left edge. In the other
                                            ' side-by-side case, where scale was left unchanged,
                                            ' the heights match but the two logos can overlap.
                                            Dim secondRatio As Double = logoDrawHeight / secondLogo.Height
                                            canvasGraphics.DrawImage(secondLogo, 0, 0, Convert.ToInt32(secondLogo.Width * secondRatio), Convert.ToInt32(secondLogo.Height * secondRatio))
                                        End If
                                        ' The cache name is built from i while it still holds the
                                        ' source path.
                                        canvas.Save(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png", Imaging.ImageFormat.Png)

                                        ' As in the other cache steps, the source timestamp is
                                        ' copied so the cache stays current until the source
                                        ' changes.
                                        Dim savedFile As New FileInfo(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png")
                                        Dim originalFile As New FileInfo(kh(tableIndex).i)
                                        savedFile.LastWriteTime = originalFile.LastWriteTime

                                        ' i now points at the composited image.
                                        kh(tableIndex).i = aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png"

                                        ' Only the canvas, its Graphics and the wheel are
                                        ' disposed; the logo bitmaps are left alone.
                                        canvasGraphics.Dispose()
                                        canvas.Dispose()
                                        wheel.Dispose()
                                        canvasGraphics = Nothing
                                        canvas = Nothing
                                        wheel = Nothing
                                    End If

                                End If
                            Catch
                            End Try
                        End If

                    End If
                End If
            End If

            'Table Audio
            mediaFolder = mediaRoot & kh(tableIndex).u & "\Table Audio"
            ' Table audio is filled only when f is still empty, so a value already set on the
            ' entry is kept.
            If kh(tableIndex).f = "" Then kh(tableIndex).f = ResolvePath(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".mp3;.ogg;.wav")
            If kh(tableIndex).f = "" Then kh(tableIndex).f = ResolvePath(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".mp3;.ogg;.wav")

            ''''''''''ADDED FOR INSTRUCTION CARDS
            mediaFolder = AppPaths.amt & "\media\Instruction Cards\"
            ' Instruction cards are searched in one shared folder rather than a per-entry folder.
            kh(tableIndex).y = ResolvePath(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".swf;.png")
            If kh(tableIndex).y = "" Then kh(tableIndex).y = ResolvePath(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".swf;.png")

            ' q mirrors y, so both fields hold the same instruction card path after this.
            kh(tableIndex).q = kh(tableIndex).y
            ''''''''''ADDED FOR INSTRUCTION CARDS

            'Flyer Images
            For Each flyerFolder As Object In flyerFolders
                ' Each flyer folder is searched on its own; a table can collect up to eight
                ' flyers, one per folder.
                mediaFolder = CStr(flyerFolder)
                flyerImage = ResolvePath(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".apng;.png;.jpg")
                If flyerImage = "" Then flyerImage = ResolvePath(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".apng;.png;.jpg")
                If flyerImage <> "" Then
                    ' Appends to x with ReDim Preserve; x must already be an array because UBound
                    ' is taken of it, and new entries go after whatever it holds.
                    ReDim Preserve kh(tableIndex).x(UBound(kh(tableIndex).x) + 1)
                    kh(tableIndex).x(UBound(kh(tableIndex).x)) = flyerImage
                End If
            Next

        Next

        ' Second pass, after all searches: any entry with no playfield media takes the default i
        ' from the first ahj entry whose a equals its u, ignoring case.
        For listIndex As Integer = 0 To UBound(kh)
            For defaultIndex As Integer = 0 To UBound(ahj)
                If LCase(ahj(defaultIndex).a) = LCase(kh(listIndex).u) Then
                    ' The loop ends at the first matching ahj entry whether or not e was empty, so
                    ' only that entry's default is ever used.
                    If kh(listIndex).e = "" Then kh(listIndex).e = ahj(defaultIndex).i
                    Exit For
                End If
            Next
        Next


        If SkipMarqueCheck = True Then

            Array.Copy(kh, go, UBound(kh) + 1)

        End If

        ' Logs the elapsed milliseconds of the full rebuild, measured from startTick.
        WriteLog("Took: " & (Environment.TickCount - startTick).ToString & "ms")


    End Sub

    ' Looks up a file in the folder whose name matches the table title and extension

#End Region

End Class
