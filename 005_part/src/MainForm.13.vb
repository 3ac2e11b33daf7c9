' Matches each table entry to media files on disk and, for static wheel images, builds and caches
' composite wheel PNGs with logos drawn above them. A quick refresh re-resolves only the .e field
' of each hp entry, then rebuilds the list through AddSimpleEntry and FindMatchingEntry while
' keeping mk. A full pass walks gameList, picks a company logo into .ba, and fills one field per
' media kind by probing per-system folders under AppState.aqf & "\media\", trying the w/h pair
' before the v/g pair. After that loop, a second pass copies per-system defaults from ajq into
' fields still empty, and the elapsed milliseconds are logged.
Imports System.IO

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Fills media path fields in place on hp or gameList entries; quickRefresh picks between the
    ''' short hp pass and the full gameList pass. Nothing is returned: results live in the entry
    ''' fields, and an empty string in a field means no file was matched.
    ''' </summary>
    Private Sub MatchMediaFiles(ByVal quickRefresh As Boolean)
        ' lastSystem and tablePath persist across loop iterations, so the tablepath setting is
        ' read once per run of consecutive entries that share the same u.
        Dim lastSystem As String = "", tablePath As String = "", searchPath As String = ""
        ' Every per-system folder below is mediaRoot & entry.u & a subfolder name; for example, u
        ' = "SysA" gives ...\media\SysA\table videos\.
        Dim mediaRoot As String = AppState.aqf & "\media\"
        If quickRefresh Then
            ' Quick pass: only .e is recomputed, with the same probe order the full pass uses for
            ' gameList(i).e; no other field of hp is touched.
            For i As Integer = 0 To UBound(hp)
                ' anz selects the "desktop" folder variants for table media, and the same choice
                ' is repeated at each re-probe below so every round looks in matching folders.
                If anz Then searchPath = mediaRoot & hp(i).u & "\table videos desktop\" Else searchPath = mediaRoot & hp(i).u & "\table videos\"
                ' Probe order for .e is videos, then images, with the True flag, then videos, then
                ' images, with False. Each step tries w/h before v/g, so a True-flag image wins
                ' over a False-flag video.
                hp(i).e = ResolveMediaPathWithFallback(searchPath, hp(i).w, hp(i).h, ".mp4;.f4v", True)
                If hp(i).e = "" Then hp(i).e = ResolveMediaPathWithFallback(searchPath, hp(i).v, hp(i).g, ".mp4;.f4v", True)
                If hp(i).e = "" Then
                    If anz Then searchPath = mediaRoot & hp(i).u & "\Table Images Desktop\" Else searchPath = mediaRoot & hp(i).u & "\Table Images\"
                    If hp(i).e = "" Then hp(i).e = ResolveMediaPathWithFallback(searchPath, hp(i).w, hp(i).h, ".apng;.png;.jpg", True)
                    If hp(i).e = "" Then hp(i).e = ResolveMediaPathWithFallback(searchPath, hp(i).v, hp(i).g, ".apng;.png;.jpg", True)
                End If
                ' This second round with the False flag is reached only when both True-flag rounds
                ' left .e empty.
                If hp(i).e = "" Then
                    If anz Then searchPath = mediaRoot & hp(i).u & "\table videos desktop\" Else searchPath = mediaRoot & hp(i).u & "\table videos\"
                    hp(i).e = ResolveMediaPathWithFallback(searchPath, hp(i).w, hp(i).h, ".mp4;.f4v", False)
                    If hp(i).e = "" Then hp(i).e = ResolveMediaPathWithFallback(searchPath, hp(i).v, hp(i).g, ".mp4;.f4v", False)
                End If
                If hp(i).e = "" Then
                    If anz Then searchPath = mediaRoot & hp(i).u & "\Table Images Desktop\" Else searchPath = mediaRoot & hp(i).u & "\Table Images\"
                    If hp(i).e = "" Then hp(i).e = ResolveMediaPathWithFallback(searchPath, hp(i).w, hp(i).h, ".apng;.png;.jpg", False)
                    If hp(i).e = "" Then hp(i).e = ResolveMediaPathWithFallback(searchPath, hp(i).v, hp(i).g, ".apng;.png;.jpg", False)
                End If
            Next
            ' AddSimpleEntry(ig, ih, ii) may change mk; saving and restoring it keeps mk at its
            ' value from before the rebuild, whatever that call does to it.
            Dim savedSelection As String = mk
            AddSimpleEntry(ig, ih, ii)
            mk = savedSelection
            ' ll and lp are zeroed before FindMatchingEntry runs against the restored mk.
            ll = 0 : lp = 0 : FindMatchingEntry()
        Else
            ' cachingAnnounced makes the caching notice appear at most once per run, whichever of
            ' the three building branches reaches it first.
            Dim flyerFile As String = "", cachingAnnounced As Boolean = False
            If quickRefresh = False Then WriteLog("Finding and matching artwork and videos")
            ' The start tick is subtracted at the end to log the run time in milliseconds.
            Dim startTick As Integer = Environment.TickCount
            ' The flyer folders are probed in this list order for every game, so found flyers land
            ' in .x in the order Front, Inside1 to Inside6, Back.
            Dim flyerFolders As New ArrayList()
            flyerFolders.Add(AppState.aqf & "\media\Flyer Images\Front\")
            flyerFolders.Add(AppState.aqf & "\media\Flyer Images\Inside1\")
            flyerFolders.Add(AppState.aqf & "\media\Flyer Images\Inside2\")
            flyerFolders.Add(AppState.aqf & "\media\Flyer Images\Inside3\")
            flyerFolders.Add(AppState.aqf & "\media\Flyer Images\Inside4\")
            flyerFolders.Add(AppState.aqf & "\media\Flyer Images\Inside5\")
            flyerFolders.Add(AppState.aqf & "\media\Flyer Images\Inside6\")
            flyerFolders.Add(AppState.aqf & "\media\Flyer Images\Back\")
            ' defaultLogo takes only the file name, without folder, of the first amv entry whose a
            ' is "no image"; games with no logo match get it in .ba.
            Dim defaultLogo As String
            For j As Integer = 0 To UBound(amv)
                If amv(j).a = "no image" Then
                    defaultLogo = Path.GetFileName(amv(j).e) : Exit For
                End If
            Next
            ' Each gameList entry gets its logo and every media field in this one sweep; the ajq
            ' pass afterwards works only on fields this loop left empty.
            For i As Integer = 0 To UBound(gameList)
                ' manufacturerKey lowercases .aa and strips hyphens, spaces and dots, so "Ab-Cd
                ' Ef." becomes "abcdef" and the substring test below ignores that punctuation.
                Dim logoFound As Boolean = False, manufacturerKey As String = Replace(Replace(Replace(LCase(gameList(i).aa), "-", ""), " ", ""), ".", "")

                ' Year matching runs only when amw is set and .z is a four-character numeric
                ' string; otherwise the name-only match below decides.
                If amw AndAlso Len(gameList(i).z) = 4 AndAlso IsNumeric(gameList(i).z) Then
                    Dim manufacturer As String = Trim(LCase(gameList(i).aa)), tableYear As Integer = Integer.Parse(gameList(i).z)
                    For j As Integer = 0 To UBound(amv)
                        ' Entries with c = 0 and d = 9999999 are skipped in the year pass, so they
                        ' can match only by name in the second pass.
                        If amv(j).c = 0 And amv(j).d = 9999999 Then Continue For
                        ' The year bounds are inclusive, and b must equal the trimmed, lowercased
                        ' .aa exactly. For example, year 1992 with c = 1990, d = 1999 and b =
                        ' "abc" matches manufacturer " ABC ". The first match in amv order wins.
                        If tableYear >= amv(j).c AndAlso tableYear <= amv(j).d AndAlso amv(j).b = manufacturer Then
                            logoFound = True : gameList(i).ba = amv(j).e : Exit For
                        End If
                    Next
                End If

                ' In the name pass, an amv entry matches when its a, with hyphens, spaces and dots
                ' removed, occurs anywhere inside manufacturerKey; "ab cd" becomes "abcd" and is
                ' found in "abcdef". The first such entry in amv order wins.
                If logoFound = False Then
                    For j As Integer = 0 To UBound(amv)
                        If InStr(manufacturerKey, Replace(Replace(Replace(amv(j).a, "-", ""), " ", ""), ".", "")) > 0 Then
                            logoFound = True : gameList(i).ba = amv(j).e : Exit For
                        End If
                    Next
                    If logoFound = False Then gameList(i).ba = defaultLogo
                End If
                ' Same four-round video/image probe order for .e as in the quick pass.
                If anz Then searchPath = mediaRoot & gameList(i).u & "\table videos desktop\" Else searchPath = mediaRoot & gameList(i).u & "\table videos\"
                gameList(i).e = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.f4v", True)
                If gameList(i).e = "" Then gameList(i).e = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.f4v", True)
                If gameList(i).e = "" Then
                    If anz Then searchPath = mediaRoot & gameList(i).u & "\Table Images Desktop\" Else searchPath = mediaRoot & gameList(i).u & "\Table Images\"
                    If gameList(i).e = "" Then gameList(i).e = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", True)
                    If gameList(i).e = "" Then gameList(i).e = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", True)
                End If
                If gameList(i).e = "" Then
                    If anz Then searchPath = mediaRoot & gameList(i).u & "\table videos desktop\" Else searchPath = mediaRoot & gameList(i).u & "\table videos\"
                    gameList(i).e = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.f4v", False)
                    If gameList(i).e = "" Then gameList(i).e = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.f4v", False)
                End If
                If gameList(i).e = "" Then
                    If anz Then searchPath = mediaRoot & gameList(i).u & "\Table Images Desktop\" Else searchPath = mediaRoot & gameList(i).u & "\Table Images\"
                    If gameList(i).e = "" Then gameList(i).e = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", False)
                    If gameList(i).e = "" Then gameList(i).e = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", False)
                End If
                ' Launch audio, wheel images and the later single-folder lookups use
                ' ResolveMediaPath with one folder and no flag, trying w/h first and then v/g.
                searchPath = mediaRoot & gameList(i).u & "\launch audio\"
                gameList(i).az = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".mp3;.ogg;.wav")
                If gameList(i).az = "" Then gameList(i).az = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".mp3;.ogg;.wav")

                searchPath = mediaRoot & gameList(i).u & "\wheel images\"
                gameList(i).i = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".gif;.apng;.png")
                If gameList(i).i = "" Then gameList(i).i = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".gif;.apng;.png")
                ' Only a matched, non-animated wheel can be swapped for a cached PNG; .gif and
                ' .apng wheels keep their source path.
                If gameList(i).i <> "" Then
                    If LCase(Path.GetExtension(gameList(i).i)) <> ".gif" And LCase(Path.GetExtension(gameList(i).i)) <> ".apng" Then
                        ' Caching runs when anb is set or ana is above zero; with neither, .i
                        ' stays at the source file.
                        If anb OrElse ana > 0 Then
                            Dim rebuildCache As Boolean = False
                            ' The cache name is akt & AppState.be(t & aa) & the source base name &
                            ' ana & ".png". A base name of "Foo" with ana = 2 ends in "Foo2.png",
                            ' so each ana value keeps its own cache file.
                            If File.Exists(akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png") Then
                                Dim cachedFile As New FileInfo(akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png")
                                Dim sourceFile As New FileInfo(gameList(i).i)
                                ' The cache counts as current only when its write time equals the
                                ' source's to the microsecond (Mono keeps no finer part of a time
                                ' it sets). This holds because every write below copies
                                ' the source's time onto the cache file. Replacing the source with
                                ' either an older or a newer file triggers a rebuild.
                                If cachedFile.LastWriteTime.Ticks \ 10 = sourceFile.LastWriteTime.Ticks \ 10 Then
                                    ' The cache is current, so .i is pointed at the cached PNG and
                                    ' nothing is rebuilt.
                                    gameList(i).i = akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png"
                                Else
                                    rebuildCache = True
                                End If
                            Else
                                rebuildCache = True
                            End If
                            If rebuildCache Then
                                ' Any exception while building is swallowed and the loop moves on
                                ' to audio and the other media. Because .i is replaced only as the
                                ' last step of each branch, a failure before that leaves the
                                ' source path in .i.
                                Try
                                    ' With ana = 0, the cache holds fc of the source wheel with no
                                    ' logo added.
                                    If ana = 0 Then
                                        If cachingAnnounced = False Then WriteLog("Also Creating and Caching Wheels for Overlays") : cachingAnnounced = True
                                        Dim wheel As Bitmap = fc(gameList(i).i)
                                        ' The cache path is built from .i while it still names the
                                        ' source. The order matters: write the file, copy the
                                        ' source's time onto it, and only then overwrite .i.
                                        BitmapToFile(wheel, akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png", Imaging.ImageFormat.Png)
                                        wheel.Dispose() : wheel = Nothing
                                        Dim cachedInfo As New FileInfo(akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png")
                                        Dim sourceInfo As New FileInfo(gameList(i).i)
                                        cachedInfo.LastWriteTime = sourceInfo.LastWriteTime
                                        gameList(i).i = akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png"
                                    Else
                                        ' systemName is lowercased before the equality test
                                        ' against amz entries, so a hit needs amz to hold the
                                        ' lowercased name.
                                        Dim systemName As String = LCase(gameList(i).u)
                                        Dim logo As Bitmap = Nothing, secondLogo As Bitmap = Nothing
                                        ' With ana = 1, the sole logo is the jl image at the index
                                        ' where amz equals the system name.
                                        If ana = 1 Then
                                            For j As Integer = 0 To UBound(amz)
                                                If amz(j) = systemName Then logo = jl(j) : Exit For
                                            Next
                                        End If
                                        ' With ana = 2 or 3, the logo named by .ba is loaded from
                                        ' the COMPANY LOGOS folder through fd; an empty .ba leaves
                                        ' logo empty at this point.
                                        If ana = 2 Or ana = 3 Then
                                            If gameList(i).ba <> "" Then
                                                If Not IsNothing(logo) Then logo.Dispose() : logo = Nothing
                                                ' For a .gif or .apng company logo, a .png with the
                                                ' same base name is loaded instead when cl returns
                                                ' true for that path; otherwise the file named in
                                                ' .ba is used as is.
                                                If LCase(Path.GetExtension(gameList(i).ba)) = ".gif" Or LCase(Path.GetExtension(gameList(i).ba)) = ".apng" Then
                                                    If cl(AppState.aqf & "\MEDIA\COMPANY LOGOS\" & Path.GetFileNameWithoutExtension(gameList(i).ba) & ".png") Then
                                                        logo = fd(BitmapFromFile(AppState.aqf & "\MEDIA\COMPANY LOGOS\" & Path.GetFileNameWithoutExtension(gameList(i).ba) & ".png"))
                                                    Else
                                                        logo = fd(BitmapFromFile(AppState.aqf & "\MEDIA\COMPANY LOGOS\" & gameList(i).ba))
                                                    End If
                                                Else
                                                    logo = fd(BitmapFromFile(AppState.aqf & "\MEDIA\COMPANY LOGOS\" & gameList(i).ba))
                                                End If
                                            End If
                                            ' With ana = 3 and no company logo, the system logo
                                            ' from jl stands alone. When a company logo exists,
                                            ' the system logo becomes secondLogo, drawn beside it.
                                            If ana = 3 Then
                                                If IsNothing(logo) Then
                                                    For j As Integer = 0 To UBound(amz)
                                                        If amz(j) = systemName Then logo = jl(j) : Exit For
                                                    Next
                                                Else
                                                    For j As Integer = 0 To UBound(amz)
                                                        If amz(j) = systemName Then secondLogo = jl(j) : Exit For
                                                    Next
                                                End If
                                            End If
                                        End If
                                        ' Without any logo, a plain fc wheel is cached only when
                                        ' anb is set. Otherwise nothing is written and .i keeps
                                        ' the source path, so the cache check fails again on the
                                        ' next run.
                                        If IsNothing(logo) Then
                                            If anb = True Then
                                                If cachingAnnounced = False Then WriteLog("Also Creating and Caching Wheels for Overlays") : cachingAnnounced = True
                                                Dim plainWheel As Bitmap = fc(gameList(i).i)
                                                BitmapToFile(plainWheel, akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png", Imaging.ImageFormat.Png)
                                                plainWheel.Dispose() : plainWheel = Nothing
                                                Dim cachedInfo As New FileInfo(akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png")
                                                Dim sourceInfo As New FileInfo(gameList(i).i)
                                                cachedInfo.LastWriteTime = sourceInfo.LastWriteTime
                                                gameList(i).i = akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png"
                                            End If
                                        Else
                                            If cachingAnnounced = False Then WriteLog("Also Creating and Caching Wheels for Overlays") : cachingAnnounced = True
                                            Dim sourceWheel As Bitmap
                                            ' With anb set, the wheel passes through fc first;
                                            ' otherwise the file is loaded unchanged.
                                            If anb = True Then sourceWheel = fc(gameList(i).i) Else sourceWheel = BitmapFromFile(gameList(i).i)
                                            ' Logo width is first targeted at a quarter of the
                                            ' wheel width; a 400-wide wheel and a 200-wide logo
                                            ' give logoScale 0.5.
                                            Dim logoScale As Double = (sourceWheel.Width / 4) / logo.Width
                                            Dim heightRatio As Double = 1
                                            If IsNothing(secondLogo) = False Then
                                                Dim secondScale As Double = (sourceWheel.Width / 4) / secondLogo.Width
                                                ' The two logos are fitted to a common height only
                                                ' when the second logo's aspect ratio is narrower
                                                ' than the first's. Otherwise the second logo is
                                                ' still drawn later, scaled to the first logo's
                                                ' drawn height.
                                                If (secondLogo.Width / secondLogo.Height) < (logo.Width / logo.Height) Then
                                                    ' A near-square second logo, whose height is over
                                                    ' about 91% of its width, is sized by 1.2 times its
                                                    ' height instead of its width, which keeps it from
                                                    ' growing too tall.
                                                    If (secondLogo.Height * 1.1) > secondLogo.Width Then secondScale = (sourceWheel.Width / 4) / (secondLogo.Height * 1.2)
                                                    Dim secondHeight As Double = secondScale * secondLogo.Height, logoHeight As Double = logoScale * logo.Height
                                                    ' heightRatio makes the first logo as tall as the
                                                    ' second. For a 400-wide wheel, a 200x100 logo and a
                                                    ' 100x100 second logo: secondScale is 100/120 ≈
                                                    ' 0.833, the heights are 83.3 and 50, heightRatio ≈
                                                    ' 1.667 and combinedScale ≈ 0.833.
                                                    heightRatio = secondHeight / logoHeight
                                                    Dim combinedScale As Double = logoScale * heightRatio
                                                    ' Both logos shrink by a factor of 1.05 per step
                                                    ' until their combined width plus 8% fits the wheel.
                                                    ' In the example, (200+100) × 0.833 × 1.08 = 270,
                                                    ' which is under 400, so no step runs.
                                                    While ((logo.Width * combinedScale) + (secondLogo.Width * combinedScale)) * 1.08 > sourceWheel.Width
                                                        heightRatio /= 1.05 : combinedScale = logoScale * heightRatio
                                                    End While
                                                    logoScale = combinedScale
                                                ElseIf (logo.Height * 1.1) > logo.Width Then
                                                    logoScale = (sourceWheel.Width / 4) / (logo.Height * 1.2)
                                                End If
                                            Else
                                                If (logo.Height * 1.1) > logo.Width Then logoScale = (sourceWheel.Width / 4) / (logo.Height * 1.2)
                                            End If
                                            ' The canvas keeps the wheel width and adds a strip on
                                            ' top of logo height divided by 0.75, so the drawn
                                            ' logo fills three quarters of the strip; an 83.3-tall
                                            ' logo adds about 111 pixels.
                                            Dim canvasWidth As Integer = sourceWheel.Width, canvasHeight As Integer = Convert.ToInt32(sourceWheel.Height + (logo.Height * logoScale / 0.75))
                                            Dim canvas As New Bitmap(canvasWidth, canvasHeight), canvasGraphics As Graphics = Graphics.FromImage(canvas)
                                            ' The wheel is drawn at the bottom of the canvas at
                                            ' its own size. The quality settings that follow
                                            ' affect only the scaled logo draws after them.
                                            canvasGraphics.DrawImage(sourceWheel, 0, canvasHeight - sourceWheel.Height, sourceWheel.Width, sourceWheel.Height)
                                            canvasGraphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                                            canvasGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                                            canvasGraphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                                            Dim logoDrawnHeight As Integer = Convert.ToInt32(logo.Height * logoScale)
                                            ' The first logo is right-aligned at the top edge; in
                                            ' the example it is about 167x83 at x = 233.
                                            canvasGraphics.DrawImage(logo, sourceWheel.Width - Convert.ToInt32(logo.Width * logoScale), 0, Convert.ToInt32(logo.Width * logoScale), Convert.ToInt32(logo.Height * logoScale))
                                            If IsNothing(secondLogo) = False Then
                                                ' The second logo is scaled to the first logo's
                                                ' rounded drawn height and placed at the top left;
                                                ' 83/100 gives an 83x83 draw at 0,0.
                                                Dim secondLogoScale As Double = logoDrawnHeight / secondLogo.Height
                                                canvasGraphics.DrawImage(secondLogo, 0, 0, Convert.ToInt32(secondLogo.Width * secondLogoScale), Convert.ToInt32(secondLogo.Height * secondLogoScale))
                                            End If
                                            ' The canvas is written under the same cache name the
                                            ' freshness check looks for; the source time is then
                                            ' copied onto it and .i is switched to it.
                                            BitmapToFile(canvas, akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png", Imaging.ImageFormat.Png)
                                            Dim cachedInfo As New FileInfo(akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png")
                                            Dim sourceInfo As New FileInfo(gameList(i).i)
                                            cachedInfo.LastWriteTime = sourceInfo.LastWriteTime
                                            gameList(i).i = akt & AppState.be(gameList(i).t & gameList(i).aa) & Path.GetFileNameWithoutExtension(gameList(i).i) & ana.ToString() & ".png"
                                            canvasGraphics.Dispose() : canvas.Dispose() : sourceWheel.Dispose()
                                            canvasGraphics = Nothing : canvas = Nothing : sourceWheel = Nothing
                                        End If
                                    End If
                                Catch
                                End Try
                            End If
                        End If
                    End If
                End If

                searchPath = mediaRoot & gameList(i).u & "\Table Audio"
                ' .f is filled only when it is still empty, so a value already set on the entry is
                ' kept.
                If gameList(i).f = "" Then gameList(i).f = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".mp3;.ogg;.wav")
                If gameList(i).f = "" Then gameList(i).f = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".mp3;.ogg;.wav")
                ' Instruction cards, like the gameplay, tutorial and promo videos below, come from
                ' shared folders under AppState.aqf\media with no per-system u part.
                searchPath = AppState.aqf & "\media\Instruction Cards\"
                gameList(i).y = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".swf;.png")
                If gameList(i).y = "" Then gameList(i).y = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".swf;.png")
                ' .q receives the same instruction card path as .y.
                gameList(i).q = gameList(i).y
                searchPath = AppState.aqf & "\media\GamePlay Videos\"
                ' .url is among the accepted extensions for gameplay, tutorial and promo videos.
                gameList(i).ac = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.url")
                If gameList(i).ac = "" Then gameList(i).ac = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.url")
                searchPath = AppState.aqf & "\media\tutorial Videos\"
                gameList(i).ad = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.url")
                If gameList(i).ad = "" Then gameList(i).ad = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.url")
                searchPath = AppState.aqf & "\media\Promo Videos\"
                gameList(i).ae = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.url")
                If gameList(i).ae = "" Then gameList(i).ae = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.url")
                If ajo = True Then
                    ' The tablepath setting is read under key t but cached by u, so within one
                    ' call a new read happens only when u differs from the previous entry's.
                    If gameList(i).u <> lastSystem Then tablePath = SettingStore.a(gameList(i).t, "tablepath", "") : lastSystem = gameList(i).u
                    searchPath = tablePath
                    gameList(i).k = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".directb2s", False)
                    If gameList(i).k = "" Then gameList(i).k = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".directb2s", False)
                    ' A found .directb2s is stored as tablePath & "---FF---" & base name &
                    ' ".directb2s" rather than as the resolved path itself. The Backglass folders
                    ' are tried only if .k is still empty.
                    If gameList(i).k <> "" Then gameList(i).k = tablePath & "---FF---" & Path.GetFileNameWithoutExtension(gameList(i).k) & ".directb2s"
                End If
                ' Backglass falls back in the same four-round order as table media: videos with
                ' True, images with True, videos with False, images with False.
                If gameList(i).k = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\Backglass Videos\"
                    gameList(i).k = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.f4v;.flv", True)
                    If gameList(i).k = "" Then gameList(i).k = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.f4v;.flv", True)
                End If
                If gameList(i).k = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\Backglass Images\"
                    gameList(i).k = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", True)
                    If gameList(i).k = "" Then gameList(i).k = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", True)
                End If
                If gameList(i).k = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\Backglass Videos\"
                    gameList(i).k = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.f4v;.flv", False)
                    If gameList(i).k = "" Then gameList(i).k = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.f4v;.flv", False)
                End If
                If gameList(i).k = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\Backglass Images\"
                    gameList(i).k = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", False)
                    If gameList(i).k = "" Then gameList(i).k = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", False)
                End If
                ' .l is looked up in Backglass Images independently of what .k became, so both can
                ' name the same image.
                searchPath = mediaRoot & gameList(i).u & "\Backglass Images\"
                gameList(i).l = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg")
                If gameList(i).l = "" Then gameList(i).l = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg")
                searchPath = mediaRoot & gameList(i).u & "\DMD Videos\"
                ' DMD (.m), FullDMD (.s), topper (.o) and Real DMD (.r) follow the same four-round
                ' video/image order.
                gameList(i).m = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.f4v;.flv", True)
                If gameList(i).m = "" Then gameList(i).m = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.f4v;.flv", True)
                If gameList(i).m = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\DMD Images\"
                    gameList(i).m = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", True)
                    If gameList(i).m = "" Then gameList(i).m = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", True)
                End If
                If gameList(i).m = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\DMD Videos\"
                    gameList(i).m = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.f4v;.flv", False)
                    If gameList(i).m = "" Then gameList(i).m = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.f4v;.flv", False)
                End If
                If gameList(i).m = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\DMD Images\"
                    gameList(i).m = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", False)
                    If gameList(i).m = "" Then gameList(i).m = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", False)
                End If
                ' .n and .p each take a plain image lookup from the DMD and topper image folders,
                ' apart from .m and .o.
                searchPath = mediaRoot & gameList(i).u & "\DMD Images\"
                gameList(i).n = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg")
                If gameList(i).n = "" Then gameList(i).n = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg")
                searchPath = mediaRoot & gameList(i).u & "\FullDMD Videos\"
                gameList(i).s = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.f4v;.flv", True)
                If gameList(i).s = "" Then gameList(i).s = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.f4v;.flv", True)
                If gameList(i).s = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\FullDMD Images\"
                    gameList(i).s = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", True)
                    If gameList(i).s = "" Then gameList(i).s = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", True)
                End If
                If gameList(i).s = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\FullDMD Videos\"
                    gameList(i).s = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.f4v;.flv", False)
                    If gameList(i).s = "" Then gameList(i).s = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.f4v;.flv", False)
                End If
                If gameList(i).s = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\FullDMD Images\"
                    gameList(i).s = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", False)
                    If gameList(i).s = "" Then gameList(i).s = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", False)
                End If
                searchPath = mediaRoot & gameList(i).u & "\topper Videos\"
                gameList(i).o = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.f4v;.flv", True)
                If gameList(i).o = "" Then gameList(i).o = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.f4v;.flv", True)
                If gameList(i).o = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\topper Images\"
                    gameList(i).o = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", True)
                    If gameList(i).o = "" Then gameList(i).o = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", True)
                End If
                If gameList(i).o = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\topper Videos\"
                    gameList(i).o = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.f4v;.flv", False)
                    If gameList(i).o = "" Then gameList(i).o = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.f4v;.flv", False)
                End If
                If gameList(i).o = "" Then
                    searchPath = mediaRoot & gameList(i).u & "\topper Images\"
                    gameList(i).o = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", False)
                    If gameList(i).o = "" Then gameList(i).o = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", False)
                End If
                searchPath = mediaRoot & gameList(i).u & "\Topper Images\"
                gameList(i).p = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg")
                If gameList(i).p = "" Then gameList(i).p = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg")
                ' ala switches all four Real DMD rounds to the Color folders, and the ajq fallback
                ' below uses h instead of g under the same setting.
                If ala = True Then
                    searchPath = mediaRoot & gameList(i).u & "\Real DMD Color Videos\"
                Else
                    searchPath = mediaRoot & gameList(i).u & "\Real DMD Videos\"
                End If
                gameList(i).r = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.f4v;.flv;.avi", True)
                If gameList(i).r = "" Then gameList(i).r = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.f4v;.flv;.avi", True)
                If gameList(i).r = "" Then
                    If ala = True Then
                        searchPath = mediaRoot & gameList(i).u & "\Real DMD Color Images\"
                    Else
                        searchPath = mediaRoot & gameList(i).u & "\Real DMD Images\"
                    End If
                    gameList(i).r = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", True)
                    If gameList(i).r = "" Then gameList(i).r = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", True)
                End If
                If gameList(i).r = "" Then
                    If ala = True Then
                        searchPath = mediaRoot & gameList(i).u & "\Real DMD Color Videos\"
                    Else
                        searchPath = mediaRoot & gameList(i).u & "\Real DMD Videos\"
                    End If
                    gameList(i).r = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".mp4;.m4v;.f4v;.flv;.avi", False)
                    If gameList(i).r = "" Then gameList(i).r = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".mp4;.m4v;.f4v;.flv;.avi", False)
                End If
                If gameList(i).r = "" Then
                    If ala = True Then
                        searchPath = mediaRoot & gameList(i).u & "\Real DMD Color Images\"
                    Else
                        searchPath = mediaRoot & gameList(i).u & "\Real DMD Images\"
                    End If
                    gameList(i).r = ResolveMediaPathWithFallback(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg", False)
                    If gameList(i).r = "" Then gameList(i).r = ResolveMediaPathWithFallback(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg", False)
                End If
                ' Each flyer folder contributes at most one file per game, found with w/h first
                ' and then v/g.
                For Each searchPath In flyerFolders
                    flyerFile = ResolveMediaPath(searchPath, gameList(i).w, gameList(i).h, ".apng;.png;.jpg")
                    If flyerFile = "" Then flyerFile = ResolveMediaPath(searchPath, gameList(i).v, gameList(i).g, ".apng;.png;.jpg")
                    If flyerFile <> "" Then
                        ' Each found flyer grows .x by one while keeping earlier entries. This
                        ' relies on .x already being an array, since UBound on Nothing throws.
                        ReDim Preserve gameList(i).x(UBound(gameList(i).x) + 1)
                        gameList(i).x(UBound(gameList(i).x)) = flyerFile
                    End If
                Next
            Next
            ' In the second pass, the first ajq entry whose a equals u, ignoring case, supplies
            ' defaults for .e, .k, .o and .m where they are still empty.
            For i As Integer = 0 To UBound(gameList)
                For j As Integer = 0 To UBound(ajq)
                    If LCase(ajq(j).a) = LCase(gameList(i).u) Then
                        If gameList(i).e = "" Then gameList(i).e = ajq(j).i
                        If gameList(i).k = "" Then gameList(i).k = ajq(j).l
                        If gameList(i).o = "" Then gameList(i).o = ajq(j).j
                        If gameList(i).m = "" Then gameList(i).m = ajq(j).e
                        ' .r is filled from ajq only when it is still empty; either way, the first
                        ' matching ajq entry ends the search.
                        If gameList(i).r <> "" Then Exit For
                        If ala Then
                            gameList(i).r = ajq(j).h : Exit For
                        Else
                            gameList(i).r = ajq(j).g : Exit For
                        End If
                    End If
                Next
            Next

            If quickRefresh = True Then Array.Copy(gameList, hp, UBound(gameList) + 1)
            ' Logs the milliseconds elapsed since startTick.
            WriteLog("Took: " & (Environment.TickCount - startTick).ToString() & "ms")
        End If
    End Sub
End Class
