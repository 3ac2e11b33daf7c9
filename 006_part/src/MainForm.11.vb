Imports System.IO

Partial Public Class MainForm
    Inherits Form

#Region "Rescan Media Media Threading"

    Private Sub RebuildMediaList(ByVal SkipMarqueCheck As Boolean)

        Dim mediaFolder As String = ""
        Dim mediaRoot As String = AppPaths.amt & "\media\"

        ' This pass resolves only e for go and returns early, leaving logos, wheels, audio, cards
        ' and flyers as they are.
        If SkipMarqueCheck = True Then
            For gameIndex As Integer = 0 To UBound(go)
                If Not aks Then
                    mediaFolder = mediaRoot & go(gameIndex).u & "\table videos\"
                Else
                    mediaFolder = mediaRoot & go(gameIndex).u & "\table videos desktop\"
                End If

                go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).w, go(gameIndex).h, ".mp4;.f4v", True)
                If go(gameIndex).e = "" Then go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).v, go(gameIndex).g, ".mp4;.f4v", True)
                If go(gameIndex).e = "" Then
                    If Not aks Then
                        mediaFolder = mediaRoot & go(gameIndex).u & "\Table Images\"
                    Else
                        mediaFolder = mediaRoot & go(gameIndex).u & "\Table Images Desktop\"
                    End If

                    If go(gameIndex).e = "" Then go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).w, go(gameIndex).h, ".apng;.png;.jpg", True)
                    If go(gameIndex).e = "" Then go(gameIndex).e = ResolvePathInDirs(mediaFolder, go(gameIndex).v, go(gameIndex).g, ".apng;.png;.jpg", True)
                End If

                If go(gameIndex).e = "" Then
                    If Not aks Then
                        mediaFolder = mediaRoot & go(gameIndex).u & "\table videos\"
                    Else
                        mediaFolder = mediaRoot & go(gameIndex).u & "\table videos desktop\"
                    End If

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

            ' lj is saved around AddSimpleFilter and put back so SelectLastPlayed uses the value
            ' held before filtering.
            Dim lastPlayed As String = lj
            AddSimpleFilter(he, hf, hg)
            lj = lastPlayed
            kk = 0
            ko = 0
            SelectLastPlayed()

            Exit Sub
        End If

        Dim flyerImage As String, cachingAnnounced As Boolean
        flyerImage = ""
        cachingAnnounced = False

        If SkipMarqueCheck = False Then WriteLog("Finding and matching artwork and videos")

        Dim startTick As Integer = Environment.TickCount
        Dim flyerFolders As New ArrayList
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Front\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside1\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside2\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside3\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside4\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside5\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Inside6\")
        flyerFolders.Add(AppPaths.amt & "\media\Flyer Images\Back\")

        ' noImageLogo stays Nothing when aju has no "no image" entry, and then tables without a
        ' logo match get Nothing in ba.
        Dim noImageLogo As String = Nothing
        For logoIndex As Integer = 0 To UBound(aju)
            If aju(logoIndex).a = "no image" Then
                noImageLogo = Path.GetFileName(aju(logoIndex).e)
                Exit For
            End If
        Next

        For tableIndex As Integer = 0 To UBound(kh)

            'Select Logo by NVRAM for VP tables. Put this in kh().ba
            'Retrieve ROM name, check to see if it is for a VP table
            Dim logoFound As Boolean = False
            ' Lowercases the title and drops hyphens, spaces and dots, so "Attack-From Mars"
            ' becomes "attackfrommars".
            Dim searchTitle As String = Replace(Replace(Replace(LCase(kh(tableIndex).aa), "-", ""), " ", ""), ".", "")
            If ajv Then
                ' A ROM code is used only when z is exactly four characters and numeric. A match
                ' also needs the code inside c..d inclusive and b equal to the trimmed lowercase
                ' title, and the first such entry wins.
                If Len(kh(tableIndex).z) = 4 Then
                    If IsNumeric(kh(tableIndex).z) = True Then
                        Dim romName As String = Trim(LCase(kh(tableIndex).aa))
                        Dim romCode As Integer = Integer.Parse(kh(tableIndex).z)
                        For logoIndex As Integer = 0 To UBound(aju)
                            ' An entry spanning 0 to 9999999 is treated as having no ROM code
                            ' range and is left to the title search below.
                            If (aju(logoIndex).c = 0) And (aju(logoIndex).d = 9999999) Then
                                'Do Nothing
                            Else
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

            If logoFound = False Then
                'Continue search for table file title matching against roms names, against this company name
                For logoIndex As Integer = 0 To UBound(aju)
                    ' The first aju entry whose name occurs anywhere in the title wins. The name
                    ' is stripped the same way but not lowercased, and the order of aju decides
                    ' between overlapping names.
                    If InStr(searchTitle, Replace(Replace(Replace(aju(logoIndex).a, "-", ""), " ", ""), ".", "")) > 0 Then
                        logoFound = True
                        kh(tableIndex).ba = aju(logoIndex).e
                        Exit For
                    End If
                Next

                If logoFound = False Then kh(tableIndex).ba = noImageLogo

            End If

            If Not aks Then
                mediaFolder = mediaRoot & kh(tableIndex).u & "\table videos\"
            Else
                mediaFolder = mediaRoot & kh(tableIndex).u & "\table videos desktop\"
            End If

            ' Lookups with the last argument True run over videos and then images before any
            ' lookup with False, so a True-pass image wins over a False-pass video. In each step
            ' the w/h pair is tried before the v/g pair.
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


            mediaFolder = mediaRoot & kh(tableIndex).u & "\launch audio\"
            kh(tableIndex).az = ResolvePath(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".mp3;.ogg;.wav")
            If kh(tableIndex).az = "" Then kh(tableIndex).az = ResolvePath(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".mp3;.ogg;.wav")

            mediaFolder = mediaRoot & kh(tableIndex).u & "\wheel images\"
            kh(tableIndex).i = ResolvePath(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".gif;.apng;.png")
            If kh(tableIndex).i = "" Then kh(tableIndex).i = ResolvePath(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".gif;.apng;.png")

            'If a wheel image is found, check to see if a cached high resolution version is enabled and already exists
            If kh(tableIndex).i <> "" Then
                ' GIF and APNG wheels are never cached or given a logo, and are used as found.
                If LCase(Path.GetExtension(kh(tableIndex).i)) <> ".gif" And LCase(Path.GetExtension(kh(tableIndex).i)) <> ".apng" Then
                    If (aka = True) Or (ajz > 0) Then
                        Dim needsCache As Boolean = False
                        ' The cache name is aik, then AppPaths.au of t and aa, then the wheel's
                        ' base name, then ajz and ".png". For wheel "alpha.png" at ajz 2 the name
                        ' ends in "alpha2.png", so each ajz mode keeps its own cached file.
                        If File.Exists(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png") = True Then
                            Dim cachedFile As New FileInfo(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png")
                            Dim sourceFile As New FileInfo(kh(tableIndex).i)
                            ' A cached wheel counts as current only when its LastWriteTime equals
                            ' the source wheel's. Every save below copies the source time onto the
                            ' new file so this test holds, and touching the source forces a
                            ' rebuild.
                            If cachedFile.LastWriteTime = sourceFile.LastWriteTime Then
                                kh(tableIndex).i = aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png"
                            Else
                                needsCache = True
                            End If
                        Else
                            needsCache = True
                        End If

                        If needsCache = True Then
                            ' Any failure while caching is swallowed. The table keeps whatever
                            ' path i held at that point, usually the source wheel.
                            Try
                                ' ajz 0 is reached only when aka is set, and caches the trimmed
                                ' wheel alone.
                                If ajz = 0 Then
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

                                    ' i must still hold the source wheel path up to here, because
                                    ' the cache file name and originalFile above are both derived
                                    ' from it. It is switched to the cached PNG only after the
                                    ' timestamp is copied.
                                    kh(tableIndex).i = aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png"
                                Else
                                    Dim manufacturer As String = LCase(kh(tableIndex).u)
                                    Dim logo As Bitmap = Nothing
                                    Dim secondLogo As Bitmap = Nothing
                                    If ajz = 1 Then
                                        For manufacturerIndex As Integer = 0 To UBound(ajy)
                                            If ajy(manufacturerIndex) = manufacturer Then
                                                ' This bitmap stays owned by ik and is reused for
                                                ' every table of the same manufacturer, so it is not
                                                ' disposed after drawing.
                                                logo = ik(manufacturerIndex)
                                                Exit For
                                            End If
                                        Next

                                    End If
                                    If ajz = 2 Or ajz = 3 Then

                                        'Use Company Logo based on NVRAM if it is set or occasional manual overrides if no NVRAM is given for the table
                                        If kh(tableIndex).ba <> "" Then
                                            If Not logo Is Nothing Then 'A manufacturer logo has already been found so delete it before finding a company logo
                                                logo.Dispose()
                                                logo = Nothing
                                            End If
                                            ' For GIF or APNG company logos, a PNG with the same
                                            ' base name is preferred when HasCompanyLogoFile finds
                                            ' one.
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

                                        ' Mode 3 falls back to the manufacturer logo when no
                                        ' company logo is set. When one is set, the manufacturer
                                        ' logo is added beside it as secondLogo.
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
                                                    If ajy(manufacturerIndex) = manufacturer Then
                                                        secondLogo = ik(manufacturerIndex)
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If


                                    ' With no logo and aka off, nothing is cached and i keeps the
                                    ' source wheel.
                                    If logo Is Nothing Then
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

                                        Dim wheel As Bitmap
                                        If aka = True Then
                                            wheel = LoadTrimmedImage(kh(tableIndex).i)
                                        Else
                                            wheel = New Bitmap(kh(tableIndex).i)
                                        End If
                                        ' Logos are sized to a quarter of the wheel width. A
                                        ' 400-wide logo on an 800-wide wheel gets scale 0.5 and is
                                        ' drawn 200 wide.
                                        Dim scale As Double = wheel.Width / 4 / logo.Width
                                        Dim ratio As Double = 1
                                        Dim logoHeight As Integer = logo.Height
                                        If secondLogo Is Nothing Then
                                            ' A tall logo, whose height times 1.1 exceeds its
                                            ' width, is sized so 1.2 times its height fits that
                                            ' quarter. A 200x300 logo on an 800 wheel gets
                                            ' 200/360, about 0.556, and is drawn about 111x167.
                                            If (logo.Height * 1.1) > logo.Width Then scale = wheel.Width / 4 / (logo.Height * 1.2)
                                        Else
                                            'Side by side company and manufacturing logos
                                            Dim secondScale As Double = wheel.Width / 4 / secondLogo.Width
                                            ' Only when the second logo has the narrower aspect is
                                            ' the first logo rescaled to the second's drawn
                                            ' height. Otherwise the first keeps its own size and
                                            ' the second is matched to its height when drawn.
                                            If (secondLogo.Width / secondLogo.Height) < (logo.Width / logo.Height) Then
                                                logoHeight = secondLogo.Height
                                                If (secondLogo.Height * 1.1) > secondLogo.Width Then secondScale = wheel.Width / 4 / (secondLogo.Height * 1.2)
                                                Dim secondHeight As Double = secondScale * secondLogo.Height
                                                Dim firstHeight As Double = scale * logo.Height
                                                ratio = secondHeight / firstHeight
                                                Dim combinedScale As Double = scale * ratio
                                                ' Shrinks both logos in steps of 1.05 until their
                                                ' widths at combinedScale, plus 8 percent, fit
                                                ' within the wheel width.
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
                                        ' The band above the wheel is the scaled logo height
                                        ' divided by 0.75. An 800x300 wheel with a logo scaled to
                                        ' 166.7 tall gives 300 + 222.2, a canvas 522 tall, with
                                        ' the wheel drawn at the bottom.
                                        Dim canvasHeight As Integer = Convert.ToInt32(wheel.Height + ((logo.Height * scale) / 0.75))
                                        Dim canvas As New Bitmap(canvasWidth, canvasHeight)
                                        Dim canvasGraphics As Graphics
                                        canvasGraphics = Graphics.FromImage(canvas)
                                        ' The wheel is drawn at its own size before the quality
                                        ' settings are applied, so they affect only the scaled
                                        ' logos drawn after.
                                        canvasGraphics.DrawImage(wheel, 0, canvasHeight - wheel.Height, wheel.Width, wheel.Height)
                                        canvasGraphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                                        canvasGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                                        canvasGraphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                                        Dim logoDrawHeight As Integer = Convert.ToInt32(logo.Height * scale)
                                        ' The first logo sits in the top right corner, and the
                                        ' second logo, if any, in the top left.
                                        canvasGraphics.DrawImage(logo, wheel.Width - Convert.ToInt32(logo.Width * scale), 0, Convert.ToInt32(logo.Width * scale), Convert.ToInt32(logo.Height * scale))
                                        If Not secondLogo Is Nothing Then
                                            Dim secondRatio As Double = logoDrawHeight / secondLogo.Height
                                            canvasGraphics.DrawImage(secondLogo, 0, 0, Convert.ToInt32(secondLogo.Width * secondRatio), Convert.ToInt32(secondLogo.Height * secondRatio))
                                        End If
                                        canvas.Save(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png", Imaging.ImageFormat.Png)

                                        Dim savedFile As New FileInfo(aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png")
                                        Dim originalFile As New FileInfo(kh(tableIndex).i)
                                        savedFile.LastWriteTime = originalFile.LastWriteTime

                                        kh(tableIndex).i = aik & AppPaths.au(kh(tableIndex).t & kh(tableIndex).aa) & Path.GetFileNameWithoutExtension(kh(tableIndex).i) & ajz.ToString & ".png"

                                        ' logo and secondLogo are not disposed here, because
                                        ' entries taken from ik are shared.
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
            ' Unlike the other fields, f is filled only when empty, so a value already held is
            ' kept.
            If kh(tableIndex).f = "" Then kh(tableIndex).f = ResolvePath(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".mp3;.ogg;.wav")
            If kh(tableIndex).f = "" Then kh(tableIndex).f = ResolvePath(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".mp3;.ogg;.wav")

            ''''''''''ADDED FOR INSTRUCTION CARDS
            mediaFolder = AppPaths.amt & "\media\Instruction Cards\"
            kh(tableIndex).y = ResolvePath(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".swf;.png")
            If kh(tableIndex).y = "" Then kh(tableIndex).y = ResolvePath(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".swf;.png")

            kh(tableIndex).q = kh(tableIndex).y
            ''''''''''ADDED FOR INSTRUCTION CARDS

            'Flyer Images
            For Each flyerFolder As Object In flyerFolders
                mediaFolder = CStr(flyerFolder)
                flyerImage = ResolvePath(mediaFolder, kh(tableIndex).w, kh(tableIndex).h, ".apng;.png;.jpg")
                If flyerImage = "" Then flyerImage = ResolvePath(mediaFolder, kh(tableIndex).v, kh(tableIndex).g, ".apng;.png;.jpg")
                If flyerImage <> "" Then
                    ' x must already be an array, possibly empty, since UBound fails on Nothing.
                    ' At most one flyer per folder is appended to what x holds, in the order
                    ' Front, Inside1 to Inside6, then Back.
                    ReDim Preserve kh(tableIndex).x(UBound(kh(tableIndex).x) + 1)
                    kh(tableIndex).x(UBound(kh(tableIndex).x)) = flyerImage
                End If
            Next

        Next

        For listIndex As Integer = 0 To UBound(kh)
            For defaultIndex As Integer = 0 To UBound(ahj)
                If LCase(ahj(defaultIndex).a) = LCase(kh(listIndex).u) Then
                    ' Runs after the main loop. A table still without e takes the i of the first
                    ' ahj entry whose a equals u, ignoring case.
                    If kh(listIndex).e = "" Then kh(listIndex).e = ahj(defaultIndex).i
                    Exit For
                End If
            Next
        Next


        If SkipMarqueCheck = True Then

            Array.Copy(kh, go, UBound(kh) + 1)

        End If

        ' Subtracting TickCount values gives the right elapsed milliseconds even if the counter
        ' wraps, as long as the pass takes less than about 24.8 days.
        WriteLog("Took: " & (Environment.TickCount - startTick).ToString & "ms")


    End Sub

    ' Looks up a file in the folder whose name matches the table title and extension
    Public Function TryFindMediaFile(ByVal iFolder As String, ByVal iPrimary As String, ByVal iSecondary As String, ByRef WheelImage As String) As Boolean
        Dim tFolder As String
        ' Appending a dummy file name and taking its directory yields the folder alone,
        ' lowercased, as the cache key.
        tFolder = Path.GetDirectoryName(iFolder.ToLower & "\test.test")
        Dim tDirNameIndex As Integer = Array.BinarySearch(ht, tFolder & "|")
        iPrimary = LCase(iPrimary)

        If tDirNameIndex > -1 Then

            ' agj is reloaded from hr only when the folder differs from the last one looked up. hz
            ' turns the sorted ht position into the hr index.
            If ia <> tDirNameIndex Or ib <> tFolder Then
                ia = tDirNameIndex
                ib = tFolder
                Dim tStartIndex As Integer = hz(tDirNameIndex)
                agj = DirectCast(hr(tStartIndex), String())
            End If

            If UBound(agj) < 0 Then 'In case directory is empty
                Return False
            End If

            iSecondary = Replace(LCase(iSecondary), ".", "") & "|"

            ' Replace removes "the" anywhere in the name, not only as a leading word. The same is
            ' done to the stored entries, so the two stay comparable.
            iPrimary = iSecondary & Replace(ToAlphanumeric(iPrimary), "the", "")

            Dim Index As Integer = Array.BinarySearch(agj, iPrimary)

            If Index >= 0 Then
                WheelImage = tFolder & "\" & Split(agj(Index), Chr(0))(1)
                Return True
            Else

                Dim insertIndex As Integer = (Not Index)
                If insertIndex <= UBound(agj) Then
                    ' Entries carry Chr(0) and the file name after the key, so the entry at the
                    ' insertion point is accepted when it starts with the key. A file whose name
                    ' only begins with the title also matches, and the first in sort order wins.
                    If agj(insertIndex).StartsWith(iPrimary) = True Then
                        WheelImage = tFolder & "\" & Split(agj(insertIndex), Chr(0))(1)
                        Return True
                    End If
                End If

                Return False
            End If

        Else

            If TryOpenDirectory(tFolder) = True Then
                agj = Directory.GetFiles(tFolder)
                For i As Integer = 0 To UBound(agj)
                    agj(i) = Path.GetFileName(agj(i).ToLower)
                Next
                If UBound(agj) > 0 Then Array.Sort(Of String)(agj)
            Else
                ' A folder that cannot be opened is cached as an empty listing, so later calls for
                ' it return False without checking the disk again.
                ReDim agj(-1)
            End If


            hq.Add(agj)

            Dim tDir(UBound(agj)) As String

            For i As Integer = 0 To UBound(agj)
                ' Each entry is the extension without its dot, then "|", then the alphanumeric
                ' name with every "the" removed, then Chr(0) and the lowercase file name. Lookups
                ' build the same key, so both sides must keep this format.
                tDir(i) = Replace(Path.GetExtension(agj(i)), ".", "") & "|" & Replace(ToAlphanumeric(Path.GetFileNameWithoutExtension(agj(i))), "the", "") & Chr(0) & agj(i)
            Next

            Array.Sort(Of String)(tDir)

            ' hr and hs must always grow together, here and in HasCompanyLogoFile, so the same
            ' index addresses a folder's key and its listing.
            hr.Add(tDir)


            hs.Add(tFolder & "|")

            ht = DirectCast(hs.ToArray(GetType(String)), String())

            ReDim hy(UBound(ht))

            For xl As Integer = 0 To UBound(ht)
                ' Each hy entry starts with its ht key and carries the key's position in hs, which
                ' is also its index in hr. Sorting ht and hy the same way lets hz map a sorted ht
                ' position back to the matching hr list.
                hy(xl) = ht(xl) & Chr(0) & "00" & xl.ToString & Chr(0) & tFolder
            Next

            Array.Sort(Of String)(ht)
            Array.Sort(Of String)(hy)

            ReDim hz(UBound(ht))
            For xl As Integer = 0 To UBound(ht)
                hz(xl) = Integer.Parse(Split(hy(xl), Chr(0))(1))
            Next

            If UBound(tDir) < 0 Then 'In case directory is empty
                Return False
            End If

            iSecondary = Replace(LCase(iSecondary), ".", "") & "|"

            iPrimary = iSecondary & Replace(ToAlphanumeric(iPrimary), "the", "")

            Dim Index As Integer = Array.BinarySearch(tDir, iPrimary)

            If Index >= 0 Then
                WheelImage = tFolder & "\" & Split(tDir(Index), Chr(0))(1)
                Return True
            Else

                Dim insertIndex As Integer = (Not Index)
                If insertIndex <= UBound(tDir) Then
                    If tDir(insertIndex).StartsWith(iPrimary) = True Then
                        WheelImage = tFolder & "\" & Split(tDir(insertIndex), Chr(0))(1)
                        Return True
                    End If
                End If

                Return False
            End If
        End If
    End Function

#End Region

    Private Function HasCompanyLogoFile(ByVal iFile As String) As Boolean
        Dim tFolder As String = Path.GetDirectoryName(iFile).ToLower
        Dim tValue As Integer = 0
        ' Each folder is listed once, and later calls answer from hw without touching the disk.
        If hu.TryGetValue(tFolder & "|", tValue) Then
            ' hw holds full lowercase trimmed paths as returned by GetFiles for the lowercased
            ' folder, so iFile must spell the same path apart from case.
            Return hw.TryGetValue(LCase(Trim(iFile)), tValue)
        Else
            iFile = AppPaths.au(Path.GetFileName(iFile))

            If TryOpenDirectory(tFolder) Then
                agk = Directory.GetFiles(tFolder)
                For i As Integer = 0 To UBound(agk)
                    hw.Add(LCase(Trim(agk(i))), i)
                Next
                For i As Integer = 0 To UBound(agk)
                    agk(i) = Path.GetFileName(agk(i).ToLower)
                Next
                Array.Sort(Of String)(agk)
            Else
                ReDim agk(-1)
            End If

            hq.Add(agk)

            Dim tDir(UBound(agk)) As String

            For i As Integer = 0 To UBound(agk)
                tDir(i) = Replace(Path.GetExtension(agk(i)), ".", "") & "|" & Replace(ToAlphanumeric(Path.GetFileNameWithoutExtension(agk(i))), "the", "") & Chr(0) & agk(i)
            Next

            Array.Sort(Of String)(tDir)

            hr.Add(tDir)

            hs.Add(tFolder & "|")
            hu.Add(tFolder & "|", 7)

            ht = DirectCast(hs.ToArray(GetType(String)), String())

            ReDim hy(UBound(ht))

            For xl As Integer = 0 To UBound(ht)
                hy(xl) = ht(xl) & Chr(0) & "00" & xl.ToString & Chr(0) & tFolder
            Next

            Array.Sort(Of String)(ht)
            Array.Sort(Of String)(hy)

            ReDim hz(UBound(ht))
            For xl As Integer = 0 To UBound(ht)
                hz(xl) = Integer.Parse(Split(hy(xl), Chr(0))(1))
            Next

            Return hw.TryGetValue(LCase(Trim(iFile)), tValue)
        End If
    End Function

    Private Function TryOpenDirectory(ByRef iPath As String) As Boolean
        If Len(iPath) < 2 Then
            nr = Trim(LCase(iPath))
            ns = False
            Return ns
        Else
            ' nr and ns cache the last path checked and its result, so repeated calls for the same
            ' path skip the disk.
            If nr = Trim(LCase(iPath)) Then
                Return ns
            Else
                nr = Trim(LCase(iPath))
                ' A path that is neither UNC nor has Chr(58) as its second character is rejected
                ' without touching the disk.
                If Mid(iPath, 1, 2) <> "\\" Then
                    If Mid(iPath, 2, 1) <> Chr(58).ToString Then
                        ns = False
                        Return False
                    End If
                End If

                Try
                    If Directory.Exists(iPath) Then
                        ns = True
                        Return True
                    End If
                Catch
                End Try

                ' When the folder is missing, one attempt is made to map its drive, and then the
                ' folder is checked again.
                If TryMapNetworkDrive(iPath) Then
                    Try
                        If Directory.Exists(iPath) Then
                            ns = True
                            Return True
                        End If
                    Catch
                    End Try
                End If

                ns = False
                Return False
            End If
        End If
    End Function

    Private Function TryMapNetworkDrive(ByVal iPath As String) As Boolean
        If Len(iPath) < 2 Then
            Return False
        Else
            If Mid(iPath, 2, 1) <> Chr(58) Then
                Return False
            Else
                iPath = Mid(iPath, 1, 1)
                If InStr(nt, "---0-|" & LCase(iPath) & "---0-|") > 0 Then
                    Return False
                Else
                    Dim tRemotePath As String
                    ' The letter is recorded before the checks below, so each drive letter is
                    ' tried at most once, even when it fails or is the AppPaths.amt drive.
                    nt &= "---0-|" & LCase(iPath) & "---0-|"
                    ' The drive holding AppPaths.amt is never remapped.
                    If LCase(iPath) = Mid(LCase(AppPaths.amt), 1, 1) Then
                        Return False
                    Else
                        tRemotePath = GetLongPathName(iPath & ":")
                        If tRemotePath <> "" Then
                            ' True means a mapping was attempted, not that it succeeded, and
                            ' TryOpenDirectory checks the folder again.
                            MapNetworkDrive(tRemotePath, CChar(iPath), False, Nothing, Nothing)
                            Return True
                        Else
                            Return False
                        End If
                    End If
                End If
            End If
        End If
    End Function

End Class
