Partial Public Class MainForm

    ''' <summary>
    ''' True for "true", "on", "yes" or "1" in any letter case; False for anything else, including
    ''' empty text.
    ''' </summary>
    Private Function IsSettingOn(ByVal abF As String) As Boolean
        Dim s1 As String = LCase(abF)
        Return If((s1 = "true" OrElse s1 = "on" OrElse s1 = "yes") OrElse s1 = "1", True, False)
    End Function

    ''' <summary>
    ''' Same rule as IsSettingOn; keep the two in step.
    ''' </summary>
    Shared Function IsSettingOnStatic(ByVal abF As String) As Boolean
        Dim s1 As String = LCase(abF)
        Return If((s1 = "true" OrElse s1 = "on" OrElse s1 = "yes") OrElse s1 = "1", True, False)
    End Function

    Public Sub WriteLog(ByVal s As String)
        SyncLock logLock
            Try
                ' Each CRLF-separated part becomes its own timestamped line. The lock keeps
                ' concurrent callers from using logWriter at the same time.
                For Each sv As String In Split(s, vbCrLf)
                    WriteLogLine(sv)
                Next
            Catch
            End Try
        End SyncLock
    End Sub

    Private Sub WriteLogLine(ByVal s As String)

        Try

            ' The file is opened and closed for every line, so nothing stays locked between lines.
            ' If the LOG folder is missing or the write fails, the line is dropped silently.
            logWriter = File.AppendText(AppState.AppPath + "\log\log.txt")
            Dim dt As DateTime = DateTime.Now
            ' Timestamp is hh:mm:ss.cc with hundredths. Example: 478 ms gives Floor(47.8) = 47, so
            ' "09:05:03.47", and 5 ms gives "00".
            logWriter.WriteLine(Strings.Right("0" + dt.Hour.ToString, 2) + ":" + Strings.Right("0" + dt.Minute.ToString, 2) + ":" + Strings.Right("0" + dt.Second.ToString, 2) + "." + Strings.Right("0000" + Convert.ToInt32(Math.Floor(dt.Millisecond / 10)).ToString(), 2) + "  " + dt.ToShortDateString + ":  " + s)
            logWriter.Flush()
            logWriter.Close()
            logWriter.Dispose()

        Catch
            ' Close and Dispose are tried separately so that one failing does not skip the other.
            Try
                logWriter.Close()
            Catch
            End Try
            Try
                logWriter.Dispose()
            Catch
            End Try
        End Try


    End Sub

    Private Sub Pause(ByVal Milliseconds As Integer)
        System.Threading.Thread.Sleep(Milliseconds)
    End Sub

    ''' <summary>Temp Path with Trailing Slash</summary>
    Private Function GetDataFolder() As String
        Return Path.GetTempPath()
    End Function

    Private Function cl(ByVal iFile As String) As Boolean
        Dim tFolder As String = Path.GetDirectoryName(iFile).ToLower
        Dim tValue As Integer = 0
        ' logoFileIndex holds full lowercase trimmed paths as returned by GetFiles for the lowercased
        ' folder, so iFile is looked up as the folder joined with its name, as GetFiles joins them.
        iFile = Path.Combine(tFolder, AppState.au(Path.GetFileName(iFile)))
        ' Each folder is listed once, and later calls answer from logoFileIndex without touching the disk.
        If hu.TryGetValue(tFolder & "|", tValue) Then
            Return logoFileIndex.TryGetValue(iFile, tValue)
        Else
            If cm(tFolder) Then
                agk = Directory.GetFiles(tFolder)
                For i As Integer = 0 To UBound(agk)
                    logoFileIndex.Add(LCase(Trim(agk(i))), i)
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
                tDir(i) = Replace(Path.GetExtension(agk(i)), ".", "") & "|" & Replace(ExtractAlphanumeric(Path.GetFileNameWithoutExtension(agk(i))), "the", "") & Chr(0) & agk(i)
            Next

            Array.Sort(Of String)(tDir)

            hr.Add(tDir)

            hs.Add(tFolder & "|")
            hu.Add(tFolder & "|", 7)

            ht = DirectCast(hs.ToArray(GetType(String)), String())

            ReDim logoSortKeys(UBound(ht))

            For xl As Integer = 0 To UBound(ht)
                logoSortKeys(xl) = ht(xl) & Chr(0) & "00" & xl.ToString & Chr(0) & tFolder
            Next

            Array.Sort(Of String)(ht)
            Array.Sort(Of String)(logoSortKeys)

            ReDim logoSortIndex(UBound(ht))
            For xl As Integer = 0 To UBound(ht)
                logoSortIndex(xl) = Integer.Parse(Split(logoSortKeys(xl), Chr(0))(1))
            Next

            Return logoFileIndex.TryGetValue(LCase(Trim(iFile)), tValue)
        End If
    End Function

    Private Function cm(ByRef iPath As String) As Boolean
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
                ' A path that is not UNC, not rooted at this platform's separator and has no Chr(58)
                ' as its second character is rejected without touching the disk.
                If Mid(iPath, 1, 2) <> "\\" Then
                    If Mid(iPath, 2, 1) <> Chr(58).ToString AndAlso Mid(iPath, 1, 1) <> Path.DirectorySeparatorChar Then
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

    Public Function FindMediaFile(ByVal iFolder As String, ByVal iPrimary As String, ByVal iSecondary As String, ByRef WheelImage As String) As Boolean
        Dim tFolder As String
        ' Appending a dummy file name and taking its directory yields the folder alone,
        ' lowercased, as the cache key.
        tFolder = Path.GetDirectoryName(iFolder.ToLower & "\test.test")
        Dim tDirNameIndex As Integer = Array.BinarySearch(ht, tFolder & "|")
        iPrimary = LCase(iPrimary)

        If tDirNameIndex > -1 Then

            ' agj is reloaded from hr only when the folder differs from the last one looked up. logoSortIndex
            ' turns the sorted ht position into the hr index.
            If ia <> tDirNameIndex Or ib <> tFolder Then
                ia = tDirNameIndex
                ib = tFolder
                Dim tStartIndex As Integer = logoSortIndex(tDirNameIndex)
                agj = DirectCast(hr(tStartIndex), String())
            End If

            If UBound(agj) < 0 Then 'In case directory is empty
                Return False
            End If

            iSecondary = Replace(LCase(iSecondary), ".", "") & "|"

            ' Replace removes "the" anywhere in the name, not only as a leading word. The same is
            ' done to the stored entries, so the two stay comparable.
            iPrimary = iSecondary & Replace(ExtractAlphanumeric(iPrimary), "the", "")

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

            If cm(tFolder) = True Then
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
                tDir(i) = Replace(Path.GetExtension(agj(i)), ".", "") & "|" & Replace(ExtractAlphanumeric(Path.GetFileNameWithoutExtension(agj(i))), "the", "") & Chr(0) & agj(i)
            Next

            Array.Sort(Of String)(tDir)

            ' hr and hs must always grow together, here and in HasCompanyLogoFile, so the same
            ' index addresses a folder's key and its listing.
            hr.Add(tDir)


            hs.Add(tFolder & "|")

            ht = DirectCast(hs.ToArray(GetType(String)), String())

            ReDim logoSortKeys(UBound(ht))

            For xl As Integer = 0 To UBound(ht)
                ' Each logoSortKeys entry starts with its ht key and carries the key's position in hs, which
                ' is also its index in hr. Sorting ht and logoSortKeys the same way lets logoSortIndex map a sorted ht
                ' position back to the matching hr list.
                logoSortKeys(xl) = ht(xl) & Chr(0) & "00" & xl.ToString & Chr(0) & tFolder
            Next

            Array.Sort(Of String)(ht)
            Array.Sort(Of String)(logoSortKeys)

            ReDim logoSortIndex(UBound(ht))
            For xl As Integer = 0 To UBound(ht)
                logoSortIndex(xl) = Integer.Parse(Split(logoSortKeys(xl), Chr(0))(1))
            Next

            If UBound(tDir) < 0 Then 'In case directory is empty
                Return False
            End If

            iSecondary = Replace(LCase(iSecondary), ".", "") & "|"

            iPrimary = iSecondary & Replace(ExtractAlphanumeric(iPrimary), "the", "")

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
                    ' tried at most once, even when it fails or is the AppState.amt drive.
                    nt &= "---0-|" & LCase(iPath) & "---0-|"
                    ' The drive holding AppState.amt is never remapped.
                    If LCase(iPath) = Mid(LCase(AppState.amt), 1, 1) Then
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

    Private Sub DrawOverlays()

        ' Adds 10 per call, capped at 255; from 0 it reaches 255 after 26 calls.
        fadeAlpha += 10
        Dim jj As Boolean = If(fadeAlpha > 255, True, False)
        If jj Then
            fadeAlpha = 255
        End If
        Dim foc As Boolean = If(overlayRenderer IsNot Nothing AndAlso graphicsReady, True, False)
        If foc Then
            overlayRenderer.FillRectangle(New Rectangle(0, 0, DisplaySettings.GraphicsWidth, DisplaySettings.GraphicsHeight), StringHelper.AlphaColor(fadeAlpha))
        End If
    End Sub

    ''' <summary>
    ''' Draws exactly as DrawTextOutline does; change both together.
    ''' </summary>
    Private Sub DrawString(ByVal a As CachedTextRenderer, ByVal t As String, ByVal w As Single, ByVal h As Single, ByVal nSize As Integer, bold As Boolean, ByVal FC As Color, ByVal SC As Color)
        If Not graphicsReady Then Return
        If DisplaySettings.GraphicMode < 610 Then
            Dim hx As Integer
            Dim hy As Integer
            For hx = -2 To 2 Step 2
                For hy = -2 To 2 Step 2
                    'skip center point which will be drawn later
                    If hy <> 0 OrElse hx <> 0 Then
                        a.DrawText2(t, w + hx, h + hy, nSize, bold, SC)
                    End If
                Next hy
            Next hx

        Else

            If Not (DisplaySettings.GraphicsStretch <> 0 OrElse DisplaySettings.NoPanView) OrElse DisplaySettings.ScreenRotated Then
                Dim hx As Integer
                Dim hy As Integer
                For hx = -4 To 4 Step 4
                    For hy = -4 To 4 Step 4
                        If Not (hy = 0 AndAlso hx = 0 AndAlso (DisplaySettings.GraphicsStretch <> 0 OrElse DisplaySettings.NoPanView)) OrElse DisplaySettings.ScreenRotated Then
                            a.DrawText2(t, w + hx, h + hy, nSize, bold, SC)
                        End If
                    Next hy
                Next hx

            Else

                Dim hx As Integer
                Dim hy As Integer
                For hx = -4 To 4 Step 4
                    For hy = -4 To 4 Step 4
                        If Not (hy = 0 AndAlso hx = 0 AndAlso (DisplaySettings.GraphicsStretch <> 0 OrElse DisplaySettings.NoPanView)) OrElse DisplaySettings.ScreenRotated Then
                            a.DrawText2(t, w + hx, h + hy, nSize, bold, SC)
                        End If
                    Next hy
                Next hx

            End If
        End If
        a.DrawText(t, w, h, nSize, False, FC)

    End Sub

    Private Function dr(ByVal a As String) As Boolean
        If Len(a) < 3 Then
            Return False
        End If

        If Mid(a, 1, 2) <> "\\" AndAlso Mid(a, 2, 1) <> ":" AndAlso Mid(a, 1, 1) <> Path.DirectorySeparatorChar Then
            Return False
        End If

        Try
            If File.Exists(a) Then
                Return True
            End If
        Catch
        End Try

        Return False

    End Function

    Private Function de(ByVal a As String, ByVal c As System.Drawing.Color) As System.Drawing.Color
        ' Only 8-character input is parsed. The first two characters are skipped and alpha is
        ' always 255, so "FF102030" gives RGB 16, 32, 48. Bad hex or any other length returns c.
        If Len(a) = 8 Then
            Dim hx As Byte = 0
            Dim hy As Byte = 0
            Dim lo As Byte = 0

            Try
                hx = CByte("&H" + Mid(a, 3, 2))
                hy = CByte("&H" + Mid(a, 5, 2))
                lo = CByte("&H" + Mid(a, 7, 2))
            Catch
                Return c
            End Try


            Return System.Drawing.Color.FromArgb(255, CInt(hx), CInt(hy), CInt(lo))
        Else
            Return c
        End If

    End Function

    ''' <summary>
    ''' False hides the pointer by saving the current Arrow and Hand cursor paths and pointing both
    ''' at BlackDot.cur. True writes the saved paths back and clears the backup. Does nothing unless
    ''' hideCursorEnabled is set, and every error is swallowed.
    ''' </summary>
    Private Sub dj(ByVal a As Boolean)

        If Not hideCursorEnabled Then Exit Sub

        Try

            ' Runs once per process: any backup still left in Software\PinballX is written back to
            ' Control Panel\Cursors and cleared before anything else. This step runs even when
            ' KeepCursor is set.
            If Not cursorsRestored Then

                If RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Arrow", "").ToString <> "" Then
                    RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Control Panel\Cursors", "Arrow", RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Arrow", "").ToString, False)
                    RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Arrow", "", True)
                End If


                If RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Hand", "").ToString <> "" Then
                    RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Control Panel\Cursors", "Hand", RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Hand", "").ToString, False)
                    RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Hand", "", True)
                End If

                cursorsRestored = True

            End If

            If AppState.KeepCursor = True Then Exit Sub




            AppState.ArrowCursor = RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Control Panel\Cursors", "Arrow", "").ToString
            AppState.HandCursor = RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Control Panel\Cursors", "Hand", "").ToString

            If AppState.ArrowCursor <> "" Then
                RegistryAccess.CreateKey(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX")
            End If


            If a = False Then

                ' This guard keeps a second hide call from overwriting the saved cursor paths in
                ' Software\PinballX with the BlackDot.cur path, which would lose the user's own
                ' cursors.
                If cursorHidden = False Then
                    If AppState.ArrowCursor <> "" Then
                        RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Arrow", AppState.ArrowCursor, True)
                    End If

                    If AppState.HandCursor <> "" Then
                        RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Hand", AppState.HandCursor, True)
                    End If

                    If AppState.ArrowCursor <> "" Then
                        RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Control Panel\Cursors", "Arrow", AppState.AppPath + "\BlackDot.cur", False)
                    End If

                    If AppState.HandCursor <> "" Then
                        RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Control Panel\Cursors", "Hand", AppState.AppPath + "\BlackDot.cur", True)
                    End If

                    AppState.SystemParametersInfo(87, 0, Nothing, 3)
                    ' Parks the pointer at seven main screen widths to the right of the origin.
                    Cursor.Position = New Point(DisplayInfo.Forms2.MainScreen.Width * 7, 0)
                    Cursor.Hide()

                    cursorHidden = True
                End If
            Else
                If cursorHidden = True Then
                    cursorHidden = False

                    AppState.ArrowCursor = RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Arrow", "").ToString
                    AppState.HandCursor = RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Hand", "").ToString

                    If AppState.ArrowCursor <> "" Then
                        RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Control Panel\Cursors", "Arrow", AppState.ArrowCursor, False)
                        RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Arrow", "", True)
                    End If

                    If AppState.HandCursor <> "" Then
                        RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Control Panel\Cursors", "Hand", AppState.HandCursor, False)
                        RegistryAccess.SetValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "Hand", "", True)
                    End If

                    AppState.SystemParametersInfo(87, 0, Nothing, 3)
                End If

                ' Show runs on every restore call, even when this method did not hide the cursor.
                Cursor.Show()
                PumpMessages()
            End If
        Catch
        End Try

    End Sub

    Private Sub DrawFatalError()
        shuttingDown = True
        exitRequested = True
        ReleaseResources()
        startupHelper.Finish(Me)
        startupHelper = Nothing

        ' Taskbar and cursor are restored only when the screen is not rotated.
        If Not DisplaySettings.ScreenRotated Then
            AppState.ShowTaskbar(True)
            dj(True)
        End If

        PumpMessages()


        Activate()
        PumpMessages()
        Refresh()

        FormBorderStyle = FormBorderStyle.Sizable
        MinimizeBox = True
        PumpMessages()
        ' The window is made sizable and minimized, with messages pumped, before the message box
        ' is shown.
        WindowState = FormWindowState.Minimized
        PumpMessages()
        PumpMessages()
        PumpMessages()
        Threading.Thread.Sleep(100)
        PumpMessages()

        MsgBox("Version Expired. Please Download New Version.", 0, Nothing)
    End Sub

    Private Sub CleanUp()

        appSection = ""
        appVisible = True
        appFocused = False

        appLaunched = False

        Dim p As Process = Process.GetCurrentProcess()
        savedPriorityClass = p.PriorityClass
        savedPriorityBoost = p.PriorityBoostEnabled

        appLoading = False

        ' ReadXmlText errors are logged, not rethrown, so the saved priority class and boost are
        ' always put back afterwards.
        Try
            ReadXmlText()
        Catch ex As Exception
            WriteLog(ex.Message + vbCrLf + ex.StackTrace)
        End Try

        appLoaded = False
        appLoading = False

        p.PriorityBoostEnabled = savedPriorityBoost
        p.PriorityClass = savedPriorityClass

    End Sub

    Private Sub StopPreview()

        Dim xx As Integer

        xx = System.Environment.TickCount
        lastTick = xx
        lastInputTick = xx
        ' lastDrawTick is set 10 ms behind the others, so checks against it see 10 ms more
        ' elapsed.
        lastDrawTick = xx - 10

    End Sub

    Private Sub dm()

        lastTick = System.Environment.TickCount
        lastInputTick = System.Environment.TickCount
        lastDrawTick = System.Environment.TickCount

    End Sub

    Private Sub ClearFolder(ByVal flder As String)

        ' Deletion is best effort. Read-only attributes are cleared before deleting, every error
        ' is ignored, and the folder itself is removed only when no subfolders remain.
        If Not cm(flder) Then
            Return
        End If

        Dim filePath As String
        Dim dir As String
        For Each filePath In Directory.GetFiles(flder)
            Try
                File.SetAttributes(filePath, FileAttributes.Normal)
            Catch
            End Try
            Try
                File.Delete(filePath)
            Catch
            End Try
        Next

        Try

            For Each dir In Directory.GetDirectories(flder)
                ClearFolder(dir)
                Try
                    For Each d As String In Directory.GetDirectories(flder)
                        ClearFolder(d)
                    Next
                Catch
                End Try
            Next

        Catch
        End Try

        Try
            If UBound(Directory.GetDirectories(flder)) < 0 Then
                Try
                    Directory.Delete(flder)
                Catch
                End Try
            End If
        Catch
        End Try


    End Sub

    Private Sub dg()


        WriteLog("Loading PlugIns")
        Dim i As Integer
        Dim s As String
        Dim bool(20) As Boolean

        ' Slots PlugIn_1 to PlugIn_20 are read; element 0 of bool stays unused.
        For i = 1 To 20
            bool(i) = SettingStore.ReadValue("PlugIn_" + (i).ToString, "Enabled", False)
        Next

        For Each s In Directory.GetFiles(AppState.AppPath + "\PlugIns", "*.dll")
            For i = 1 To 20
                ' A DLL loads once for each enabled slot whose name matches its file name,
                ' ignoring case. Two slots naming the same file load it twice.
                If bool(i) = True AndAlso SettingStore.ReadValue("PlugIn_" + (i).ToString, "name", "").ToLower = LCase(Path.GetFileName(s)) Then
                    Dim instance As New Object
                    If Config.LoadPlugin(s, instance) Then
                        ' The plugin being set up is always the last element of Plugins, and every
                        ' failure path below drops that last element again.
                        ReDim Preserve Config.Plugins(UBound(Config.Plugins) + 1)
                        Config.Plugins(UBound(Config.Plugins)) = instance

                        Dim b As Boolean = False
                        Try
                            ' Plugin details are logged before initializing. If reading them
                            ' throws, b is set and the same line is logged again after a
                            ' successful initialize.
                            Try
                                WriteLog("Loaded Plugin:" + ChrW(34) + Config.GetPluginProperty(Config.Plugins(UBound(Config.Plugins)), "Name").ToString + ChrW(34) + " Version " + Config.GetPluginProperty(Config.Plugins(UBound(Config.Plugins)), "Version").ToString + " By " + Config.GetPluginProperty(Config.Plugins(UBound(Config.Plugins)), "Author").ToString)
                            Catch
                                b = True
                            End Try
                            If Config.InitializePlugin(Config.Plugins(UBound(Config.Plugins)), "7.23", s) Then
                                If b = True Then WriteLog("Loaded Plugin:" + ChrW(34) + Config.GetPluginProperty(Config.Plugins(UBound(Config.Plugins)), "Name").ToString + ChrW(34) + " Version " + Config.GetPluginProperty(Config.Plugins(UBound(Config.Plugins)), "Version").ToString + " By " + Config.GetPluginProperty(Config.Plugins(UBound(Config.Plugins)), "Author").ToString)
                                WriteLog("PlugIn: " + ChrW(34) + Config.GetPluginProperty(Config.Plugins(UBound(Config.Plugins)), "Name").ToString + ChrW(34) + " Initialized OK")

                                Try
                                    ' PluginVersions gets an entry only for a plugin that
                                    ' initialized. On failure here both arrays lose their last
                                    ' entry.
                                    ReDim Preserve Config.PluginVersions(UBound(Config.PluginVersions) + 1)
                                    Config.PluginVersions(UBound(Config.PluginVersions)) = dh(Config.GetPluginProperty(Config.Plugins(UBound(Config.Plugins)), "PluginVersion"))
                                    WriteLog("Using Plugin System Version: " + Config.PluginVersions(UBound(Config.PluginVersions)).ToString)
                                Catch
                                    WriteLog("Exception. PlugIn Did not initialize. Invalid plugin Version. Disabling PlugIn")
                                    ReDim Preserve Config.Plugins(UBound(Config.Plugins) - 1)
                                    ReDim Preserve Config.PluginVersions(UBound(Config.PluginVersions) - 1)
                                End Try

                            Else
                                WriteLog("PlugIn Did not initialize. Disabling PlugIn")
                                ReDim Preserve Config.Plugins(UBound(Config.Plugins) - 1)
                            End If
                        Catch
                            WriteLog("Exception initializing plugin. Disabling PlugIn")
                            ReDim Preserve Config.Plugins(UBound(Config.Plugins) - 1)
                        End Try
                    Else
                        WriteLog("Could Not Load Plugin: " + i.ToString)
                    End If
                End If
            Next
        Next


    End Sub

    Public Sub dp()

        If Not File.Exists(AppState.AppPath + "\PinEmHi.ini") Then
            Exit Sub
        End If

        ' Holds at most 7001 mappings. When no mapping is found, this full-size empty array stays
        ' in place. A missing ini file leaves romMappings untouched.
        romMappings = New RomMapping(7000) {}

        Dim i As Integer = -1
        Dim f As StreamReader = File.OpenText(AppState.AppPath + "\PinEmHi.ini")
        Dim b As Boolean = False
        While Not f.EndOfStream
            Dim s As String = f.ReadLine()
            If Not b Then
                If InStr(LCase(s), "[romfind]") > 0 Then
                    b = True
                End If
            Else
                ' After the [romfind] header, every later line with exactly one "=" becomes a
                ' mapping: emulator on the left, rom on the right, both trimmed. Lines with no "="
                ' or several are skipped.
                Dim temp() As String = Split(s, "=")
                If UBound(temp) = 1 Then
                    i += 1
                    romMappings(i).Emulator = Trim(temp(0))
                    romMappings(i).Rom = Trim(temp(1))
                End If
            End If
        End While
        f.Close()

        ' High score folders are created only when at least one mapping was read, and creation
        ' errors are ignored.
        If i >= 0 Then

            If Not Directory.Exists(AppState.AppPath + "\High Scores") Then
                Try
                    EnsureDirectory(AppState.AppPath + "\High Scores")
                Catch
                End Try
            End If

            If Not Directory.Exists(AppState.AppPath + "\High Scores\Future Pinball") Then
                Try
                    EnsureDirectory(AppState.AppPath + "\High Scores\Future Pinball")
                Catch
                End Try
            End If

            If Not Directory.Exists(AppState.AppPath + "\High Scores\Visual Pinball") Then
                Try
                    EnsureDirectory(AppState.AppPath + "\High Scores\Visual Pinball")
                Catch
                End Try
            End If


            If i < 0 Then
                ReDim romMappings(0)
            Else
                ReDim Preserve romMappings(i)
            End If
        End If

    End Sub

    Public Function dh(ByVal a As Object) As Double

        Dim c As Double
        Try
            ' Comma or dot both work as the decimal mark, so "7,23" becomes 7.23. Unparseable
            ' input returns 0, because Nothing converts to 0 for a Double.
            c = Double.Parse(a.ToString.Replace(",", "."), Globalization.CultureInfo.InvariantCulture)
        Catch
            Return Nothing
        End Try

        Return c

    End Function

    Private Function MapNetworkDrive(ByVal uncPath As String, ByVal driveLetter As Char, ByVal persistent As Boolean, Optional ByVal userName As String = Nothing, Optional ByVal password As String = Nothing) As Boolean
        If String.IsNullOrEmpty(uncPath) Then
            Throw New ArgumentException("No UNC path specified", "UncPath")
        End If
        Dim NR As New NetResource
        NR.dwType = 1UI
        NR.lpLocalName = CChar(driveLetter) + ":"
        NR.lpRemoteName = uncPath
        ' Nothing makes this 0, so a non-persistent mapping passes no flags.
        Dim numtries As UInt32 = Nothing
        If persistent = True Then
            numtries = 1UI
            'Used to make sure persistent connections are created/deleted upon reboot
        End If

        Try
            ' Returns True only when the call returns 0. A nonzero result or an exception returns
            ' False.
            Dim var As UInt32 = AppState.WNetAddConnection2(NR, password, userName, numtries)
            If var <> 0 Then
                Return False
            End If
        Catch
            Return False
        End Try
        Return True
    End Function

    Public Function PostToServer(ByVal client As HttpSession, ByVal address As String, ByVal data As String) As String
        Dim s As String = ""
        ' These fields are shared by every call, so only one upload can be in flight at a time.
        oe = ""
        [of] = False
        og = False
        Dim ownClient As Boolean = client Is Nothing
        If client Is Nothing Then
            ' Handlers are attached only to a client made here. A passed-in client needs
            ' OnUploadStringCompleted attached already, or the loop below ends only through aio,
            ' agt or AppState.ans.
            client = New HttpSession(118500)
            AddHandler client.UploadProgressChanged, AddressOf OnUploadProgressChanged
            AddHandler client.UploadStringCompleted, AddressOf OnUploadStringCompleted
        End If

        client.Headers("Content-Type") = "application/x-www-form-urlencoded"
        Dim uri As Uri = New Uri(address)

        Try
            client.UploadStringAsync(uri, data)
            ' The loop polls every 5 ms. If it leaves early through aio, agt or AppState.ans, the
            ' return value is "" unless a reply has already arrived.
            Do Until [of]
                If Not (aio = False AndAlso agt = False) OrElse AppState.ans Then
                    Exit Do
                End If
                Threading.Thread.Sleep(5)
            Loop

        Catch
        End Try
        If ownClient Then client.Dispose()
        If og Then
            ' Details of e.Error are not passed on; every failure surfaces as this one message.
            Throw New Exception("Upload Exception")
        End If
        s = oe

        Return s
    End Function

    Private Sub OnUploadProgressChanged(ByVal sender As Object, ByVal e As System.Net.UploadProgressChangedEventArgs)

    End Sub

    Private Sub OnUploadStringCompleted(ByVal sender As Object, ByVal e As System.Net.UploadStringCompletedEventArgs)
        Try
            ' e.Result throws when the upload failed or was cancelled, so a cancelled upload is
            ' also reported as a failure.
            oe = e.Result
        Catch
            og = True
        End Try

        If e.Error IsNot Nothing Then
            og = True
        End If

        ' The done flag is set last so the wait loop sees oe and og already filled in.
        [of] = True
    End Sub

    Public Sub ds()
        Dim i As Integer
        Dim n As Integer
        Dim i2 As Integer
        Dim x As Integer
        Dim x2 As Integer
        Dim sAdd As String
        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        Dim t() As String
        Dim array_temp() As String

        Dim rdr As StreamReader
        ReDim amj(60)
        Dim tmp_GroupList() As GroupInfo
        ReDim tmp_GroupList(60)
        i2 = -1 'Next array value to use
        Dim files() As String = Directory.GetFiles(AppState.amt & "\Databases\Groups", "*.xml")
        For Each FF As String In files
            ' Each file adds at most one group, so at most 52 groups (indexes 0 to 51) are taken.
            ' tmp_GroupList has 61 slots.
            If i2 > 50 Then
                Exit For
            End If
            rdr = File.OpenText(FF)
            Do While rdr.EndOfStream = False
                s1 = rdr.ReadLine
                x = StringHelper.z(StringHelper.ab(s1), "<group")
                If x > 0 Then
                    'Split the name field
                    x = StringHelper.y(x, StringHelper.ab(s1), "name")
                    If x > 0 Then
                        x = StringHelper.y(x, StringHelper.ab(s1), "=")
                        If x > 0 Then
                            x = StringHelper.y(x, StringHelper.ab(s1), """") 'Start of value
                            If x > 0 Then
                                x += 1
                                x2 = StringHelper.y(x, StringHelper.ab(s1), """") 'End of value
                                If x2 > 0 Then
                                    i2 += 1
                                    s2 = StringHelper.af(s1, x, x2 - x)
                                    ' Starts empty so a group whose databases never match has no
                                    ' entries and is skipped when the group arrays are built.
                                    tmp_GroupList(i2).c = New DatabaseRef(-1) {}
                                    tmp_GroupList(i2).a = FF
                                    tmp_GroupList(i2).b = s2
                                    ' Only the first group tag in a file counts; later group lines
                                    ' in the same file are ignored.
                                    Exit Do
                                End If
                            End If
                        End If
                    End If
                End If
            Loop
            rdr.Close()
        Next
        'Build an array of database names
        n = -1
        ' The names are the loaded list files' full paths with "\" as separator, as the lookup below builds them.
        t = New String(loadedListFiles.Count - 1) {}
        For i = 0 To loadedListFiles.Count - 1
            t(i) = StringHelper.ab(Replace(loadedListFiles(i), "/", "\"))
        Next
        Array.Sort(t) 'Need to sort for "BinarySearch"

        'Each group file lists databases we need to add to the group array
        'Step through each group file and add its databases to the group's array
        For i = 0 To i2
            'Read database file into string array
            rdr = File.OpenText(tmp_GroupList(i).a)
            array_temp = StringHelper.ai(Replace(rdr.ReadToEnd, StringHelper.aqe, vbLf), vbLf)
            rdr.Close()

            ' x counts the matches for this group only and restarts at -1 for each group file.
            x = -1
            For Each s3 In array_temp
                x2 = StringHelper.z(StringHelper.ab(s3), "<database>")
                If x2 > 0 Then
                    'Split the name field
                    x2 = StringHelper.y(x2, StringHelper.ab(s3), ">") 'Start of value
                    n = StringHelper.y(x2, StringHelper.ab(s3), "<") 'End of value
                    ' There must be at least one character between ">" and "<"; an empty database
                    ' tag is ignored.
                    If n > x2 + 1 Then
                        x2 += 1
                        s1 = StringHelper.af(s3, x2, n - x2)
                        s1 = StringHelper.ag(StringHelper.ak(s1), "/", "\")
                        'Strip a leading backslash
                        If StringHelper.aa(s1) > 1 Then If StringHelper.af(s1, 1, 1) = "\" Then s1 = Mid(s1, 2)
                        'Make sure we trimmed any trailing ".xml" (just in case)
                        If StringHelper.aa(s1) > 4 Then If StringHelper.ab(StringHelper.ah(s1, 4)) = ".xml" Then s1 = StringHelper.af(s1, 1, StringHelper.aa(s1) - 4)

                        ' s2 keeps the bare name stored in the group. s1 becomes a full path used
                        ' only for the lookup, e.g. "Full Tilt" is looked up as AppState.amt &
                        ' "\Databases\Full Tilt.xml".
                        s2 = s1
                        'Should be just a filename like "Full Tilt"
                        'Add databases path+filename
                        s1 = StringHelper.ab(Replace(AppState.amt & "\Databases\" & s1 & ".xml", "/", "\"))
                        Dim bDidMatch As Boolean = False
                        ' The key goes through StringHelper.ab just as the entries of t did, so both
                        ' sides of the search are in the same form.
                        If Array.BinarySearch(t, s1) >= 0 Then
                            'A Group Name matched a Database
                            x += 1
                            ReDim Preserve tmp_GroupList(i).c(x)
                            tmp_GroupList(i).c(x).a = s2
                        End If
                    End If
                End If
            Next

        Next

        'We now have a list of groups, each with its databases.

        'Build the group arrays
        Dim q As Integer = -1
        Dim tmp_Group(600) As String
        For i = 0 To i2
            If StringHelper.ar(tmp_GroupList(i).c) >= 0 Then
                q += 1
                amj(q).b = tmp_GroupList(i).b
                amj(q).a = tmp_GroupList(i).a
                ReDim amj(q).c(StringHelper.ar(tmp_GroupList(i).c))
                sAdd = ""
                Array.Copy(tmp_GroupList(i).c, amj(q).c, StringHelper.ar(tmp_GroupList(i).c) + 1)
                ' Reusing i2 here is harmless to the outer loop: a VB For loop reads its end value
                ' (i2) once, before the first pass, so the group count it walks is fixed.
                For i2 = 0 To StringHelper.ar(amj(q).c)
                    sAdd = StringHelper.ab(amj(q).c(i2).a)
                    For x = 0 To StringHelper.ar(gameList)
                        'Find all database names and add the group
                        If gameList(x).af <> "" Then
                            If StringHelper.ab(gameList(x).a) = sAdd Then
                                gameList(x).af = tmp_GroupList(i).b
                            End If
                        End If
                    Next
                Next
            End If
        Next

        If q >= 0 Then
            'Copy the group names to the master list and resort the array (check dupes)
            Dim tmp As String()
            ' Holds every af of kh followed by each group name. Example: 10 records and 2 groups
            ' (q = 1) give 12 slots, 0 to 11.
            ReDim tmp((StringHelper.ar(gameList)) + (q + 1))
            For i = 0 To StringHelper.ar(gameList)
                tmp(i) = gameList(i).af
            Next
            For i = 0 To q
                tmp((StringHelper.ar(gameList)) + (i + 1)) = amj(i).b
            Next
            ' Sorting puts equal names next to each other, so comparing with the previous name
            ' removes duplicates. Empty names are dropped.
            Array.Sort(tmp)
            Dim lstCount As Integer = -1
            ' At most 501 distinct names fit here.
            ReDim akv(500)
            Dim lastName As String = ""
            For i = 0 To StringHelper.ar(tmp)
                If tmp(i) <> "" AndAlso tmp(i) <> lastName Then
                    lstCount += 1
                    akv(lstCount) = tmp(i)
                    lastName = tmp(i)
                End If
            Next
            ' With no names, lstCount stays -1 and akv becomes empty.
            ReDim Preserve akv(lstCount)
        End If
        ' With no linked group, q is -1 and amj ends up empty.
        ReDim Preserve amj(q)
    End Sub

    Private Function GetDefaultFontName() As String

        Dim s As String
        If iq IsNot Nothing Then
            s = iq.Families(UBound(iq.Families)).Name
        End If
        Return s

    End Function

    Public Sub OnUnhandledException(ByVal sender As Object, ByVal a As UnhandledExceptionEventArgs)
        Try
            Dim objW As StreamWriter = File.CreateText("C:\Users\CabinetUser\Documents\Error.txt")
            objW.Close()
        Catch
        End Try

        Try
        Catch
        End Try

        ' The handler never returns, so the failing thread stays here.
        Do : Loop
    End Sub

    Public Sub OnThreadException(ByVal sender As Object, ByVal a As Threading.ThreadExceptionEventArgs)
        Try
            Dim objW As StreamWriter = File.CreateText("C:\Users\CabinetUser\Documents\Error2.txt")
            objW.Close()
        Catch
        End Try

        Try
        Catch
        End Try

        Do : Loop
    End Sub

    ''' <summary>
    ''' Each game's block in the database is found by line number and regenerated with the new
    ''' rating. If nothing matches, the given entry is appended. The whole file is then rewritten
    ''' from the lines held in memory.
    ''' </summary>
    Private Sub RateTable(ByRef CACHEOBJETO As GameEntry, ByVal iROM As Integer, ByRef ROMSLISTADOS As GameEntry())

        Dim objR As StreamReader

        objR = File.OpenText(AppState.aqf & "\Databases\" & CACHEOBJETO.DatabaseName & ".xml")
        Dim F2 As Integer = 0
        Dim lNumOrg As Integer = 0
        ' The arrays hold indexes 0 to 30000. The first game lands at index 1, and index 0
        ' receives tags seen before any game. A database with more than 30000 games overruns these
        ' arrays.
        Dim MiArray(lNumOrg + 30000) As GameEntry
        Dim StartPos(lNumOrg + 30000) As Integer
        Dim EndPos(lNumOrg + 30000) As Integer
        Dim lNumRom As Integer = lNumOrg
        Dim lBuscarEstado As Integer = 0
        Dim lBuscarEstadoAND_GamesStarted As Integer = 0
        Dim strLinea As String = ""
        Dim strBuffer As String = ""
        Dim ArrayLineasLeer As New ArrayList
        Dim PreviousGroupEndPos As Integer = 0
        Dim GroupStartLine As Integer = -1
        Dim dupliArr As New ArrayList

        Do While objR.EndOfStream = False
            GroupStartLine += 1
            strLinea = objR.ReadLine
            ArrayLineasLeer.Add(strLinea)
            strBuffer = LCase(strLinea)

            ' Spaces and tabs are removed before matching, so "</ game>" also closes a block.
            ' EndPos is the line before the closing tag.
            If InStr(Replace(Replace(strBuffer, " ", ""), vbTab, ""), "</menu>") > 0 OrElse InStr(Replace(Replace(strBuffer, " ", ""), vbTab, ""), "</game>") > 0 Then

                If Not lNumRom < 0 Then
                    EndPos(lNumRom) = GroupStartLine - 1
                End If
            End If

            ' The offset counts as found when positive. A new game line also closes the previous
            ' block.
            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<game name=""")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                If Not lNumRom < 0 Then
                    EndPos(lNumRom) = GroupStartLine - 1
                End If
                PreviousGroupEndPos = GroupStartLine
                F2 += 1
                lNumRom += 1
                StartPos(lNumRom) = GroupStartLine
                ' This moves past the opening quote of name="..."; the next search finds the
                ' closing quote.
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, Chr(34)) + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, """")

                MiArray(lNumRom).DatabaseName = CACHEOBJETO.DatabaseName
                MiArray(lNumRom).GameName = DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
                MiArray(lNumRom).ShortName = MiArray(lNumRom).GameName

                MiArray(lNumRom).Media = Nothing

                ' These defaults stand unless the block has the matching tags.
                MiArray(lNumRom).HideDmd = True
                MiArray(lNumRom).HideBackglass = True
                MiArray(lNumRom).HideTopper = True
                MiArray(lNumRom).Enabled = True
                ' The short name is cut before the first "(" or "[" only when at least two
                ' characters precede it. "Attack (1980)" becomes "Attack".
                If InStr(MiArray(lNumRom).ShortName, "(") > 2 Then MiArray(lNumRom).ShortName = Trim(Mid(MiArray(lNumRom).ShortName, 1, InStr(MiArray(lNumRom).ShortName, "(") - 1))
                If InStr(MiArray(lNumRom).ShortName, "[") > 2 Then MiArray(lNumRom).ShortName = Trim(Mid(MiArray(lNumRom).ShortName, 1, InStr(MiArray(lNumRom).ShortName, "[") - 1))

                MiArray(lNumRom).FlyerFiles = New String() {}
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<description>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).Description = DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
                MiArray(lNumRom).ShortDescription = MiArray(lNumRom).Description
                If InStr(MiArray(lNumRom).ShortDescription, "(") > 2 Then MiArray(lNumRom).ShortDescription = Trim(Mid(MiArray(lNumRom).ShortDescription, 1, InStr(MiArray(lNumRom).ShortDescription, "(") - 1))
                If InStr(MiArray(lNumRom).ShortDescription, "[") > 2 Then MiArray(lNumRom).ShortDescription = Trim(Mid(MiArray(lNumRom).ShortDescription, 1, InStr(MiArray(lNumRom).ShortDescription, "[") - 1))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<manufacturer>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).Manufacturer = DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<gridposition>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).GridPosition = Replace(LCase(DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))), " ", "")
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<type>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).TableType = DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<rom>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).Rom = DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<year>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).Year = Trim(DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<hidedmd>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                ' An empty tag value counts as True.
                If lBuscarEstado = lBuscarEstadoAND_GamesStarted Then
                    MiArray(lNumRom).HideDmd = True
                Else
                    MiArray(lNumRom).HideDmd = IsSettingOn(DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)))
                End If
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<hidetopper>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                If lBuscarEstado = lBuscarEstadoAND_GamesStarted Then
                    MiArray(lNumRom).HideTopper = True
                Else
                    MiArray(lNumRom).HideTopper = IsSettingOn(DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)))
                End If
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<hidebackglass>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                If lBuscarEstado = lBuscarEstadoAND_GamesStarted Then
                    MiArray(lNumRom).HideBackglass = True
                Else
                    MiArray(lNumRom).HideBackglass = IsSettingOn(DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)))
                End If
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<rating>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                Dim sRating As String = Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)
                Dim lRating As Integer = 0
                If IsNumeric(sRating) Then
                    Try
                        lRating = Integer.Parse(sRating)
                    Catch
                    End Try
                End If
                ' Ratings that are non-numeric or outside -1 to 5 become 0.
                If lRating < -1 OrElse lRating > 5 Then lRating = 0
                ' HasRatings is set only for a non-zero rating of an entry that is not from a
                ' sublist.
                If lRating <> 0 And Not CACHEOBJETO.IsSublist Then HasRatings = True
                MiArray(lNumRom).Rating = lRating
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, LCase("SendKeysOnStart"))
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).SendKeysOnStart = DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, LCase("SendKeysOnExit"))
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).SendKeysOnExit = DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "alternateexe")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).AlternateExe = DecodeXmlApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
                ' The value is kept only if ".exe" appears after the first character.
                If InStr(LCase(MiArray(lNumRom).AlternateExe), ".exe") <= 1 Then MiArray(lNumRom).AlternateExe = ""
            End If

            lBuscarEstadoAND_GamesStarted = FindTagPosition(strBuffer, "<enabled>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                If Not IsSettingOn(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)) Then MiArray(lNumRom).Enabled = False
            End If

        Loop

        objR.Close()

        If Not lNumRom < 0 Then
            ' A last game with no closing tag ends at the file's last line.
            If EndPos(lNumRom) = 0 Then EndPos(lNumRom) = GroupStartLine

        End If
        If Not lNumRom < 0 Then
            ReDim Preserve MiArray(lNumRom)
        Else
            ReDim MiArray(-1)
        End If

        Dim lEnc As Integer
        Dim ObjetoBuscandoDuplicados As GameEntry

        For lEnc = 0 To UBound(MiArray)
            ObjetoBuscandoDuplicados = MiArray(lEnc)
            ' Entries match on description, name, manufacturer, year and database. Every match
            ' gets the new rating, not just the first.
            If CACHEOBJETO.Description = ObjetoBuscandoDuplicados.Description Then
                If CACHEOBJETO.GameName = ObjetoBuscandoDuplicados.GameName Then
                    If CACHEOBJETO.Manufacturer = ObjetoBuscandoDuplicados.Manufacturer Then
                        If CACHEOBJETO.Year = ObjetoBuscandoDuplicados.Year Then
                            If CACHEOBJETO.DatabaseName = ObjetoBuscandoDuplicados.DatabaseName Then
                                ' Only blocks with at least two lines between the game line and
                                ' EndPos are recorded for rewriting. Each record is
                                ' "start|end|index", added in file order.
                                If EndPos(lEnc) - 1 > StartPos(lEnc) Then
                                    dupliArr.Add(StartPos(lEnc).ToString() & "|" & EndPos(lEnc).ToString() & "|" & lEnc.ToString())
                                    CACHEOBJETO.Rating = iROM
                                    MiArray(lEnc).Rating = iROM
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' The in-memory list is updated even when no block in the file matched.
        For lEnc = 0 To UBound(ROMSLISTADOS)
            ObjetoBuscandoDuplicados = ROMSLISTADOS(lEnc)
            If CACHEOBJETO.Description = ObjetoBuscandoDuplicados.Description Then
                If CACHEOBJETO.GameName = ObjetoBuscandoDuplicados.GameName Then
                    If CACHEOBJETO.Manufacturer = ObjetoBuscandoDuplicados.Manufacturer Then
                        If CACHEOBJETO.Year = ObjetoBuscandoDuplicados.Year Then
                            If CACHEOBJETO.DatabaseName = ObjetoBuscandoDuplicados.DatabaseName Then
                                CACHEOBJETO.Rating = iROM
                                ROMSLISTADOS(lEnc).Rating = iROM
                            End If
                        End If
                    End If
                End If
            End If
        Next

        Dim WriteNewLines As Boolean = False
        If dupliArr.Count = 0 Then
            If Not UBound(MiArray) < 0 Then
                CACHEOBJETO.Rating = iROM
                lEnc = UBound(MiArray)
                ' With no match, the entry is added as a one-line range at the line after the last
                ' game's end. WriteNewLines then writes the original line after the new block.
                dupliArr.Add((EndPos(lEnc) + 1).ToString() & "|" & (EndPos(lEnc) + 1).ToString() & "|" & (lEnc + 1).ToString())
                ReDim Preserve MiArray(UBound(MiArray) + 1)
                lEnc = UBound(MiArray)
                MiArray(lEnc) = CACHEOBJETO
                MiArray(lEnc).Rating = iROM
                MiArray(lEnc).Enabled = True
                WriteNewLines = True
            Else
                ' An empty database is left untouched and the given entry is not added.
                Exit Sub
            End If
        End If

        For lEnc = 0 To UBound(hp)
            ObjetoBuscandoDuplicados = hp(lEnc)
            If CACHEOBJETO.Description = ObjetoBuscandoDuplicados.Description Then
                If CACHEOBJETO.GameName = ObjetoBuscandoDuplicados.GameName Then
                    If CACHEOBJETO.Manufacturer = ObjetoBuscandoDuplicados.Manufacturer Then
                        If CACHEOBJETO.Year = ObjetoBuscandoDuplicados.Year Then
                            If CACHEOBJETO.DatabaseName = ObjetoBuscandoDuplicados.DatabaseName Then
                                hp(lEnc).Rating = iROM
                            End If
                        End If
                    End If
                End If
            End If
        Next

        'START WRITE NEW CACHE
        Dim writer As StreamWriter = File.CreateText(AppState.aqf & "\Databases\" & CACHEOBJETO.DatabaseName & ".xml")
        Dim indDuplis As Integer = 0
        Dim WithinDuplicated As Boolean = False
        Dim CurrentDupliStart As Integer = 0
        Dim CurrentDupliEnd As Integer = 0

        ' The records are consumed in ascending line order and indDuplis only moves forward, so
        ' they must stay in file order. Inside a range, the regenerated block is written once at
        ' the start line and the other lines are dropped. Tags not written below are not carried
        ' over.
        For X As Integer = 0 To ArrayLineasLeer.Count - 1
            CurrentDupliStart = 0
            CurrentDupliEnd = 0
            Dim ArrayCount As Integer = 0
            If dupliArr.Count - 1 >= indDuplis Then
                CurrentDupliStart = Integer.Parse(Split(dupliArr(indDuplis).ToString(), "|")(0))
                CurrentDupliEnd = Integer.Parse(Split(dupliArr(indDuplis).ToString(), "|")(1))
                ArrayCount = Integer.Parse(Split(dupliArr(indDuplis).ToString(), "|")(2))
            End If
            If CurrentDupliEnd > 0 Then

                If X = CurrentDupliStart Then
                    WithinDuplicated = True
                End If
            End If
            ' Leaving a range is checked before the write, so the first line past it is copied as
            ' it was.
            If WithinDuplicated And X > CurrentDupliEnd Then
                WithinDuplicated = False
                'found all entries V
                'write them V
                indDuplis = indDuplis + 1
            End If
            If WithinDuplicated Then
                If X = CurrentDupliStart Then
                    'write them V
                    writer.WriteLine(vbTab & "<game name=""" & EncodeXmlApostrophes(MiArray(ArrayCount).GameName) & """>")
                    writer.WriteLine(vbTab & vbTab & "<description>" & EncodeXmlApostrophes(MiArray(ArrayCount).Description) & "</description>")
                    writer.WriteLine(vbTab & vbTab & "<rom>" & EncodeXmlApostrophes(MiArray(ArrayCount).Rom) & "</rom>")
                    writer.WriteLine(vbTab & vbTab & "<manufacturer>" & EncodeXmlApostrophes(MiArray(ArrayCount).Manufacturer) & "</manufacturer>")
                    writer.WriteLine(vbTab & vbTab & "<year>" & EncodeXmlApostrophes(MiArray(ArrayCount).Year) & "</year>")
                    writer.WriteLine(vbTab & vbTab & "<type>" & EncodeXmlApostrophes(MiArray(ArrayCount).TableType) & "</type>")
                    writer.WriteLine(vbTab & vbTab & "<hidedmd>" & MiArray(ArrayCount).HideDmd.ToString() & "</hidedmd>")
                    writer.WriteLine(vbTab & vbTab & "<hidetopper>" & MiArray(ArrayCount).HideTopper.ToString() & "</hidetopper>")
                    writer.WriteLine(vbTab & vbTab & "<hidebackglass>" & MiArray(ArrayCount).HideBackglass.ToString() & "</hidebackglass>")
                    writer.WriteLine(vbTab & vbTab & "<enabled>" & MiArray(ArrayCount).Enabled.ToString() & "</enabled>")
                    writer.WriteLine(vbTab & vbTab & "<rating>" & MiArray(ArrayCount).Rating.ToString() & "</rating>")
                    If MiArray(ArrayCount).GridPosition <> "" Then
                        writer.WriteLine(vbTab & vbTab & "<gridposition>" & EncodeXmlApostrophes(MiArray(ArrayCount).GridPosition) & "</gridposition>")
                    End If
                    If MiArray(ArrayCount).AlternateExe <> "" Then
                        writer.WriteLine(vbTab & vbTab & "<alternateexe>" & EncodeXmlApostrophes(MiArray(ArrayCount).AlternateExe) & "</alternateexe>")
                    End If
                    If MiArray(ArrayCount).SendKeysOnStart <> "" Then
                        writer.WriteLine(vbTab & vbTab & "<sendkeysonstart>" & EncodeXmlApostrophes(MiArray(ArrayCount).SendKeysOnStart) & "</sendkeysonstart>")
                    End If
                    If MiArray(ArrayCount).SendKeysOnExit <> "" Then
                        writer.WriteLine(vbTab & vbTab & "<sendkeysonexit>" & EncodeXmlApostrophes(MiArray(ArrayCount).SendKeysOnExit) & "</sendkeysonexit>")
                    End If
                    writer.WriteLine(vbTab & "</game>")
                    If WriteNewLines Then
                        writer.WriteLine(ArrayLineasLeer(X).ToString())
                    End If
                End If
            Else
                'just loop and write original V
                writer.WriteLine(ArrayLineasLeer(X).ToString())
            End If
        Next
        writer.Flush()
        writer.Close()
    End Sub

    'START FOR FUNCTION(s) FOR SETUP WIZARD AND IDENTIFY SETTINGS

    Private Function CompressToBase64(ByVal strText As String) As String
        Dim ms As New MemoryStream()
        ' A space is appended before encoding, so the uploaded text always ends with one extra
        ' space.
        Dim arrBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(strText & " ")
        Dim zip As New IO.Compression.GZipStream(ms, IO.Compression.CompressionMode.Compress)
        zip.Write(arrBytes, 0, StringHelper.UBound(arrBytes) + 1)
        ' The gzip stream must be closed before ToArray so its footer is flushed into the memory
        ' stream; otherwise the payload is truncated.
        zip.Close()
        Dim strResult As String = Convert.ToBase64String(ms.ToArray())
        ms.Close()
        zip.Dispose()
        ms.Dispose()
        Return strResult
    End Function

    ''' <summary>
    ''' Three posts in order: settings INI, rewritten wizard XML, then a completion marker. Each one
    ''' counts as accepted only if the reply contains "||". Any failure or application exit stops
    ''' the sequence and returns False.
    ''' </summary>
    Private Function ConfirmUpload(ByVal client As HttpSession) As Boolean
        Dim getString As String = ""
        getString = "s=" & SessionKey & "&streamdata=" & StringHelper.UrlEncode(CompressToBase64(configIni.ToText())) & "&settingsini=1&status=upload"
        Dim getStringResult As String = ""
        Try
            getStringResult = PostToServer(client, "https://online.example/PublishStream.aspx", getString)
        Catch
        End Try
        If StringHelper.InStr(getStringResult, "||") = 0 Then
            Return False
        End If


        Dim r As StreamReader = File.OpenText(AppState.AppPath & "\config\setupwizard_en.xml")
        getStringResult = r.ReadToEnd()
        r.Close()

        If AppState.bExitFadePoint = True Then
            Return False
        End If

        ' The file is processed line by line, so each tag must sit on its own line for the
        ' matching below.
        Dim arrTags() As String = StringHelper.Split(getStringResult, StringHelper.NewLine)

        Dim blnAllowInsert As Boolean = True
        Dim strXMLWizard As New System.Text.StringBuilder

        For Each strTag As String In arrTags
            ' Spaces are stripped before matching, so "< section" and "<section" both match.
            If StringHelper.InStr(StringHelper.Replace(StringHelper.Trim(strTag), " ", ""), "<section") > 0 Then

                If StringHelper.InStr(StringHelper.Replace(StringHelper.Trim(strTag), " ", ""), " mode=" & Chr(34) & " advanced" & Chr(34) & "") > 0 Then
                    blnAllowInsert = True

                Else
                    blnAllowInsert = True

                End If

            End If
            If StringHelper.InStr(StringHelper.Replace(StringHelper.Trim(strTag), " ", ""), "<setting") > 0 Then
                ' The wizardmode setting is rewritten to offer only these two options and closed
                ' here. Insertion stays off until the next setting or section line, so its
                ' original options and closing tag are dropped.
                If StringHelper.InStr(StringHelper.Replace(StringHelper.Trim(strTag), " ", ""), "=" & Chr(34) & "wizardmode" & Chr(34) & "") > 0 Then
                    'This is the original WizardMode section, we are going to junk most of it

                    strXMLWizard.Append(strTag & StringHelper.NewLine)
                    strXMLWizard.Append("<option name=" & Chr(34) & "Advanced" & Chr(34) & "/>" & StringHelper.NewLine)
                    strXMLWizard.Append("<option name=" & Chr(34) & "Custom" & Chr(34) & "/>" & StringHelper.NewLine)

                    strXMLWizard.Append("</setting>" & StringHelper.NewLine)
                    blnAllowInsert = False
                Else
                    blnAllowInsert = True

                End If
            End If
            If blnAllowInsert = True Then
                strXMLWizard.Append(strTag & StringHelper.NewLine)
            End If
        Next

        If AppState.bExitFadePoint = True Then
            Return False
        End If


        ' The rewritten XML is compressed and URL-encoded the same way as the INI payload.
        Dim getXMLWizardStream As String = StringHelper.UrlEncode(CompressToBase64(strXMLWizard.ToString()))

        getString = "s=" & SessionKey & "&streamdata=" & getXMLWizardStream & "&settingsxml=1&status=upload"
        If AppState.bExitFadePoint = True Then
            Return False
        End If
        getStringResult = ""
        Try
            getStringResult = PostToServer(client, "https://online.example/PublishStream.aspx", getString)
        Catch
        End Try
        If StringHelper.InStr(getStringResult, "||") = 0 Then
            Return False
        End If


        If AppState.bExitFadePoint = True Then
            Return False
        End If


        getString = "s=" & SessionKey & "&streamdata=1&settingsuploadcomplete=1&status=upload"
        getStringResult = ""
        Try
            getStringResult = PostToServer(client, "https://online.example/PublishStream.aspx", getString)
        Catch
        End Try
        If StringHelper.InStr(getStringResult, "||") = 0 Then
            Return False
        End If

        Return True

    End Function

    'END FOR FUNCTION(s) FOR SETUP WIZARD AND IDENTIFY SETTINGS

    Private Sub dv(ByVal index As Integer, ByVal forceUpdate As Boolean, ByVal isNewGame As Boolean)
        ' An index out of range returns without touching any record.
        If index > StringHelper.ar(gameList) Or index < 0 Then Exit Sub

        Dim sTheme As String = gameList(index).t

        ' These three system names are normalized before the section key is built.
        Select Case StringHelper.ab(sTheme)
            Case "pinball fx2", "pinball fx3", "pinball arcade"
                sTheme = StringHelper.ag(sTheme, " ", "")
        End Select

        'Use same file as the wheel and game info stuff!
        Dim strFile As String = AppState.av(StringHelper.ag(sTheme & "_" & gameList(index).w, " ", "_"))

        Dim bHasStats As Boolean = iniStatistics.HasSection(strFile)
        Dim sLastPlayed As String = ""

        If bHasStats Then
            sLastPlayed = iniStatistics.GetString(strFile, "LastPlayed", "")
        End If

        Dim bIsVPX As Boolean = False
        Dim bIsFuturePin As Boolean = False
        If bHasStats Then
            Dim myVar As String = StringHelper.ab(sTheme)
            Select Case myVar
                Case "visualpinball", "futurepinball", "pinballarcade", "pinballfx3", "pinballfx2"
                Case Else
                    Select Case jr.GetInt(gameList(index).t, "SystemType", 0)
                        Case 1
                            bIsVPX = True
                        Case 2
                            bIsFuturePin = True
                    End Select
            End Select
        End If

        'Favorite      ' True if marked as a favorite
        If bHasStats Then
            gameList(index).aj = IsSettingOn(iniStatistics.GetString(strFile, "Favorite", "False"))
        Else
            gameList(index).aj = False
        End If

        Dim tmpDate As Date = Date.MinValue, tmpExists As Boolean = False

        If isNewGame Then
            If jt < 2 Then
                Dim x5 As Date = StringHelper.at(8, 1.0, StringHelper.at(0, -2.0, New Date(StringHelper.av().Year, StringHelper.av().Month, StringHelper.av().Day)))
                iniStatistics.SetValue(strFile, "DateAdded", x5.ToString)
                tmpDate = x5
                gameList(index).be = tmpDate

            Else
                If StringHelper.k(gameList(index).be) = False Then
                    Dim DateAdded As String = iniStatistics.GetString(strFile, "DateAdded", "")
                    If DateAdded <> "" Then
                        If StringHelper.j(DateAdded) Then
                            Try
                                Dim t2 As Date
                                If Date.TryParse(DateAdded, t2) Then tmpDate = t2
                            Catch
                            End Try
                        End If
                    End If

                    ' When no stored date could be read, today is stored, so later loads find a
                    ' DateAdded.
                    If Date.Compare(tmpDate, Date.MinValue) = 0 Then
                        tmpDate = StringHelper.av()
                        iniStatistics.SetValue(strFile, "DateAdded", tmpDate.ToString)
                    End If
                    gameList(index).be = tmpDate
                End If
            End If

        End If
        'Last Played
        gameList(index).al = Date.MinValue
        Dim lastPlay As Boolean = False

        ' Times played, seconds played, the ROM and high scores are read only when LastPlayed is
        ' set. Otherwise those fields keep whatever they held before.
        If sLastPlayed <> "" Then 'If there's more than 0 chars then the played date for the game is valid, otherwise assume this game was never played
            If StringHelper.j(sLastPlayed) Then
                lastPlay = True
                gameList(index).ak = sLastPlayed
                Try
                    Dim t2 As Date
                    If Date.TryParse(sLastPlayed, t2) Then gameList(index).al = t2
                Catch
                    ' If the "LastPlayed" value is invalid, then we don't have a value
                End Try

                'SecondsPlayed ' Total seconds the player has spent in the game
                gameList(index).an = iniStatistics.GetLong(strFile, "SecondsPlayed", 0L)
                'TimesPlayed   ' Total number of times the player launched the game. Even Partial plays are counted.
                gameList(index).am = iniStatistics.GetLong(strFile, "TimesPlayed", 0L)
                'ROM           ' Name of the ROM file that was being played when the database was created.
                gameList(index).at = iniStatistics.GetString(strFile, "ROM", "")
                If StringHelper.ab(gameList(index).t) = StringHelper.ab("visualpinball") Or StringHelper.ab(gameList(index).t) = StringHelper.ab("futurepinball") Or bIsFuturePin Or bIsVPX Then
                    'High Scores
                    gameList(index).ao = iniStatistics.GetString(strFile, "HighScore_1", "")
                    gameList(index).ap = iniStatistics.GetString(strFile, "HighScore_2", "")
                    gameList(index).aq = iniStatistics.GetString(strFile, "HighScore_3", "")
                End If

                If Not isNewGame Then 'Only when not adding a new game
                    ' Equal upper bounds are taken to mean go is the same set as kh, so the entry
                    ' is copied by index. Otherwise matches are found by an exact t and by w and v
                    ' compared through StringHelper.ab.
                    If Not StringHelper.ar(gameList) = StringHelper.ar(hp) Then
                        'Find the matching entries in the current set
                        For i As Integer = 0 To StringHelper.ar(hp)
                            If hp(i).t = gameList(index).t AndAlso StringHelper.ab(hp(i).w) = StringHelper.ab(gameList(index).w) AndAlso StringHelper.ab(hp(i).v) = StringHelper.ab(gameList(index).v) Then
                                hp(i).aj = gameList(index).aj
                                hp(i).ak = gameList(index).ak
                                hp(i).al = gameList(index).al
                                hp(i).an = gameList(index).an
                                hp(i).am = gameList(index).am
                                hp(i).ao = gameList(index).ao
                                hp(i).ap = gameList(index).ap
                                hp(i).aq = gameList(index).aq
                                hp(i).at = gameList(index).at
                            End If
                        Next
                    Else
                        'This is current set/table
                        hp(index).aj = gameList(index).aj
                        hp(index).al = gameList(index).al
                        hp(index).ak = gameList(index).ak
                        hp(index).an = gameList(index).an
                        hp(index).am = gameList(index).am
                        hp(index).ao = gameList(index).ao
                        hp(index).ap = gameList(index).ap
                        hp(index).aq = gameList(index).aq
                        hp(index).at = gameList(index).at
                    End If

                End If

            End If
        End If
        If Not isNewGame Then
            ' A never-played entry is still copied to go when it is a favorite or an update is
            ' forced, so the favorite flag reaches the shown set.
            If lastPlay = False And (gameList(index).aj = True OrElse forceUpdate) Then
                If Not StringHelper.ar(gameList) = StringHelper.ar(hp) Then
                    'Find the matching entries in the current set
                    For i As Integer = 0 To StringHelper.ar(hp)
                        If hp(i).t = gameList(index).t AndAlso StringHelper.ab(hp(i).w) = StringHelper.ab(gameList(index).w) AndAlso StringHelper.ab(hp(i).v) = StringHelper.ab(gameList(index).v) Then
                            hp(i).aj = gameList(index).aj
                            hp(i).ak = gameList(index).ak
                            hp(i).al = gameList(index).al
                            hp(i).an = gameList(index).an
                            hp(i).am = gameList(index).am
                            hp(i).ao = gameList(index).ao
                            hp(i).ap = gameList(index).ap
                            hp(i).aq = gameList(index).aq
                            hp(i).at = gameList(index).at
                        End If
                    Next
                Else
                    'This is current set/table
                    hp(index).aj = gameList(index).aj
                    hp(index).al = gameList(index).al
                    hp(index).ak = gameList(index).ak
                    hp(index).an = gameList(index).an
                    hp(index).am = gameList(index).am
                    hp(index).ao = gameList(index).ao
                    hp(index).ap = gameList(index).ap
                    hp(index).aq = gameList(index).aq
                    hp(index).at = gameList(index).at
                End If
            End If
        End If
    End Sub

    Private Sub SortRecords(ByRef files As MediaFileEntry())
        Dim temp(StringHelper.ar(files) + 3) As MediaFileEntry
        Dim stepper As Integer = 1
        Dim x As Integer = 1
        Dim start_point As Integer = 1
        Dim i As Integer = 1
        Dim this_index As Integer = 1
        Dim fValue() As String 'filename value
        ReDim fValue(StringHelper.ar(files))
        Dim fArray() As String 'Filename Array of components
        ' Records start at index 1. Index 0 is never read, and records with an empty c are
        ' dropped.
        For i = 1 To StringHelper.ar(files)
            If files(i).c <> "" Then
                ' The sort key starts with r, then g, m, t and the rest in this order. Numeric
                ' fields sort as text, so "10" comes before "9". A field containing "|--|||--|"
                ' would shift every later column when split.
                fValue(this_index) = files(i).r & "|--|||--|" & files(i).g & "|--|||--|" & files(i).m & "|--|||--|" & files(i).t & "|--|||--|" & files(i).i.ToString & "|--|||--|" & files(i).n & "|--|||--|" & files(i).e & "|--|||--|" & files(i).c & " |--|||--|" & files(i).j & "|--|||--|" & files(i).q & "|--|||--|" & files(i).b & "|--|||--|" & files(i).h.ToString & "|--|||--|" & files(i).k.ToString & "|--|||--|" & files(i).d & "|--|||--|" & files(i).p & "|--|||--|" & files(i).l.ToString & "|--|||--|" & files(i).s.ToString & "|--|||--|" & files(i).x & "|--|||--|" & files(i).u.ToString & "|--|||--|" & files(i).w.ToString & "|--|||--|" & files(i).f & "|--|||--|" & files(i).o & "|--|||--|" & files(i).aa.ToString
                this_index += 1
            End If
        Next
        'We need the array to all have data so there won't be any null references below in the array when we split the sort string
        ReDim Preserve fValue(this_index)
        Array.Sort(fValue)
        ' ReDim without Preserve keeps the length but clears every record, including index 0.
        ' Slots past the filled count stay default.
        ReDim files(StringHelper.ar(files))
        this_index = 1
        For i = 1 To StringHelper.ar(fValue)
            If fValue(i) <> "" Then
                fArray = StringHelper.ai(fValue(i), "|--|||--|")
                ' The read-back order differs from the join order: c is column 7 and r is column
                ' 0. c was joined with an extra space before its separator and is read back
                ' through StringHelper.ak.
                files(this_index).c = StringHelper.ak(fArray(7))
                files(this_index).g = fArray(1)
                files(this_index).m = fArray(2)
                files(this_index).t = fArray(3)
                files(this_index).i = fArray(4)
                files(this_index).n = fArray(5)
                files(this_index).e = fArray(6)
                files(this_index).r = fArray(0)
                files(this_index).j = fArray(8)
                files(this_index).q = fArray(9)
                files(this_index).b = fArray(10)
                files(this_index).h = fArray(11)
                files(this_index).k = System.Convert.ToInt32(fArray(12))
                files(this_index).d = fArray(13)
                files(this_index).p = fArray(14)
                files(this_index).l = System.Convert.ToInt32(fArray(15))
                files(this_index).s = System.Convert.ToInt32(fArray(16))
                files(this_index).x = fArray(17)
                files(this_index).u = System.Convert.ToInt32(fArray(18))
                files(this_index).w = fArray(19)
                files(this_index).f = fArray(20)
                files(this_index).o = fArray(21)
                files(this_index).aa = System.Convert.ToInt32(fArray(22))
                this_index += 1
            End If
        Next

    End Sub

    Private Sub SortRecordsDelimited(ByRef files() As MediaFileEntry)
        Dim stepper As Integer = 0
        Dim i As Integer

        Dim splitter() As String = New String(0) {}
        splitter(0) = " |-&-|"
        Dim x As Integer = 1
        'Check
        For i = 1 To StringHelper.ar(files)
            If files(i).c = "" Then
                i -= 1
                Exit For
            End If
        Next
        ' Fewer than two records need no sorting.
        If i < 2 Then Exit Sub
        Dim fValue(i - 1) As String 'filename
        Dim fArray() As String 'filename split
        For x = 1 To i
            ' The sort key starts with c. Each separator includes its leading space, and the split
            ' uses the whole separator, so values come back without the extra space. Field a is
            ' carried here as column 22.
            fValue(stepper) = files(x).c & " |-&-|" & files(x).g & " |-&-|" & files(x).m & " |-&-|" & files(x).t & " |-&-|" & files(x).i.ToString & " |-&-|" & files(x).n & " |-&-|" & files(x).e & " |-&-|" & files(x).r & " |-&-|" & files(x).j & " |-&-|" & files(x).q & " |-&-|" & files(x).b & " |-&-|" & files(x).h.ToString & " |-&-|" & files(x).k.ToString & " |-&-|" & files(x).d & " |-&-|" & files(x).p & " |-&-|" & files(x).l.ToString & " |-&-|" & files(x).s.ToString & " |-&-|" & files(x).x & " |-&-|" & files(x).u.ToString & " |-&-|" & files(x).w.ToString & " |-&-|" & files(x).f & " |-&-|" & files(x).o & " |-&-|" & files(x).a.ToString & " |-&-|" & files(x).aa.ToString
            stepper += 1
        Next
        Array.Sort(fValue)
        x = 0
        For stepper = 0 To StringHelper.ar(fValue)
            fArray = fValue(stepper).Split(splitter, StringSplitOptions.None)
            x += 1
            files(x).c = fArray(0)
            files(x).g = fArray(1)
            files(x).m = fArray(2)
            files(x).t = fArray(3)
            files(x).i = fArray(4)
            files(x).n = fArray(5)
            files(x).e = fArray(6)
            files(x).r = fArray(7)
            files(x).j = fArray(8)
            files(x).q = fArray(9)
            files(x).b = fArray(10)
            files(x).h = fArray(11)
            files(x).k = System.Convert.ToInt32(fArray(12))
            files(x).d = fArray(13)
            files(x).p = fArray(14)
            files(x).l = System.Convert.ToInt32(fArray(15))
            files(x).s = System.Convert.ToInt32(fArray(16))
            files(x).x = fArray(17)
            files(x).u = System.Convert.ToInt32(fArray(18))
            files(x).w = fArray(19)
            files(x).f = fArray(20)
            files(x).o = fArray(21)
            files(x).a = fArray(22)
            files(x).aa = System.Convert.ToInt32(fArray(23))

        Next

    End Sub

    Public Function SearchPath(ByVal path As String, ByVal dirPattern As String, ByVal filePattern As String, Optional ByVal recurse As Boolean = True) As System.IO.FileSystemInfo()
        Return SearchDirectory(New DirectoryInfo(path), dirPattern, filePattern, recurse)
    End Function

    Public Function SearchDirectory(ByVal dir As System.IO.DirectoryInfo, ByVal dirPattern As String, ByVal filePattern As String, Optional ByVal recurse As Boolean = True) As System.IO.FileSystemInfo()
        'The use of FileSystemInfo() enables us to get back either files or folders in an array from this function
        Dim result As System.IO.FileSystemInfo() = Nothing
        ' A dirPattern matching "*ystem volume*" returns Nothing, not an empty array. Callers must
        ' handle Nothing.
        If StringHelper.ax(StringHelper.ab(dirPattern), "*ystem volume*") Then
        Else
            ' A folder whose path matches is still searched, but its subfolders are not.
            If StringHelper.ax(StringHelper.ab(dir.FullName), "*ystem volume*") Then recurse = False
            ' A Nothing pattern means that kind of item is not collected. An empty pattern means
            ' everything ("*.*").
            Dim hasDirPattern As Boolean = dirPattern IsNot Nothing
            Dim hasFilePattern As Boolean = filePattern IsNot Nothing
            If hasDirPattern AndAlso dirPattern.Length = 0 Then dirPattern = "*.*"
            If hasFilePattern AndAlso filePattern.Length = 0 Then filePattern = "*.*"
            Dim items As New ArrayList()
            Dim dirNames As New ArrayList()
            If hasFilePattern Then
                ' Several patterns can be separated by ";", e.g. "*.vpx;*.fpt". A file matching
                ' two patterns is added twice.
                For Each pattern As String In filePattern.Split(";"c)
                    Try
                        ' Each pattern has its own Try, so an error on one pattern does not lose
                        ' the others.
                        items.AddRange(dir.GetFiles(pattern))
                    Catch
                    End Try
                Next
            End If
            If hasDirPattern Then
                Try
                    For Each subDir As DirectoryInfo In dir.GetDirectories(dirPattern)
                        dirNames.Add(subDir.FullName)
                    Next
                Catch
                End Try
            End If
            Try
                ' Every subfolder is walked for recursion, but only those matching dirPattern are
                ' added as results.
                For Each subDir As DirectoryInfo In dir.GetDirectories()
                    If dirNames.Contains(subDir.FullName) Then items.Add(subDir)
                    If recurse Then
                        Try
                            ' Depth is unlimited. An error anywhere in a subtree drops that whole
                            ' subtree without notice.
                            items.AddRange(SearchDirectoryTree(subDir, dirPattern, filePattern, True))
                        Catch
                        End Try
                    End If
                Next
            Catch
            End Try
            ' Results list this folder's files first, then each subfolder (if it matched) followed
            ' by its contents.
            result = CType(items.ToArray(GetType(System.IO.FileSystemInfo)), System.IO.FileSystemInfo())
        End If
        Return result
    End Function

    ''' <summary>
    ''' Same rules as SearchDirectory; used for every level below the first.
    ''' </summary>
    Public Function SearchDirectoryTree(ByVal dir As System.IO.DirectoryInfo, ByVal dirPattern As String, ByVal filePattern As String, Optional ByVal recurse As Boolean = True) As System.IO.FileSystemInfo()
        'The use of FileSystemInfo() enables us to get back either files or folders in an array from this function
        Dim result As System.IO.FileSystemInfo() = Nothing
        If StringHelper.ax(StringHelper.ab(dirPattern), "*ystem volume*") Then
        Else
            If StringHelper.ax(StringHelper.ab(dir.FullName), "*ystem volume*") Then recurse = False
            Dim hasDirPattern As Boolean = dirPattern IsNot Nothing
            Dim hasFilePattern As Boolean = filePattern IsNot Nothing
            If hasDirPattern AndAlso dirPattern.Length = 0 Then dirPattern = "*.*"
            If hasFilePattern AndAlso filePattern.Length = 0 Then filePattern = "*.*"
            Dim items As New ArrayList()
            Dim dirNames As New ArrayList()
            If hasFilePattern Then
                For Each pattern As String In filePattern.Split(";"c)
                    Try
                        items.AddRange(dir.GetFiles(pattern))
                    Catch
                    End Try
                Next
            End If
            If hasDirPattern Then
                Try
                    For Each subDir As DirectoryInfo In dir.GetDirectories(dirPattern)
                        dirNames.Add(subDir.FullName)
                    Next
                Catch
                End Try
            End If
            Try
                For Each subDir As DirectoryInfo In dir.GetDirectories()
                    If dirNames.Contains(subDir.FullName) Then items.Add(subDir)
                    If recurse Then
                        Try
                            items.AddRange(SearchDirectoryTree(subDir, dirPattern, filePattern, True))
                        Catch
                        End Try
                    End If
                Next
            Catch
            End Try
            result = CType(items.ToArray(GetType(System.IO.FileSystemInfo)), System.IO.FileSystemInfo())
        End If
        Return result
    End Function

    Private Sub ScanMediaFolder(ByVal pstr As String, ByRef pErray() As MediaFileEntry)

        Dim StrArray() As String
        Dim csearch As String
        '
        StrArray = StringHelper.SplitText(pstr, "|&|")
        pstr = StrArray(0)
        csearch = "*.*"
        If StringHelper.UpperBound(StrArray) = 1 Then csearch = StrArray(1)
        If StringHelper.IsLike(pstr, "*\*") = False Then pstr = ""
        Dim ival As Integer = 1

        Dim FileLst_Str As String = ""
        Dim lastpindrive As Integer = -1
        Dim SearchArray(-1) As String
        Dim ivideo As String = ""
        ivideo = ""

        If vLstIsDirty = False Then
            'cache drives list
            vLstIsDirty = True
            Dim vDrives() As System.IO.DriveInfo
            vDrives = IO.DriveInfo.GetDrives
            ReDim vDriveLst(0 To StringHelper.UpperBound(vDrives))
            For z = 0 To StringHelper.UpperBound(vDrives)
                vDriveLst(z) = StringHelper.ToLower(StringHelper.MidText(vDrives(z).Name, 1, 1))
            Next
            Array.Sort(vDriveLst)
        End If

        ivideo = ""
        For Each itmx As String In vDriveLst
            If ivideo <> "" Then ivideo = ivideo & ";"
            ivideo = ivideo & itmx & ":\"
        Next

        ivideo = StringHelper.ReplaceText(ivideo, ";;", ";")
        ivideo = StringHelper.ReplaceText(ivideo, ";;", ";")
        ivideo = StringHelper.ReplaceText(ivideo, ";;", ";")
        ivideo = StringHelper.ReplaceText(ivideo, ";;", ";")

        Dim ivideoarray() As String = StringHelper.SplitText(ivideo, ";")
        Dim ameexy As Integer = 0
        For ameexy = 0 To StringHelper.UpperBound(ivideoarray)

            If StringHelper.ReplaceText(StringHelper.ReplaceText(ivideoarray(ameexy), " ", ""), StringHelper.ControlChar, "") <> "" Then
                Dim iface As Boolean = False
                For mc = 0 To StringHelper.UpperBound(SearchArray)
                    If StringHelper.ReplaceText(StringHelper.ReplaceText(StringHelper.ToLower(SearchArray(mc)), " ", ""), StringHelper.ControlChar, "") = StringHelper.ReplaceText(StringHelper.ReplaceText(StringHelper.ToLower(ivideoarray(ameexy)), " ", ""), StringHelper.ControlChar, "") Then
                        iface = True
                    End If
                Next
                If iface = False Then
                    ReDim Preserve SearchArray(StringHelper.UpperBound(SearchArray) + 1)
                    SearchArray(StringHelper.UpperBound(SearchArray)) = ivideoarray(ameexy)
                End If
            End If
        Next

        SearchArray = StringHelper.SplitText(ivideo, ";")

        Dim strReturnFolder As String = ""
        If pstr = "" OrElse pstr = "root" Then
            pstr = ""
            vCurBrowseRoot = ""
            For iteration = 0 To StringHelper.UpperBound(SearchArray)

                SearchArray(iteration) = StringHelper.TrimText(SearchArray(iteration))

                Try
                    For Each fila As String In StringHelper.SplitText(SearchArray(iteration), "|")

                        If StringHelper.FindText(strReturnFolder, ";" & StringHelper.TrimText(StringHelper.ToLower(fila)) & ";") <= 0 Then


                            strReturnFolder = strReturnFolder & ";" & StringHelper.TrimText(StringHelper.ToLower(fila)) & ";"

                            Dim cIsDir As Boolean = True

                            Dim cisRW As Boolean = True
                            Dim vdinfo As IO.DirectoryInfo
                            vdinfo = New IO.DirectoryInfo(fila)
                            pErray(ival).FilePath = StringHelper.FormatName(vdinfo.FullName)
                            pErray(ival).MediaType = "media"
                            pErray(ival).SortOrder = "1000"
                            pErray(ival).SortName = StringHelper.FormatName("[\] " & vdinfo.Name)
                            pErray(ival).Title = StringHelper.FormatName("[\] (" & vdinfo.Name & ")")

                            If StringHelper.RightText("  " & vdinfo.Name, 1) = ":" Or StringHelper.RightText("  " & vdinfo.Name, 2) = ":\" Then

                            Else
                                pErray(ival).SortName = StringHelper.FormatName("[\]ZZ" & vdinfo.Name)

                                pErray(ival).Title = StringHelper.FormatName("[\] " & vdinfo.Name)

                            End If


                            lastpindrive = ival
                            ival = ival + 1
                        End If
                    Next
                Catch
                End Try

            Next

            SortRecords(pErray)
        Else


            If vCurBrowseRoot <> "" Then vCurBrowseRoot = vCurBrowseRoot & "|||||"
            vCurBrowseRoot = vCurBrowseRoot & pstr

            Try


                If StringHelper.FindText(vCurBrowseRoot, "|||||") > 0 Then
                    Dim supfolder As String = "root"
                    Dim rootsplit() As String = StringHelper.SplitText(vCurBrowseRoot, "|||||")
                    Dim itm As Integer = 0
                    Dim bfound As Boolean = False
                    For itm = 0 To StringHelper.UpperBound(rootsplit) - 1

                        If rootsplit(itm) = pstr Then
                            bfound = True
                            itm = itm - 1

                            vCurBrowseRoot = ""
                            For supach = 0 To itm
                                If vCurBrowseRoot <> "" Then vCurBrowseRoot = vCurBrowseRoot & "|||||"
                                vCurBrowseRoot = vCurBrowseRoot & rootsplit(supach)
                            Next

                            If vCurBrowseRoot <> "" Then vCurBrowseRoot = vCurBrowseRoot & "|||||"
                            vCurBrowseRoot = vCurBrowseRoot & pstr

                            Exit For
                        End If
                    Next


                    If bfound = False Then itm = itm - 1

                    If itm < 0 Then
                        supfolder = "root"
                    Else
                        supfolder = rootsplit(itm)
                    End If
                Else
                End If




                Dim vcount As String = "0"
                Dim vcount2 As Integer = 0
                Dim vcurcount As String = ""
                Dim filterw As Boolean = False

                For Each foundfile As IO.FileSystemInfo In SearchPath(pstr, "*.*", csearch, False)
                    If TypeOf foundfile Is System.IO.DirectoryInfo Then
                        pErray(ival).FilePath = foundfile.FullName
                        pErray(ival).MediaType = "videos"

                        pErray(ival).Title = " [\] " & foundfile.Name
                        pErray(ival).SortOrder = "1000"

                        pErray(ival).FolderName = StringHelper.FormatName(StringHelper.MidFrom(pstr, StringHelper.LastIndexOfText(pstr, "\") + 1))
                        pErray(ival).ParentPath = foundfile.FullName
                        lastpindrive = ival
                        ival = ival + 1
                    Else


                        Dim vfinecount As Boolean = True

                        If (foundfile.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                            vfinecount = False
                        End If

                        If vfinecount = True Then

                            If StringHelper.FindText(FileLst_Str, ";" & StringHelper.ToLower(foundfile.FullName) & ";") <= 0 Then

                                pErray(ival).FilePath = foundfile.FullName
                                pErray(ival).MediaType = "videos"
                                pErray(ival).Title = StringHelper.MidText(foundfile.Name, 1, StringHelper.LastIndexOfText(foundfile.Name, ".") - 1)
                                pErray(ival).FolderName = StringHelper.FormatName(StringHelper.MidFrom(pstr, StringHelper.LastIndexOfText(pstr, "\") + 1))
                                pErray(ival).ParentPath = Path.GetDirectoryName(pErray(ival).FilePath)
                                lastpindrive = ival
                                ival = ival + 1
                            End If
                        End If
                    End If
                Next


            Catch
            End Try

            SortRecordsDelimited(pErray)

            For iteration = 1 To StringHelper.UpperBound(pErray)
                pErray(iteration).Title = StringHelper.TrimText(pErray(iteration).Title)
                If pErray(iteration).FilePath = "" Then
                    Exit For
                End If

            Next

        End If


        If pErray(1).Title = "" Then lastpindrive = -1
        ReDim Preserve pErray(0 To lastpindrive)


    End Sub

    ''' <summary>
    ''' Same one-shot latch as DetectEdgeSwipe, so a held press fires once.
    ''' </summary>
    Public Function IsSelectGestureActivated() As Boolean
        If Not InputState.IsMouseDown() Then
            middleSwipeActive = False
            Return False
        End If
        If middleSwipeActive Then
            Return False
        End If
        middleSwipeActive = True
        If DisplaySettings.DualMonitorFullScreen Then
            Return False
        End If
        Dim intPos As Integer = System.Windows.Forms.Cursor.Position.X
        Dim intStart As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.X
        Dim intSize As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
        If intPos > intStart + intSize Then
            Return False
        ElseIf intPos < intStart Then
            Return False
        End If
        If DisplaySettings.Rotation <> 0 Then
            intPos = System.Windows.Forms.Cursor.Position.Y
            intSize = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
            intStart = 0
        End If
        intPos -= intStart
        ' The middle half of the axis, exclusive at both ends, e.g. 480 < pos < 1440 on 1920.
        If intPos < intSize - intSize / 4 And intPos > intSize / 4 Then
            Return True
        End If
        Return False
    End Function

    Public Function PollExitHold() As Boolean
        ' Outside alternate mode a right-button corner press exits at once, without waiting for
        ' the hold timer.
        If Not alternateExitMode Then
            If IsCornerHeld() Then
                Return True
            End If
        End If
        ' A tick value of 0 means polling has not started yet.
        If lastExitPollTick = 0 Then
            lastExitPollTick = Environment.TickCount
        End If
        If CBool(InputState.GetState(Keys.RButton)) Then
        End If
        ' Samples at most every 200 ms, so hold timing advances in roughly 200 ms steps.
        If Environment.TickCount - lastExitPollTick < 200 Then
            Return False
        End If
        lastExitPollTick = Environment.TickCount
        ' The first sample inside the corner only starts the timer. A sample outside resets it, so
        ' the hold must be continuous for at least 2700 ms.
        If IsCornerClick() Then
            If cornerHoldStart = 0 Then
                cornerHoldStart = Environment.TickCount
            Else
                If alternateExitMode Then
                    If Not Environment.TickCount - cornerHoldStart < 2700 Then
                        cornerHoldStart = 0
                        ' The timer is cleared before returning, so the next exit needs a fresh
                        ' full hold.
                        Return True
                    End If
                Else
                    If Not Environment.TickCount - cornerHoldStart < 2700 Then
                        cornerHoldStart = 0
                        Return True
                    End If
                End If
            End If
        Else
            cornerHoldStart = 0
        End If
        Return False
    End Function

    ''' <summary>
    ''' Left-button press in a screen corner. The corner box is 1/6 of each side, or 1/5 in
    ''' alternate mode. On 1920x1080 that is 320x180, or 384x216.
    ''' </summary>
    Public Function IsCornerClick() As Boolean
        If Not CBool(InputState.GetState(Keys.LButton)) Then
            Return False
        ElseIf DisplaySettings.DualMonitorFullScreen Then
            Return False
        End If
        Dim intX As Integer = System.Windows.Forms.Cursor.Position.X
        Dim intY As Integer = System.Windows.Forms.Cursor.Position.Y
        Dim intLeft As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.X
        Dim intWidth As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
        Dim intHeight As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
        Dim intDivider As Integer
        If intX > intLeft + intWidth Then
            Return False
        ElseIf intX < intLeft Then
            Return False
        End If
        ' Only X is made relative to the monitor; Y is compared without subtracting the monitor's
        ' top edge.
        intX -= intLeft
        intDivider = 6
        If alternateExitMode Then
            intDivider = 5
        End If
        ' Rotation picks the corner: 0 top-left, 90 top-right, 270 bottom-left. Any other rotation
        ' never matches.
        Select Case DisplaySettings.Rotation
            Case 0
                If intX < intWidth / intDivider And intY < intHeight / intDivider Then
                    Return True
                End If
            Case 90
                If intX > intWidth - intWidth / intDivider And intY < intHeight / intDivider Then
                    Return True
                End If
            Case 270
                If intX < intWidth / intDivider And intY > intHeight - intHeight / intDivider Then
                    Return True
                End If
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Requires the application to be active and the right button pressed. The corner box is always
    ''' 1/6 of each side.
    ''' </summary>
    Public Function IsCornerHeld() As Boolean
        If Not AppState.IsAppActive() Then
            Return False
        ElseIf Not InputState.IsPressed(Keys.RButton) Then
            Return False
        End If
        InputState.IsPressed(Keys.RButton)
        If DisplaySettings.DualMonitorFullScreen Then
            Return False
        End If
        Dim intX As Integer = System.Windows.Forms.Cursor.Position.X
        Dim intY As Integer = System.Windows.Forms.Cursor.Position.Y
        Dim intLeft As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.X
        Dim intWidth As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
        Dim intHeight As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
        If intX > intLeft + intWidth Then
            Return False
        ElseIf intX < intLeft Then
            Return False
        End If
        intX -= intLeft
        Select Case DisplaySettings.Rotation
            Case 0
                If intX < intWidth / 6 And intY < intHeight / 6 Then
                    Return True
                End If
            Case 90
                If intX > intWidth - intWidth / 6 And intY < intHeight / 6 Then
                    Return True
                End If
            Case 270
                If intX < intWidth / 6 And intY > intHeight - intHeight / 6 Then
                    Return True
                End If
        End Select
        Return False
    End Function

    ''' <summary>
    ''' One-shot corner test. The latch means a held press reports once, and the 1/6 corner box
    ''' matches IsCornerHeld.
    ''' </summary>
    Public Function IsExitGestureActivated() As Boolean
        If Not InputState.IsMouseDown() Then
            cornerPressActive = False
            Return False
        End If
        If cornerPressActive Then
            Return False
        End If
        cornerPressActive = True
        If DisplaySettings.DualMonitorFullScreen Then
            Return False
        End If
        Dim intX As Integer = System.Windows.Forms.Cursor.Position.X
        Dim intY As Integer = System.Windows.Forms.Cursor.Position.Y
        Dim intLeft As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.X
        Dim intWidth As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
        Dim intHeight As Integer = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
        If intX > intLeft + intWidth Then
            Return False
        ElseIf intX < intLeft Then
            Return False
        End If
        intX -= intLeft
        Select Case DisplaySettings.Rotation
            Case 0
                If intX < intWidth / 6 And intY < intHeight / 6 Then
                    Return True
                End If
            Case 90
                If intX > intWidth - intWidth / 6 And intY < intHeight / 6 Then
                    Return True
                End If
            Case 270
                If intX < intWidth / 6 And intY > intHeight - intHeight / 6 Then
                    Return True
                End If
        End Select
        Return False
    End Function

    Private Function ff() As String
        ' The flag is set before the lookup, so a failed or empty result is cached too and is not
        ' retried.
        If blnCPUNameCalled = True Then
            Return strCPUName
        End If
        blnCPUNameCalled = True

        Try
            If RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.LocalMachine, "HARDWARE\DESCRIPTION\System\CentralProcessor\0", "ProcessorNameString", "").ToString() <> "" Then
                ' Null characters and trailing spaces are removed. Runs of spaces are then
                ' collapsed over four passes, e.g. 5 spaces become 3 and then 1.
                strCPUName = StringHelper.Replace(StringHelper.Replace(StringHelper.Replace(StringHelper.Replace(StringHelper.RTrim(StringHelper.Replace(RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.LocalMachine, "HARDWARE\DESCRIPTION\System\CentralProcessor\0", "ProcessorNameString", "").ToString(), StringHelper.NullChar, "")), "   ", " "), "   ", " "), "  ", " "), "  ", " ")

            ElseIf RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.LocalMachine, "HARDWARE\DESCRIPTION\System\CentralProcessor\0", "Identifier", "").ToString() <> "" Then
                strCPUName = StringHelper.Replace(StringHelper.Replace(StringHelper.Replace(StringHelper.Replace(StringHelper.RTrim(StringHelper.Replace(RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.LocalMachine, "HARDWARE\DESCRIPTION\System\CentralProcessor\0", "Identifier", "").ToString(), StringHelper.NullChar, "")), "   ", " "), "   ", " "), "  ", " "), "  ", " ")
            End If
        Catch

        End Try
        strCPUName = StringHelper.RTrim(strCPUName)
        Return strCPUName
    End Function

    Public Function IsAdministrator() As Boolean
        Dim blnAdmin As Boolean
        ' Any failure to read the identity is reported as not administrator.
        Try
            blnAdmin = New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent()).IsInRole(Security.Principal.WindowsBuiltInRole.Administrator)
        Catch
            blnAdmin = False
        End Try
        Return blnAdmin
    End Function

    ''' <summary>
    ''' The bitmap from the file is handed to TrimTransparentBorders. It is either returned itself
    ''' or disposed after copying.
    ''' </summary>
    Public Function fc(ByVal theFile As String) As Bitmap
        Return fd(BitmapFromFile(theFile))
    End Function

    ''' <summary>
    ''' Finds the opaque area by sampling every 4th pixel, searching at most a third inward from
    ''' each edge. Alpha 0 counts as transparent.
    ''' </summary>
    Public Function fd(ByVal inBitmap As Bitmap) As Bitmap
        Dim intWidth As Integer = inBitmap.Width
        Dim intHeight As Integer = inBitmap.Height
        Dim xStart As Integer = 0, yStart As Integer = 0
        Try
            Dim blnSet As Boolean = False
            ' The bound is rounded, e.g. width 100 gives 33, so x = 0, 4, ..., 32. If nothing
            ' opaque is found, the counter ends one step past, at 36.
            For xStart = 0 To Convert.ToInt32(intWidth / 3) Step 4
                For y As Integer = 0 To intHeight - 1 Step 4
                    If inBitmap.GetPixel(xStart, y).A = 0 Then
                        Continue For
                    Else
                        blnSet = True
                        Exit For
                    End If
                Next
                If blnSet Then
                    Exit For
                End If
            Next
            blnSet = False
            For yStart = 0 To Convert.ToInt32(intHeight / 3) Step 4
                For x As Integer = 0 To intWidth - 1 Step 4
                    If inBitmap.GetPixel(x, yStart).A = 0 Then
                        Continue For
                    Else
                        blnSet = True
                        Exit For
                    End If
                Next
                If blnSet Then
                    Exit For
                End If
            Next

            blnSet = False
            ' Scans from the right edge inward to the rounded two-thirds point, e.g. 99 down to 67
            ' for width 100. Only rows from yStart down are checked.
            For intWidth = inBitmap.Width - 1 To Convert.ToInt32(inBitmap.Width - (inBitmap.Width / 3)) Step -4
                For y As Integer = yStart To intHeight - 1 Step 4
                    If inBitmap.GetPixel(intWidth, y).A = 0 Then
                        Continue For
                    Else
                        blnSet = True
                        Exit For
                    End If
                Next
                If blnSet Then
                    Exit For
                End If
            Next

            blnSet = False
            ' Scans from the bottom edge inward, checking only columns from xStart.
            For intHeight = inBitmap.Height - 1 To Convert.ToInt32(inBitmap.Height - (inBitmap.Height / 3)) Step -4
                For x As Integer = xStart To inBitmap.Width - 1 Step 4
                    If inBitmap.GetPixel(x, intHeight).A = 0 Then
                        Continue For
                    Else
                        blnSet = True
                        Exit For
                    End If
                Next
                If blnSet Then
                    Exit For
                End If
            Next

        Catch
            ' Any error during sampling returns the input bitmap unchanged.
            Return inBitmap
        End Try

        ' Returns the input as is when no edge moved. Otherwise it pads back out to cover the
        ' 4-pixel sampling gap.
        If Not xStart = 0 OrElse Not yStart = 0 OrElse Not intWidth = inBitmap.Width - 1 OrElse Not intHeight = inBitmap.Height - 1 Then
            intWidth += 1
            intHeight += 1
            If xStart > 0 Then
                ' Moves the left and top edges back by up to 5 pixels, e.g. an opaque hit at 20
                ' gives 15.
                xStart = xStart - 4
            End If
            If yStart > 0 Then
                yStart = yStart - 4
            End If
            If xStart > 0 Then
                xStart -= 1
            End If
            If yStart > 0 Then
                yStart -= 1
            End If
            ' Moves the right and bottom edges out by up to 6 pixels including the +1 above, never
            ' past the image size. For example, 79 becomes 85 on a 100-pixel side.
            If intWidth < inBitmap.Width Then
                intWidth = intWidth + 4
            End If
            If intHeight < inBitmap.Height Then
                intHeight = intHeight + 4
            End If
            If intWidth < inBitmap.Width Then
                intWidth = intWidth + 1
            End If
            If intHeight < inBitmap.Height Then
                intHeight = intHeight + 1
            End If
            Dim intWidthFinal As Integer = intWidth - xStart
            Dim intHeightFinal As Integer = intHeight - yStart
            ' Rounds the final size up to an even number, e.g. 37 becomes 38.
            While Not Convert.ToInt32(intWidthFinal / 2) = intWidthFinal / 2
                intWidthFinal += 1
            End While
            While Not Convert.ToInt32(intHeightFinal / 2) = intHeightFinal / 2
                intHeightFinal += 1
            End While
            Dim TrimmedBitmap As New Bitmap(intWidthFinal, intHeightFinal)
            Dim TrimmedG As Graphics = Graphics.FromImage(TrimmedBitmap)
            ' Drawing at negative offsets shifts the kept area to the origin of the new bitmap.
            TrimmedG.DrawImage(inBitmap, -xStart, -yStart, inBitmap.Width, inBitmap.Height)
            TrimmedG.Dispose()
            ' The input is disposed here, so callers must use only the returned bitmap.
            inBitmap.Dispose()
            Return TrimmedBitmap
        Else

            Return inBitmap
        End If


    End Function

    ''' <summary>
    ''' sDirectoryName is the folder search pattern and sFileTypes a ";"-separated list of file
    ''' patterns. Empty strings become "*.*". A Nothing sFileTypes lists no files from this folder.
    ''' </summary>
    Public Function FindFiles(ByVal sPath As String, ByVal sDirectoryName As String, ByVal sFileTypes As String, Optional bSub As Boolean = True, Optional bIgnoreErrors As Boolean = False) As String()
        Dim alFiles As New ArrayList
        Dim sTypes() As String
        Dim sDirectories() As String

        If Me.StopSearch Then
            ' An empty array is returned, not Nothing.
            Return CType(alFiles.ToArray(GetType(String)), String())
        End If

        ' Return immediately if directory is system volume
        If LCase(sDirectoryName) Like "*ystem volume*" Then
            ' Callers get Nothing here and must allow for it.
            Return Nothing
        ElseIf LCase(sPath) Like "*ystem volume*" Then
            bSub = False
        End If

        Dim bTypes As Boolean = (Not (sDirectoryName Is Nothing))
        Dim bFiles As Boolean = (Not (sFileTypes Is Nothing))
        If bTypes AndAlso sDirectoryName.Length = 0 Then sDirectoryName = "*.*"
        If bFiles AndAlso sFileTypes.Length = 0 Then sFileTypes = "*.*"

        PumpMessages()

        If bFiles Then
            sTypes = sFileTypes.Split(";"c)
            For y As Integer = 0 To sTypes.Length - 1
                If bIgnoreErrors Then
                    ' These pauses apply only at the top level; recursive calls pass False.
                    Threading.Thread.Sleep(10)
                End If
                Dim sType As String = sTypes(y)
                If InStr(sType, "[") > 0 Then
                    ' File patterns do not treat "[" specially but Like does. "[" is widened to
                    ' "?" for the file listing, and "[[]" then matches a literal "[" with Like.
                    ' "game[1].*" lists "game?1].*" and keeps names that are Like "game[[]1].*".
                    Dim sFilesArr() As String = Directory.GetFiles(sPath, Replace(sType, "[", "?"))
                    Dim sFilter As String = LCase(Replace(sType, "[", "[[]"))
                    For Each strFile As String In sFilesArr
                        Dim FileNameOnly As String = Mid(strFile, InStrRev(strFile, "\") + 1)
                        If LCase(FileNameOnly) Like sFilter Then
                            alFiles.Add(strFile)
                        End If
                    Next
                Else
                    alFiles.AddRange(Directory.GetFiles(sPath, sType))
                End If
            Next

        End If

        If bSub Then
            sDirectories = Directory.GetDirectories(sPath, sDirectoryName)
            For x As Integer = 0 To sDirectories.Length - 1
                If bIgnoreErrors Then
                    Threading.Thread.Sleep(10)
                End If
                Dim sDirectory As String = sDirectories(x)
                ' Subfolders are always searched recursively from here.
                alFiles.AddRange(FindFiles(sDirectory, sDirectoryName, sFileTypes, True, False))
            Next
        End If

        Return CType(alFiles.ToArray(GetType(String)), String())
    End Function

    Private Function CleanText(ByVal sIN As String) As String
        Dim sSB As String = ""
        For x As Integer = 1 To Len(sIN)
            ' Each character becomes two hex digits of its Asc code, so "Az" gives "417A". Only
            ' the last two digits are kept.
            sSB = sSB & Strings.Right("00" & Hex(Asc(Mid(sIN, x, 1))), 2)
        Next
        Return sSB
    End Function

    ''' <summary>Returns number of pages in PDF file</summary>
    ''' <param name="PDFName">Full path of PDF</param>
    Private Function GetPdfPageCount(PDFName As String) As Integer
        ' Returns 0 for an empty or missing path, a failed launch, or output that is not a single
        ' "text:number" pair.
        Dim strAns As String = Nothing

        Try
            If String.IsNullOrEmpty(PDFName) Then Return 0
            If Not File.Exists(PDFName) Then Return 0

            Dim MyProc As New Process
            MyProc.StartInfo.CreateNoWindow = True
            MyProc.StartInfo.UseShellExecute = False
            MyProc.StartInfo.RedirectStandardOutput = True
            MyProc.StartInfo.WorkingDirectory = AppState.BasePath
            MyProc.StartInfo.FileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "gs", "gs", "bin", "gswin32c.exe")
            MyProc.StartInfo.Arguments = String.Format("-q -sPDFname=""{0}"" ""{1}""", PDFName, Path.Combine(AppState.BasePath, "media", "PDFPageCount.ps"))
            MyProc.Start()
            ' Output is read fully before waiting, so the child cannot block on a full pipe while
            ' this thread waits for it to exit.
            strAns = MyProc.StandardOutput.ReadToEnd()
            MyProc.WaitForExit()
        Catch

        End Try

        If strAns IsNot Nothing Then
            Dim lines() As String = strAns.Split(":"c)
            If lines.Length = 2 Then
                ' The text after the colon must parse as an integer. This parse is outside the
                ' Try.
                Return Integer.Parse(lines(1))
            End If
        End If
        Return 0

    End Function

    ''' <summary>Extracts files from a 7-Zip archive (7za.exe required)</summary>
    Public Sub ExtractArchive(ByVal sFileName As String, ByVal sDestination As String)
        Dim MyProc As New Process
        MyProc.StartInfo.WorkingDirectory = sDestination
        ' "x" keeps folder paths, -y answers yes to every prompt, and -bd turns off the progress
        ' indicator. Files go to the working directory.
        MyProc.StartInfo.Arguments = "x -bd -y " & Chr(34) & sFileName & Chr(34)
        MyProc.StartInfo.FileName = AppState.BasePath & "\7za.exe"
        MyProc.StartInfo.CreateNoWindow = True
        MyProc.StartInfo.UseShellExecute = True
        MyProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        MyProc.StartInfo.CreateNoWindow = True
        MyProc.Start()
        ' This blocks until extraction ends.
        MyProc.WaitForExit()
    End Sub

    Public Function DMDT_Status(ByVal Form As Integer) As AudioEngine.PlaybackState

        ' Handle 0 means no item and reports Stopped without a call. Failed calls also report
        ' Stopped.
        If Form = 0 Then Return AudioEngine.PlaybackState.Stopped

        Try
            Return AudioEngine.BASS_ChannelIsActive(Form)
        Catch
            Return AudioEngine.PlaybackState.Stopped
        End Try

    End Function


    Private Sub StopChannel(ByVal Form As Integer)
        If Form = 0 Then Exit Sub
        AudioEngine.BASS_ChannelStop(Form)
    End Sub

    Private Sub PlayStream(ByVal Form As Integer)
        If Form = 0 Then Exit Sub
        ' Minimized items are left as they are.
        If AudioEngine.ChannelState(Form) = AudioEngine.PlaybackState.Playing Then Exit Sub
        AudioEngine.BASS_ChannelPlay(Form, 0)
    End Sub

    Private Sub PauseStream(ByVal Form As Integer)
        If Form = 0 Then Exit Sub
        ' Only minimized items are deleted.
        If AudioEngine.ChannelState(Form) = AudioEngine.PlaybackState.Playing Then AudioEngine.BASS_ChannelPause(Form)
    End Sub

    Private Function GetLongPathName(ByVal a As String) As String


        Dim b As Text.StringBuilder = New Text.StringBuilder(512)
        Dim l As Integer = b.Capacity

        If a.Length > 1 AndAlso a(1) = ":"c Then

            Dim ch As Char = a(0)
            If (ch >= "a"c AndAlso ch <= "z"c) OrElse (ch >= "A"c AndAlso ch <= "Z"c) Then

                Dim Test As Integer = AppState.WNetGetConnection(a.Substring(0, 2), b, l)

                ' Only a result of 1201 returns the buffer; any other result gives "". The buffer
                ' holds the connection name for the drive alone, so the part of the path after
                ' "X:" is not in the result. Paths without a drive letter come back unchanged.
                If Test = 1201 Then
                    Return b.ToString()
                Else
                    Return ""
                End If
            End If
        End If

        Return a

    End Function

    Private Sub FilterINIs()

        Try
            Dim myRequest As Net.WebClient

            myRequest = New Net.WebClient()

            Randomize()
            ' A random number followed by eleven letters from A to Y makes each request URL
            ' differ.
            Dim str As String = Convert.ToInt32(Rnd() * 100000000).ToString
            Dim i As Integer
            For i = 0 To 10
                str += ChrW(AscW("A") + Convert.ToInt32(Rnd() * 24))
            Next

            Dim returnString As String = ""

            Try
                returnString = myRequest.DownloadString("http://updates.example/version.php?rnd=" + str)
            Catch
            End Try

            ' The reply must contain "<version>" after its first character. A failed download
            ' leaves the reply empty and no update is flagged. The version is the text between
            ' that tag and the next "<", so "x<version>7.30</version>" gives 7.30.
            If InStr(returnString, "<version>") > 1 Then
                Dim str2 As Integer = InStr(returnString, "<version>")
                str2 = InStr(str2, returnString, ">") + 1
                Dim str3 As Integer = InStr(str2, returnString, "<")

                Dim s As Double = 0

                Try
                    s = dh(Mid(returnString, str2, str3 - str2))
                Catch
                End Try

                ' Versions are compared as numbers, so "7.3" counts as newer and "7.10" (7.1) as
                ' older. Keep the literal in step with the version passed to plugins in
                ' LoadPlugins.
                If s > dh("7.23") Then
                    updateAvailable = True
                    latestVersion = Mid(returnString, str2, str3 - str2)
                End If

            End If


            myRequest.Dispose()

            Return
        Catch
        End Try

    End Sub

    Private Sub CleanUpMenu()

        appVisible = True
        appFocused = False
        appLaunched = False
        Dim p As Process = Process.GetCurrentProcess()

        savedPriorityClass = p.PriorityClass

        savedPriorityBoost = p.PriorityBoostEnabled

        appLoading = False
        Dim sa() As GameEntry
        ' While ReadXmlText runs, the game list is copied aside and replaced by one entry for
        ' section "App_" + appSection. Afterwards the list is copied back and addedCount restored.
        ' If gameList was empty beforehand, the temporary entry stays.
        ReDim sa(UBound(gameList))
        If UBound(sa) >= 0 Then Array.Copy(gameList, sa, UBound(sa) + 1)
        ReDim gameList(0)

        Dim d As String = "App_" + appSection
        gameList(0).Description = SettingStore.ReadValue(d, "name", "")


        ' hidemedia defaults to "true", so a missing key hides backglass, DMD and topper.
        If IsSettingOn(SettingStore.ReadValue(d, "hidemedia", "true")) Then
            gameList(0).HideBackglass = True
            gameList(0).HideDmd = True
            gameList(0).HideTopper = True
        End If

        Try
            ReadXmlText()
        Catch ex As Exception
            WriteLog(ex.Message + vbCrLf + ex.StackTrace)
        End Try


        If UBound(sa) >= 0 Then
            ReDim gameList(UBound(sa))
            Array.Copy(sa, gameList, UBound(sa) + 1)
        End If

        p.PriorityBoostEnabled = savedPriorityBoost
        p.PriorityClass = savedPriorityClass

    End Sub

    Public Function PrintStartupSettings(ByVal blnIncludeMemory As Boolean) As String
        Dim strOSName As String = Nothing
        Dim lngWinDirSize As Long = 0
        Try
            Try
                Dim dirWindows As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.Windows))
                ' Cache key built from the Windows folder's last-write time, with separators
                ' removed, e.g. 45000.5 gives 450005. When it matches the stored key the cached
                ' name is reused; a parse error falls through to the registry read.
                lngWinDirSize = Long.Parse(Replace(Replace(Replace(dirWindows.LastWriteTime.ToOADate().ToString(), " ", ""), ".", ""), ":", ""))
                If SettingStore.a("internal", "LastWinDirSize", 1L) = lngWinDirSize Then
                    strOSName = SettingStore.a("internal", "OSName", "")
                End If
            Catch
            End Try
            If strOSName = "" Then
                ' Runs when the cache misses or holds an empty name. CSDVersion is appended only
                ' when present.
                strOSName = Replace(RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.LocalMachine, "SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductName", "").ToString(), "10", "11")
                Dim strCSDVersion As String = RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.LocalMachine, "SOFTWARE\Microsoft\Windows NT\CurrentVersion", "CSDVersion", "").ToString()
                If strCSDVersion <> "" Then
                    strOSName = strOSName & " " & strCSDVersion
                End If
            End If
            ' Pointer size reflects the running process, so a 32-bit process reports 32-bit on any
            ' system.
            If IntPtr.Size = 8 Then
                strOSName &= " 64-bit"
            Else
                strOSName &= " 32-bit"
            End If
            If blnIncludeMemory Then
                Try
                    Dim lngMemory As Long
                    lngMemory = StringHelper.o()
                    If lngMemory > 0L Then
                        ' Divided by 1024 twice with rounding, e.g. 17179869184 gives 16777216 and
                        ' then 16.
                        lngMemory = Convert.ToInt64(lngMemory / 1024)
                        Dim strMemory As String = Convert.ToInt32(lngMemory / 1024).ToString()
                        If InStr(strMemory, ".") > 0 Then
                            strMemory = Mid(strMemory, 1, InStr(strMemory, ".") + 1)
                        End If
                        strOSName = strOSName & " (" & strMemory & "GB)"
                    End If
                Catch
                End Try
            End If
            Return strOSName
        Catch
            Return "Unknown Operating System"
        End Try
    End Function

End Class
