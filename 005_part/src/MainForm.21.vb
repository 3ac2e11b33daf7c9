''' <summary>
''' Main window steps that the loop, the menus and the display setup call by name and that no
''' other file holds. Each does what its callers and their comments ask of it.
''' </summary>
Partial Public Class MainForm

    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (ByVal className As String, ByVal windowName As String) As IntPtr
    Private Declare Function ShowWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal command As Integer) As Boolean
    Private Declare Function ShowCursor Lib "user32.dll" (ByVal show As Boolean) As Integer

    ''' <summary>
    ''' Opens a video on the main window's decoder and starts it. True when it plays.
    ''' </summary>
    Private Function BindVideo(ByVal fileName As String) As Boolean
        Try
            If activeVideo IsNot Nothing Then activeVideo.Dispose()
            activeVideo = New MediaDecoder()
            currentVideoPath = fileName
            If activeVideo.Open(Me, graphicsDevice, 0, fileName, False, True) AndAlso activeVideo.Play() Then Return True
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try
        If activeVideo IsNot Nothing Then activeVideo.Dispose()
        activeVideo = Nothing
        Return False
    End Function

    ''' <summary>
    ''' Loads the video for the video state again: the given file, or the current one for "".
    ''' </summary>
    Private Sub LoadVideo(ByVal fileName As String)
        If fileName = "" Then fileName = currentVideoPath
        If fileName <> "" AndAlso File.Exists(fileName) Then BindVideo(fileName)
    End Sub

    ''' <summary>
    ''' Plays a table's gameplay, tutorial or promo video in the main window.
    ''' </summary>
    Private Function PlayFileG(ByVal fileName As String) As Boolean
        If fileName = "" OrElse Not File.Exists(fileName) Then Return False
        Return BindVideo(fileName)
    End Function

    ''' <summary>
    ''' The video frame itself is drawn by AdvanceSlideshow; the fade overlay goes on top.
    ''' </summary>
    Private Sub DrawVideoFrame()
        DrawOverlays()
    End Sub

    ''' <summary>
    ''' A recorded video can be used once it exists, has data and is no longer held open.
    ''' </summary>
    Private Function IsVideoFileValid(ByVal fileName As String) As Boolean
        Try
            If Not File.Exists(fileName) OrElse New FileInfo(fileName).Length = 0 Then Return False
            Using stream As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.None)
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Function IsShutdownRequested() As Boolean
        Return AppState.QuitRequested OrElse AppState.ShutdownRequested
    End Function

    Private Function MediaFileExists(ByVal fileName As String) As Boolean
        Return File.Exists(fileName)
    End Function

    ''' <summary>
    ''' An image file's bitmap, decoded from the file's bytes: GDI+ opens a path as it is given (no
    ''' mapping of backslashes here), while the file is read as the other paths are.
    ''' </summary>
    Private Shared Function BitmapFromFile(ByVal fileName As String) As Bitmap
        Return New Bitmap(New MemoryStream(File.ReadAllBytes(fileName)))
    End Function

    ''' <summary>Saves an image into the file through its stream, as BitmapFromFile reads one.</summary>
    Private Shared Sub BitmapToFile(ByVal image As Image, ByVal fileName As String, ByVal format As Imaging.ImageFormat)
        Using stream As FileStream = File.Create(fileName)
            image.Save(stream, format)
        End Using
    End Sub

    ''' <summary>
    ''' Runs a WMI command line query ("cpu get NumberOfCores") and returns its first value.
    ''' </summary>
    Private Function he(ByVal query As String) As String
        Dim info As New ProcessStartInfo("wmic", query)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.CreateNoWindow = True
        Using p As Process = Process.Start(info)
            Dim lines As String() = p.StandardOutput.ReadToEnd().Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            p.WaitForExit()
            Return lines(1).Trim()
        End Using
    End Function

    ''' <summary>
    ''' Hides or shows the desktop window behind the front end.
    ''' </summary>
    Private Sub ShowDesktop(ByVal show As Boolean)
        Try
            ShowWindow(FindWindow("Progman", Nothing), If(show, 5, 0))
        Catch
        End Try
    End Sub

    Private Sub bMouseShown(ByVal show As Boolean)
        Try
            ShowCursor(show)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The device was lost: the renderers made on it are released.
    ''' </summary>
    Private Sub ReleaseDeviceResources()
        ReleaseResources()
    End Sub

    ''' <summary>
    ''' The device is back: the media of the list are loaded on it again.
    ''' </summary>
    Private Sub RestoreDevice(ByVal reload As Boolean)
        LoadMediaFiles(reload)
    End Sub

    Private Sub StopPreviews()
        DisposeQuietly(previewRenderer)
        previewIndex = -1
    End Sub

    ''' <summary>
    ''' End of a frame. In the menu (states 6 and 10), the exit key starts the "Keep held to exit" countdown (state
    ''' 26); a countdown that was let go (state -1) returns to the menu. A screen corner held down (PollExitHold;
    ''' its first press opens the exit menu) exits. Window messages, keys among them, are then handled before the
    ''' next frame.
    ''' </summary>
    Private Sub FinishFrame()
        If (gameState = 6 OrElse gameState = 10) AndAlso InputState.GetState(InputState.KeyAction.Exit) <> 0 Then
            exitHoldStart = Now
            exitArmed = False
            exitFade = 0
            gameState = 26
        ElseIf gameState = -1 Then
            gameState = 10
        End If
        If PollExitHold() Then exitConfirmed = True
        ' Each whole item height that the navigation keys scrolled moves the selection one entry
        ' through the list, wrapping at both ends.
        If ItemHeight > 0 AndAlso gameList.Length > 0 Then
            ' The list starts on its first entry (Sub New leaves the selection at -1).
            If selectedIndex < 0 Then selectedIndex = 0
            ' The attract jump's and the launch's scroll target moves the selection the same way.
            ScrollPosition += scrollTarget
            scrollTarget = 0
            Do While ScrollPosition >= ItemHeight
                selectedIndex = (selectedIndex + 1) Mod gameList.Length
                ScrollPosition -= ItemHeight
            Loop
            Do While ScrollPosition <= -ItemHeight
                selectedIndex = (selectedIndex - 1 + gameList.Length) Mod gameList.Length
                ScrollPosition += ItemHeight
            Loop
            backgroundIndex = selectedIndex
            ShowTableMedia()
        End If
        PumpMessages()
    End Sub

    ''' <summary>
    ''' The flyer page (state 14) shows the selected table's flyer that DMDTInformationFileO counts
    ''' in its FlyerFiles.
    ''' </summary>
    Private Sub PrepareInfoPage()
        If overlay Is Nothing AndAlso DMDTInformationFileO <= UBound(gameList(selectedIndex).FlyerFiles) Then overlay = New FrameRenderer(gameList(selectedIndex).FlyerFiles(DMDTInformationFileO), graphicsDevice)
    End Sub

    ''' <summary>
    ''' The information page (state 16) shows the selected table's instruction card.
    ''' </summary>
    Private Sub PrepareHelpPage()
        If overlay Is Nothing Then overlay = LoadTableImage("Instruction Cards")
    End Sub

    Private Function ShowInstructionF() As Boolean
        PrepareInfoPage()
        Return overlay IsNot Nothing
    End Function

    Private Sub GetInFileI()
        DisposeQuietly(overlay)
        PrepareHelpPage()
    End Sub

    ''' <summary>
    ''' A renderer for the selected table's image in media\System\folder, or Nothing.
    ''' </summary>
    Private Function LoadTableImage(ByVal folder As String) As FrameRenderer
        Dim entry As GameEntry = GetEntryAt(selectedIndex)
        If entry.SystemName = "" Then Return Nothing
        Dim path As String = ResolveMediaPath(AppState.aqf & "\media\" & entry.SystemName & "\" & folder & "\", entry.GameName, entry.Description, ".png;.jpg")
        If path = "" Then Return Nothing
        Return New FrameRenderer(path, graphicsDevice)
    End Function

    Private Sub ShowInstructions(ByVal show As Boolean)
        DisposeQuietly(InstructionCard)
        If show Then
            InstructionCard = LoadTableImage("Instruction Cards")
            InstructionTable = selectedIndex
        End If
    End Sub

    Private Sub CloseInstructions()
        ShowInstructions(False)
    End Sub

    ''' <summary>
    ''' The instructions page: the selected table's instructions file, drawn over the list as its
    ''' preview.
    ''' </summary>
    Private Sub ShowOverlayPage(ByVal keep As Boolean)
        If Not keep Then DisposeQuietly(OverlayRenderer)
        If OverlayRenderer Is Nothing AndAlso InstructionsLoader IsNot Nothing Then OverlayRenderer = New FrameRenderer(CStr(InstructionsLoader), graphicsDevice)
        PreviewIndex = selectedIndex
    End Sub

    Private Sub CloseOverlay()
        DisposeQuietly(OverlayRenderer)
    End Sub

    ''' <summary>
    ''' The in-game menu's entries stay up for a fresh count from now.
    ''' </summary>
    Private Sub StartInformationScreenCount()
        PhotoListInformationTime = Environment.TickCount
    End Sub

    ''' <summary>
    ''' Adds the selected table to, or removes it from, the favourites.
    ''' </summary>
    Private Sub UpdateFavourite(ByVal remove As Boolean)
        If selectedIndex < 0 OrElse selectedIndex > UBound(gameList) Then Return
        gameList(selectedIndex).Favorite = Not remove
        iniStatistics.SetValue(StatisticsSection(gameList(selectedIndex)), "Favorite", (Not remove).ToString())
        iniStatistics.Save()
    End Sub

    ''' <summary>
    ''' A table's section of the statistics file, spelled as the loader (dv) reads it.
    ''' </summary>
    Private Function StatisticsSection(ByVal entry As GameEntry) As String
        Dim system As String = entry.SystemName
        Select Case LCase(system)
            Case "pinball fx2", "pinball fx3", "pinball arcade"
                system = Replace(system, " ", "")
        End Select
        Return AppState.av(Replace(system & "_" & entry.GameName, " ", "_"))
    End Function

    ''' <summary>
    ''' Re-reads the display size and rotation after the Rotate setting changed.
    ''' </summary>
    Private Sub SetSize()
        InitializeDisplay(False, False, False, False, True, False, False)
    End Sub

    Private Sub ReloadDisplay()
        SetSize()
    End Sub

    ''' <summary>
    ''' The wheel list is built again with the current filters, and the selection found again.
    ''' </summary>
    Private Sub LoadMenu()
        FindMatchingEntry()
    End Sub

    Private Sub ReloadMenu(ByVal forceWindowed As Boolean, ByVal firstRun As Boolean, ByVal skipGunCheck As Boolean, ByVal keepOption As Boolean)
        AppPaths(strVPx_Filter_Year, strVPx_Filter_Company, strVPx_Filter_Custom, blnVPx_Filter_Favorites, blnVPx_Filter_MostPlayed, blnVPx_Filter_LastPlayed, intVPx_Filter_Rating, strVPx_Filter_System, True, blnVPx_Filter_RecentlyAdded, strVPx_Filter_FilterINI)
        LoadMenu()
    End Sub

    ''' <summary>
    ''' Loads a saved list file (a filter INI) as the current list.
    ''' </summary>
    Private Sub RebuildList(ByVal listFile As String)
        AppPaths("", "", "", False, False, False, 0, "", True, False, listFile)
        LoadMenu()
    End Sub

    ''' <summary>
    ''' Reads the [Interface] list options into the filter state the list builder uses.
    ''' </summary>
    Private Sub FilterCollectionWithParameters()
        strVPx_Filter_FilterINI = configIni.GetString("Internal", "FilterINI", strVPx_Filter_FilterINI)
    End Sub

    ''' <summary>
    ''' The table and exit menus (state 20): the navigation keys move through the rows that
    ''' BuildMenuItems or the exit key put up, the select key runs the row's command and the
    ''' menu-exit key closes the menu. Systems, Ratings, Lists and Apps put up their choices
    ''' (rows "COMMAND|value"), which change the list or run the app.
    ''' </summary>
    Private Sub HandleSearchInput()
        If InputState.IsPressed(InputState.KeyAction.MoveNext) Then
            If MenuIndex < UBound(MenuItems) Then MenuIndex += 1
        ElseIf InputState.IsPressed(InputState.KeyAction.MovePrevious) Then
            If MenuIndex > 0 Then MenuIndex -= 1
        ElseIf InputState.IsPressed(InputState.KeyAction.ExitMenu) Then
            gameState = 10
        ElseIf InputState.IsPressed(InputState.KeyAction.SelectItem) Then
            PlaySoundIndex(SelectSound)
            gameState = 10
            Dim command As String() = Split(MenuItems(MenuIndex).Command, "|")
            Dim argument As String = If(command.Length > 1, command(1), "")
            ' A row that applies a filter replaces the whole saved filter, which the exit writes back.
            If Array.IndexOf(New String() {"Systems", "RATING", "LIST", "FILTER", "All"}, command(0)) >= 0 Then
                strVPx_Filter_Year = ""
                strVPx_Filter_Company = ""
                blnVPx_Filter_Favorites = False
                blnVPx_Filter_MostPlayed = False
                blnVPx_Filter_LastPlayed = False
                blnVPx_Filter_RecentlyAdded = False
                strVPx_Filter_Custom = If(command(0) = "LIST", argument, "")
                strVPx_Filter_FilterINI = If(command(0) = "FILTER", argument, "")
                intVPx_Filter_Rating = If(command(0) = "RATING", CInt(argument), 0)
                strVPx_Filter_System = If(command(0) = "Systems", "||ALLSYS||", "")
                strVPx_Filter_Name = MenuItems(MenuIndex).Caption & " " & Labels.FilterNameSuffix
            End If
            Select Case command(0)
                Case "PLAY"
                    gameState = 30
                Case "PLAYALT"
                    playAlternate = True
                    gameState = 30
                Case "INSTRUCTIONS"
                    ' As the Instructions key: the first page, and one blank menu row.
                    InstructionsLeft = 10
                    InstructionsTop = 10
                    InstructionsPage = 0
                    ShowOverlayPage(False)
                    MenuItems = New MenuEntry(0) {}
                    MenuIndex = 0
                    MenuItems(0).Caption = ""
                Case "FLYER"
                    DMDTInformationFileO = 0
                    DisposeQuietly(overlay)
                    If ShowInstructionF() Then gameState = 14
                Case "INFORMATION"
                    GetInFileI()
                    gameState = 16
                Case "GAMEPLAY", "TUTORIAL", "PROMO"
                    Dim entry As GameEntry = gameList(selectedIndex)
                    If PlayFileG(If(MenuItems(MenuIndex).Command = "GAMEPLAY", entry.GameplayVideo, If(MenuItems(MenuIndex).Command = "TUTORIAL", entry.TutorialVideo, entry.PromoVideo))) Then gameState = 13
                Case "FAVADD", "FAVREMOVE"
                    UpdateFavourite(MenuItems(MenuIndex).Command = "FAVREMOVE")
                Case "RateTable"
                    BuildRatingRows()
                    gameState = 25
                Case "Systems"
                    strVPx_Filter_Name = Labels.AllSystems
                    AddNamedEntry("", "", "", False, False, False, 0, "||ALLSYS||")
                    ShowListStart()
                Case "Ratings"
                    MenuItems = New MenuEntry(-1) {}
                    AddMenuRow("0 / 5", "RATING|-1")
                    For rating As Integer = 1 To 5
                        AddMenuRow(rating.ToString() & " / 5", "RATING|" & rating.ToString())
                    Next
                Case "RATING"
                    AddEntryWithOptions("", "", "", False, False, False, CInt(argument), "", True, False)
                    ShowListStart()
                Case "Lists"
                    MenuItems = New MenuEntry(-1) {}
                    ' The names the list's entries carry: the lists, with a group in place of its members.
                    For Each listName As Object In If(akv, aoc)
                        AddMenuRow(CStr(listName), "LIST|" & CStr(listName))
                    Next
                    If aji IsNot Nothing Then
                        For Each listFile As String In aji
                            AddMenuRow(Path.GetFileNameWithoutExtension(listFile), "FILTER|" & listFile)
                        Next
                    End If
                Case "LIST"
                    AddEntryWithOptions("", "", argument, False, False, False, 0, "", True, False)
                    ShowListStart()
                Case "FILTER"
                    CurrentListFile = argument
                    RefreshListDeferred(Nothing)
                    ShowListStart()
                Case "Apps"
                    MenuItems = New MenuEntry(-1) {}
                    For appIndex As Integer = 1 To 8
                        If IsSettingOn(SettingStore.ReadValue("App_" & appIndex.ToString(), "Enabled", "False")) AndAlso SettingStore.ReadValue("App_" & appIndex.ToString(), "Name", "") <> "" Then
                            AddMenuRow(SettingStore.ReadValue("App_" & appIndex.ToString(), "Name", ""), "APP|" & appIndex.ToString())
                        End If
                    Next
                Case "APP"
                    appSection = argument
                    gameState = 40
                Case "All"
                    strVPx_Filter_Name = Labels.FilterNone & " " & Labels.FilterNameSuffix
                    AddSimpleEntry("", "", "")
                    ShowListStart()
                Case "EXIT", "SHUTDOWN", "RESTART"
                    ShutdownOnExit = MenuItems(MenuIndex).Command = "SHUTDOWN"
                    RestartOnExit = MenuItems(MenuIndex).Command = "RESTART"
                    exitConfirmed = True
            End Select
            ' A row that put up choices keeps the menu open on the first of them, with Back.
            If command(0) = "Ratings" OrElse command(0) = "Lists" OrElse command(0) = "Apps" Then
                AddMenuRow(Labels.Back, "RETURN")
                MenuIndex = 0
                gameState = 20
            End If
        End If
    End Sub

    Private Sub AddMenuRow(ByVal caption As String, ByVal command As String)
        ReDim Preserve MenuItems(UBound(MenuItems) + 1)
        MenuItems(UBound(MenuItems)).Caption = caption
        MenuItems(UBound(MenuItems)).Command = command
    End Sub

    ''' <summary>
    ''' A list that changed shows from its first entry.
    ''' </summary>
    Private Sub ShowListStart()
        selectedIndex = 0
        ScrollPosition = 0
    End Sub

    ''' <summary>
    ''' The flyer (14) and information (16) pages close on the select and menu-exit keys and
    ''' return to the list; on the flyer page the navigation keys step through the entry's flyers.
    ''' </summary>
    Private Sub HandleInfoPageInput()
        If InputState.IsPressed(InputState.KeyAction.SelectItem) OrElse InputState.IsPressed(InputState.KeyAction.ExitMenu) Then
            PlaySoundIndex(SelectSound)
            DisposeQuietly(overlay)
            gameState = 10
        ElseIf gameState = 14 AndAlso (InputState.IsPressed(InputState.KeyAction.MoveNext) OrElse InputState.IsPressed(InputState.KeyAction.MovePrevious)) Then
            Dim count As Integer = UBound(gameList(selectedIndex).FlyerFiles) + 1
            DMDTInformationFileO = (DMDTInformationFileO + If(InputState.IsPressed(InputState.KeyAction.MoveNext), 1, count - 1)) Mod count
            DisposeQuietly(overlay)
        End If
    End Sub

    ''' <summary>
    ''' Commands of the plug-in queue: "clear" ends the video state.
    ''' </summary>
    Private Sub ProcessCommand(ByVal command As String)
        If command = "clear" Then
            If activeVideo IsNot Nothing Then activeVideo.Dispose()
            activeVideo = Nothing
            currentVideoPath = ""
            gameState = 10
        End If
    End Sub

    ''' <summary>
    ''' Runs the program of the App_ section set up by CleanUpMenu, or else the selected table
    ''' with its system section's Executable in WorkingPath (Parameters, then the table file
    ''' under TablePath; AltExecutable and AltParameters for Play Alternate), and waits for it;
    ''' the main window draws nothing meanwhile. Nothing runs while the front end quits.
    ''' </summary>
    Private Sub ReadXmlText()
        Dim alternate As Boolean = playAlternate AndAlso appSection = ""
        playAlternate = False
        If IsShutdownRequested() OrElse (appSection = "" AndAlso (selectedIndex < 0 OrElse selectedIndex > UBound(gameList))) Then Return
        Dim section As String = If(appSection <> "", "App_" & appSection, gameList(selectedIndex).SystemName)
        Dim executable As String = SettingStore.ReadValue(section, If(alternate, "AltExecutable", "Executable"), "")
        Dim args As String = SettingStore.ReadValue(section, If(alternate, "AltParameters", "Parameters"), "")
        If appSection = "" Then args = Trim(args & " """ & GetTableFile(SettingStore.GetSystemValue(section, "tablepath"), gameList(selectedIndex).GameName) & """")
        If executable = "" Then Return
        appLaunched = True
        IsRenderActive = False
        Dim started As DateTime = DateTime.Now
        If appSection = "" Then AddGameEntry("Playing", gameList(selectedIndex).GameName, gameList(selectedIndex).Description, gameList(selectedIndex).SystemName, started, gameList(selectedIndex).PlayCount, gameList(selectedIndex).PlaySeconds, True)
        tableProcess = LaunchProcess(SettingStore.ReadValue(section, "WorkingPath", ""), executable, False, args, False)
        If Not recordingClips Then WaitForTable(tableProcess)
        If appSection = "" Then AddGameEntry("In Menu", gameList(selectedIndex).GameName, gameList(selectedIndex).Description, gameList(selectedIndex).SystemName, DateTime.Now, gameList(selectedIndex).PlayCount, gameList(selectedIndex).PlaySeconds + CLng((DateTime.Now - started).TotalSeconds), False)
        If appSection = "" Then SavePlayStatistics(started)
        IsRenderActive = True
        appLaunched = False
    End Sub

    ''' <summary>
    ''' Waits for the program that ReadXmlText started, looking between short waits for an
    ''' exitgame command of the online session, which ends the program and is cleared.
    ''' </summary>
    Private Sub WaitForTable(ByVal program As Process)
        Try
            Do Until program.WaitForExit(100)
                If LCase(activeCommand.Action) = "exitgame" Then
                    KillProcessWithRetries(program)
                    activeCommand.Action = "ignore"
                    QueueClear()
                End If
            Loop
            program.Dispose()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The table file that TablePath holds for a listed name: the name itself, or the name with
    ''' the first of the vpt, vpx and fpt extensions that exists.
    ''' </summary>
    Private Function GetTableFile(ByVal tablePath As String, ByVal name As String) As String
        Dim table As String = Path.Combine(tablePath, name)
        If Not File.Exists(table) Then
            For Each extension As String In New String() {".vpt", ".vpx", ".fpt"}
                If File.Exists(table & extension) Then Return table & extension
            Next
        End If
        Return table
    End Function

    Private Sub StopMusic()
        bStopMUSIC = True
        frmMusic = Nothing
    End Sub

    Private Sub DMDT_STOP(ByVal channel As Integer)
        DMDT_Drawing = False
    End Sub

    ''' <summary>
    ''' True while the DMD window is still playing its video.
    ''' </summary>
    Private Function IsDmdPlaying() As Boolean
        Return My.Forms.DmdForm.ThreadPlaying
    End Function

    ''' <summary>
    ''' The real DMD device is open.
    ''' </summary>
    Private Function IsRealDMDEnabled() As Boolean
        Return alc IsNot Nothing
    End Function

    ''' <summary>
    ''' Opens the real DMD device. No real DMD library is part of the program, so none opens and
    ''' alc stays Nothing.
    ''' </summary>
    Private Sub gj()
        alc = Nothing
    End Sub

    Private Sub PlayMovieInRealDMDThread()
        PlayMovieRealDMD = Nothing
    End Sub

    ''' <summary>
    ''' Sends the text in mv and nd to the real DMD, when one is open.
    ''' </summary>
    Private Sub eu()
        If alc IsNot Nothing Then alc.DisplayText(mv, nd)
    End Sub

    ''' <summary>
    ''' True when the monitors mirror each other (two screens with the same bounds).
    ''' </summary>
    Private Function gt() As Boolean
        Dim screens As Screen() = Screen.AllScreens
        For i As Integer = 0 To screens.Length - 1
            For j As Integer = i + 1 To screens.Length - 1
                If screens(i).Bounds = screens(j).Bounds Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' On a rebuild, the window takes the monitor bounds read again.
    ''' </summary>
    Private Sub al()
        Dim bounds As Rectangle = DisplayInfo.a(DisplaySettings.g).a
        Me.Bounds = bounds
    End Sub

    ''' <summary>
    ''' Loads the surfaces the menu draws on every frame: the text renderers (the loaded media
    ''' font when there is one, sized from the screen height), the height of one list entry (the
    ''' menu font's line height) and the system media.
    ''' </summary>
    Private Sub bl()
        Dim fontName As String = If(aok, GetDefaultFontName(), FontFamily.GenericSansSerif.Name)
        textFont = NewTextRenderer(fontName, MediumFont)
        titleTextRenderer = NewTextRenderer(fontName, LargeFont)
        infoTextRenderer = NewTextRenderer(fontName, TinyFont)
        ItemHeight = CInt(theme.MenuFont.GetHeight())
        ' The menu panel spans the middle 70% of the screen between 4% margins; its rows and the
        ' info bar are one menu-font line high.
        Dim panelWidth As Integer = CInt(DisplaySettings.ScreenWidth * 0.7)
        menuBackground = NewPlainRenderer(panelWidth, CInt(DisplaySettings.ScreenHeight * 0.92), Color.FromArgb(200, 0, 0, 0))
        menuHighlight = NewPlainRenderer(panelWidth - 6, ItemHeight, Color.FromArgb(200, 90, 90, 90))
        menuItemBackground = NewPlainRenderer(panelWidth - 6, ItemHeight, Color.FromArgb(200, 30, 30, 30))
        infoBarRenderer = NewPlainRenderer(DisplaySettings.ScreenWidth, ItemHeight, Color.FromArgb(200, 0, 0, 0))
        LoadMediaFiles(True)
        ' The list's backgrounds load on their own thread; the slideshow fades them in to full.
        maxBackgroundAlpha = 255
        loadingThread = New Threading.Thread(AddressOf LoadBackgrounds)
        loadingThread.IsBackground = True
        loadingThread.Start()
    End Sub

    ''' <summary>
    ''' The list's backgrounds, one for each entry: the table image that its system's media folder
    ''' holds (the entry's playfield media when that is an image, from Table Images, or Table Images
    ''' Desktop in desktop mode), else the No Table image of Media\Images, which also stands one past
    ''' the entries as the default background. Entries with the same image share its renderer.
    ''' </summary>
    Private Sub LoadBackgrounds()
        Dim entries As GameEntry() = gameList
        Dim loaded As New Dictionary(Of String, FrameRenderer)(StringComparer.OrdinalIgnoreCase)
        Dim renderers(UBound(entries) + 1) As Object
        For i As Integer = 0 To UBound(renderers)
            Dim file As String = If(i <= UBound(entries) AndAlso IsImageFile(entries(i).e), entries(i).e, CStr(anl))
            If Not IsImageFile(file) Then Continue For
            If Not loaded.ContainsKey(file) Then loaded(file) = New FrameRenderer(file, jk)
            renderers(i) = loaded(file)
        Next
        defaultBackgroundIndex = UBound(renderers)
        backgroundRenderers = renderers
    End Sub

    Private Shared Function IsImageFile(ByVal fileName As String) As Boolean
        Dim extension As String = LCase(Path.GetExtension(If(fileName, "")))
        Return extension = ".png" OrElse extension = ".jpg" OrElse extension = ".apng"
    End Function

    Private Function NewPlainRenderer(ByVal width As Integer, ByVal height As Integer, ByVal colour As Color) As FrameRenderer
        Using picture As New Bitmap(Math.Max(width, 1), Math.Max(height, 1))
            Using g As Graphics = Graphics.FromImage(picture)
                g.Clear(colour)
            End Using
            Return New FrameRenderer(picture, jk)
        End Using
    End Function

    Private Function NewTextRenderer(ByVal fontName As String, ByVal percentOfHeight As Double) As CachedTextRenderer
        Dim size As Single = CSng(DisplaySettings.ScreenHeight * percentOfHeight / 100)
        If aok Then Return New CachedTextRenderer(iq, fontName, jk, Me, fontName, size, Not DisplaySettings.Windowed, FontStyle.Regular)
        Return New CachedTextRenderer(fontName, jk, Me, fontName, size, Not DisplaySettings.Windowed, FontStyle.Regular)
    End Function

    ''' <summary>
    ''' The ticker is measured again on its next draw, with a new text when one is given.
    ''' </summary>
    Private Sub bn(ByVal text As String)
        If text <> "" Then tickerText = text
        tickerWidth = 0
    End Sub

    ''' <summary>
    ''' The [ExitScreen] settings are read where the exit menu uses them, so none is kept here.
    ''' </summary>
    Private Sub bv()
    End Sub

    ''' <summary>A refresh rate as numerator (a) over denominator (b).</summary>
    Private Structure RateFraction
        Public a As UInteger
        Public b As UInteger
    End Structure

    ''' <summary>The display mode of a window's monitor path: b is its refresh rate.</summary>
    Private Structure MonitorPathMode
        Public b As RateFraction
    End Structure

    ''' <summary>
    ''' The display configuration's mode for the monitor a window is on. The display configuration
    ''' query is a Windows call that is not to be had here, so the rate comes back empty (0 / 0) and
    ''' the caller keeps the renderer's own rate.
    ''' </summary>
    Private Function hb(ByVal window As IntPtr) As MonitorPathMode
        Return New MonitorPathMode()
    End Function

End Class
