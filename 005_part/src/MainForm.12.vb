' Builds the per-table action menu and the exit menu, turns navigation input into changes of
' gameState, ScrollPosition and the menu arrays, and supplies helpers that release and load audio
' handles, reduce text to letters and digits, and locate media files. HandleNavigationKey is the
' hub: selecting a table sets gameState 20 and calls BuildMenuItems, which fills MenuItems from
' the selected gameList entry and the filter fields, while selecting a category sets gameState 10
' and calls AddNamedEntry. Most input branches act only when UpdateIdleState returns True.
' ResolveMediaPath delegates to ResolveMediaPathWithFallback, which tries exact file names first
' and widens the search only when FallbackMediaSearch is set.
Imports System.IO

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Allocates a 4001-slot array and keeps itemIndex on the last filled slot, incrementing before
    ''' each assignment, then trims with ReDim Preserve. Example: non-restricted mode, no filters,
    ''' an entry with no media or instructions that is not a favourite, RatingsEnabled and
    ''' AppsEnabled off, UBound(ajq) = 0 gives PLAY(0), INFORMATION(1), FAVADD(2), RateTable(3),
    ''' Lists(4), RETURN(5), six entries.
    ''' </summary>
    Private Sub BuildMenuItems()
        MenuItems = New MenuEntry(4000) {}
        Dim itemIndex As Integer = 0
        ' With an empty gameList, itemIndex starts at -1 so the first appended entry lands in slot
        ' 0; the table-specific items are skipped and SelectedIndex is never read.
        If UBound(gameList) < 0 Then
            itemIndex = -1
        Else
            ' PLAY always takes slot 0 when the list is non-empty, so every later item is appended
            ' after it.
            MenuItems(0).Caption = Labels.Play
            MenuItems(0).Command = "PLAY"
            ' The alternate launch entry appears only for the visualpinball system (compared
            ' case-insensitively through LCase), when EnableAltExe is on and both AltExecutable
            ' and AltParameters are non-empty.
            If LCase(gameList(SelectedIndex).SystemName) = "visualpinball" AndAlso IsSettingOn(SettingStore.ReadValue("visualpinball", "EnableAltExe", "")) AndAlso SettingStore.ReadValue("visualpinball", "AltExecutable", "") <> "" AndAlso SettingStore.ReadValue("visualpinball", "AltParameters", "") <> "" Then
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.PlayAlternate
                MenuItems(itemIndex).Command = "PLAYALT"
            End If
            ' Needs both a non-empty instructions file name and a loaded InstructionsLoader; the
            ' instructions key in HandleNavigationKey also requires InstructionsLoader.
            If gameList(SelectedIndex).InstructionsFile <> "" AndAlso InstructionsLoader IsNot Nothing Then
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.Instructions
                MenuItems(itemIndex).Command = "INSTRUCTIONS"
            End If
            If Not RestrictedMode Then
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.Information
                MenuItems(itemIndex).Command = "INFORMATION"
            End If
            If UBound(gameList(SelectedIndex).FlyerFiles) >= 0 Then
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.Flyer
                MenuItems(itemIndex).Command = "FLYER"
            End If
            If gameList(SelectedIndex).GameplayVideo <> "" Then
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.Gameplay
                MenuItems(itemIndex).Command = "GAMEPLAY"
            End If
            If gameList(SelectedIndex).TutorialVideo <> "" Then
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.Tutorial
                MenuItems(itemIndex).Command = "TUTORIAL"
            End If
            If gameList(SelectedIndex).PromoVideo <> "" Then
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.Promo
                MenuItems(itemIndex).Command = "PROMO"
            End If
            ' Exactly one of the add or remove favourite entries appears, chosen by IsFavourite,
            ' and only outside restricted mode with no list filter active.
            If Not RestrictedMode AndAlso ListFilter = "" Then
                If gameList(SelectedIndex).IsFavourite Then
                    itemIndex += 1
                    MenuItems(itemIndex).Caption = Labels.RemoveFavourite
                    MenuItems(itemIndex).Command = "FAVREMOVE"
                Else
                    itemIndex += 1
                    MenuItems(itemIndex).Caption = Labels.AddFavourite
                    MenuItems(itemIndex).Command = "FAVADD"
                End If
            End If
        End If
        ' Uses And rather than AndAlso, so every operand is evaluated. Outside restricted mode
        ' both branches append the same Systems, Ratings, RateTable, Lists and Apps entries; only
        ' the filtered branch appends the All Tables entry, so it shows up only when some filter
        ' or flag is active, even in restricted mode.
        If ManufacturerFilter = "" And SystemFilter = "" And DecadeFilter = "" And ListFilter = "" And Not FavouritesOnly And Not TopRatedOnly And Not PopularOnly And Not RecentOnly And MinimumRating = 0 And RatingFilter = "" Then
            If Not RestrictedMode Then
                ' Systems appears only when ajq has at least two elements (UBound above 0) and
                ' SystemsMenuEnabled is set.
                If UBound(ajq) > 0 And SystemsMenuEnabled Then
                    itemIndex += 1
                    MenuItems(itemIndex).Caption = Labels.Systems
                    MenuItems(itemIndex).Command = "Systems"
                End If
                If RatingsEnabled Then
                    itemIndex += 1
                    MenuItems(itemIndex).Caption = Labels.Ratings
                    MenuItems(itemIndex).Command = "Ratings"
                End If
                ' RateTable and Lists are added whenever the mode is not restricted, even when
                ' gameList is empty.
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.RateTable
                MenuItems(itemIndex).Command = "RateTable"
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.Lists
                MenuItems(itemIndex).Command = "Lists"
                If AppsEnabled Then
                    itemIndex += 1
                    MenuItems(itemIndex).Caption = Labels.Apps
                    MenuItems(itemIndex).Command = "Apps"
                End If
            End If
        Else
            If Not RestrictedMode Then
                If UBound(ajq) > 0 And SystemsMenuEnabled Then
                    itemIndex += 1
                    MenuItems(itemIndex).Caption = Labels.Systems
                    MenuItems(itemIndex).Command = "Systems"
                End If
                If RatingsEnabled Then
                    itemIndex += 1
                    MenuItems(itemIndex).Caption = Labels.Ratings
                    MenuItems(itemIndex).Command = "Ratings"
                End If
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.RateTable
                MenuItems(itemIndex).Command = "RateTable"
                itemIndex += 1
                MenuItems(itemIndex).Caption = Labels.Lists
                MenuItems(itemIndex).Command = "Lists"
                If AppsEnabled Then
                    itemIndex += 1
                    MenuItems(itemIndex).Caption = Labels.Apps
                    MenuItems(itemIndex).Command = "Apps"
                End If
            End If
            itemIndex += 1
            MenuItems(itemIndex).Caption = Labels.All & " " & Labels.Tables
            MenuItems(itemIndex).Command = "All"
        End If
        ' RETURN is always the last entry; in restricted mode with an empty list and no filters,
        ' itemIndex goes from -1 to 0 and Back is the only item.
        itemIndex += 1
        MenuItems(itemIndex).Caption = Labels.Back
        MenuItems(itemIndex).Command = "RETURN"
        ' Shrinks the array to itemIndex + 1 entries while keeping the filled slots, so
        ' UBound(MenuItems) afterwards is the index of Back.
        ReDim Preserve MenuItems(itemIndex)
    End Sub

    Private Sub HookPlaceholderOne()
    End Sub

    Private Sub HookPlaceholderTwo()
    End Sub

    Private Sub HookPlaceholderThree()
    End Sub

    ''' <summary>
    ''' Processes one pass of input and does nothing while minimized or when renderer is Nothing.
    ''' Instructions is checked first; otherwise volume, launch and select each return, while the
    ''' move and jump checks do not all return, so several of them can act in the same call.
    ''' </summary>
    Private Sub HandleNavigationKey()
        Dim lowerVolume As Integer
        Dim higherVolume As Integer
        Dim forwardSteps As Integer
        Dim forwardIndex As Integer
        Dim forwardNextIndex As Integer
        Dim forwardLetter As Integer
        Dim forwardNextLetter As Integer
        Dim forwardFound As Boolean
        Dim backwardSteps As Integer
        Dim backwardIndex As Integer
        Dim backwardNextIndex As Integer
        Dim backwardLetter As Integer
        Dim backwardNextLetter As Integer
        Dim backwardFound As Boolean
        If WindowState <> FormWindowState.Minimized AndAlso renderer IsNot Nothing Then
            If InputState.IsPressed(InputState.KeyAction.Instructions) OrElse AbortMonitor.IsTriggered(AbortMonitor.InputAction.Instructions) Then
                ' If the instructions key fires but InstructionsLoader is Nothing, nothing else is
                ' handled in this pass.
                If InstructionsLoader IsNot Nothing Then
                    ' Resets the instructions view to offset 10,10 and page 0, then replaces
                    ' MenuItems with a single entry whose caption is blank and selects it.
                    InstructionsLeft = 10
                    InstructionsTop = 10
                    InstructionsPage = 0
                    PlaySoundIndex(SelectSound)
                    ShowOverlayPage(False)
                    MenuItems = New MenuEntry(0) {}
                    MenuIndex = 0
                    MenuItems(0).Caption = ""
                    Return
                End If
            Else
                ' Volume moves in steps of 10 and is clamped to 0..255; for example 5 down gives
                ' -5, stored as 0, and 250 up gives 260, stored as 255.
                If InputState.IsPressed(InputState.KeyAction.VolumeDown) Then
                    lowerVolume = AudioEngine.BASS_GetVolume()
                    lowerVolume -= 10
                    If lowerVolume < 0 Then
                        lowerVolume = 0
                    End If
                    AudioEngine.BASS_SetVolume(lowerVolume)
                    Return
                End If
                If InputState.IsPressed(InputState.KeyAction.VolumeUp) Then
                    higherVolume = AudioEngine.BASS_GetVolume()
                    higherVolume += 10
                    If higherVolume > 255 Then
                        higherVolume = 255
                    End If
                    AudioEngine.BASS_SetVolume(higherVolume)
                    Return
                End If
                ' On a category entry this opens the category: gameState 10, scroll reset, any
                ' search cleared, ListTitle set to the description plus the Tables label, then
                ' AddNamedEntry with the description as its last argument. On a table it calls
                ' UpdateIdleState(True), disposes the overlay and goes to gameState 30, bypassing
                ' the action menu.
                If InputState.IsPressed(InputState.KeyAction.Launch) OrElse AbortMonitor.IsTriggered(AbortMonitor.InputAction.Launch) Then
                    If gameList(SelectedIndex).IsCategory Then
                        If UpdateIdleState(False) Then
                            gameState = 10
                            ScrollOffset = 0
                            ScrollPosition = 0
                            PlaySoundIndex(SelectSound)
                            If SearchActive Then
                                SearchIndex = -1
                                SearchText = ""
                            End If
                            ListTitle = gameList(SelectedIndex).Description & " " & Labels.Tables
                            AddNamedEntry("", "", "", False, False, False, 0, gameList(SelectedIndex).Description)
                            Return
                        End If
                    ElseIf UpdateIdleState(True) Then
                        DisposeQuietly(OverlayRenderer)
                        PlaySoundIndex(SelectSound)
                        gameState = 30
                        Return
                    End If
                ElseIf InputState.IsPressed(InputState.KeyAction.SelectItem) OrElse IsSelectGestureActivated() OrElse AbortMonitor.IsTriggered(AbortMonitor.InputAction.SelectItem) Then
                    If gameList(SelectedIndex).IsCategory Then
                        If UpdateIdleState(False) Then
                            gameState = 10
                            ScrollOffset = 0
                            ScrollPosition = 0
                            PlaySoundIndex(SelectSound)
                            If SearchActive Then
                                SearchIndex = -1
                                SearchText = ""
                            End If
                            ListTitle = gameList(SelectedIndex).Description & " " & Labels.Tables
                            AddNamedEntry("", "", "", False, False, False, 0, gameList(SelectedIndex).Description)
                            Return
                        End If
                    ElseIf UpdateIdleState(False) Then
                        If OverlayRenderer IsNot Nothing Then
                            PlaySoundIndex(SelectSound)
                            CloseOverlay()
                            PreviewIndex = -1
                            Return
                        End If
                        DisposeQuietly(OverlayRenderer)
                        PlaySoundIndex(SelectSound)
                        ' With LaunchWithoutMenu set, selecting goes straight to gameState 30 like
                        ' the Launch key.
                        If LaunchWithoutMenu Then
                            gameState = 30
                            Return
                        End If
                        ' MenuIndex and MenuFade are reset before BuildMenuItems so the highlight
                        ' starts on slot 0, which is PLAY whenever the list is non-empty.
                        MenuIndex = 0
                        PlaySoundIndex(SelectSound)
                        gameState = 20
                        MenuFade = 0
                        BuildMenuItems()
                        Return
                    End If
                Else
                    If InputState.IsPressed(InputState.KeyAction.ExitMenu) OrElse IsExitGestureActivated() OrElse AbortMonitor.IsTriggered(AbortMonitor.InputAction.ExitMenu) Then
                        ' The exit screen requires ExitScreen.Enabled and at least one of
                        ' EnableExit, EnableShutdown and EnableRestart, each read with a default
                        ' of "True"; if these fail, control falls through to the movement checks
                        ' below.
                        If UpdateIdleState(False) AndAlso IsSettingOn(SettingStore.ReadValue("ExitScreen", "Enabled", "True")) Then
                            If IsSettingOn(SettingStore.ReadValue("ExitScreen", "EnableExit", "True")) OrElse IsSettingOn(SettingStore.ReadValue("ExitScreen", "EnableShutdown", "True")) OrElse IsSettingOn(SettingStore.ReadValue("ExitScreen", "EnableRestart", "True")) Then
                                ' Uses And, so both sides are evaluated; when the overlay belongs
                                ' to the current selection, the exit key closes it instead of
                                ' opening the exit menu.
                                If OverlayRenderer IsNot Nothing And PreviewIndex = SelectedIndex Then
                                    PlaySoundIndex(SelectSound)
                                    CloseOverlay()
                                    PreviewIndex = -1
                                    Return
                                End If
                                DisposeQuietly(OverlayRenderer)
                                ' Grows the exit menu one slot at a time: Back at 0, then EXIT,
                                ' SHUTDOWN and RESTART in that order as each is enabled; with all
                                ' three on, the array holds four entries.
                                MenuItems = New MenuEntry(0) {}
                                MenuIndex = 0
                                MenuItems(0).Caption = Labels.Back
                                MenuItems(0).Command = "RETURN"
                                If IsSettingOn(SettingStore.ReadValue("ExitScreen", "EnableExit", "True")) Then
                                    ReDim Preserve MenuItems(UBound(MenuItems) + 1)
                                    MenuItems(UBound(MenuItems)).Caption = Labels.ExitApplication
                                    MenuItems(UBound(MenuItems)).Command = "EXIT"
                                End If
                                If IsSettingOn(SettingStore.ReadValue("ExitScreen", "EnableShutdown", "True")) Then
                                    ReDim Preserve MenuItems(UBound(MenuItems) + 1)
                                    MenuItems(UBound(MenuItems)).Caption = Labels.Shutdown
                                    MenuItems(UBound(MenuItems)).Command = "SHUTDOWN"
                                End If
                                If IsSettingOn(SettingStore.ReadValue("ExitScreen", "EnableRestart", "True")) Then
                                    ReDim Preserve MenuItems(UBound(MenuItems) + 1)
                                    MenuItems(UBound(MenuItems)).Caption = Labels.Restart
                                    MenuItems(UBound(MenuItems)).Command = "RESTART"
                                End If
                                PlaySoundIndex(SelectSound)
                                gameState = 20
                                MenuFade = 0
                                Return
                            End If
                        End If
                    End If
                    ' With an overlay open, Next turns the page forward and returns; otherwise it
                    ' stops the preview and scrolls by one ItemHeight without returning, so later
                    ' checks still run.
                    If InputState.IsPressed(InputState.KeyAction.MoveNext) OrElse IsRightEdgeActivated() OrElse AbortMonitor.IsTriggered(AbortMonitor.InputAction.MoveNext) Then
                        If OverlayRenderer IsNot Nothing Then
                            PlaySoundIndex(NextSound)
                            InstructionsPage += 1
                            ShowOverlayPage(False)
                            Return
                        End If
                        If UpdateIdleState(False) Then
                            PlaySoundIndex(NextSound)
                            StopPreview()
                            PreviewIndex = -1
                            ScrollPosition += ItemHeight
                        End If
                    End If
                    ' Mirrors the Next handling: pages back in the overlay, or scrolls up by one
                    ' ItemHeight.
                    If InputState.IsPressed(InputState.KeyAction.MovePrevious) OrElse IsLeftEdgeActivated() OrElse AbortMonitor.IsTriggered(AbortMonitor.InputAction.MovePrevious) Then
                        If OverlayRenderer IsNot Nothing Then
                            PlaySoundIndex(PreviousSound)
                            InstructionsPage -= 1
                            ShowOverlayPage(False)
                            Return
                        End If
                        If UpdateIdleState(False) Then
                            StopPreview()
                            PlaySoundIndex(PreviousSound)
                            If OverlayRenderer Is Nothing Then
                                PreviewIndex = -1
                            End If
                            ScrollPosition -= ItemHeight
                        End If
                    End If
                    ' Jumps to the next group of entries sharing a first character; all digits
                    ' count as "0", so numeric titles form one group, and indices wrap around the
                    ' end of the list.
                    If InputState.IsPressed(InputState.KeyAction.JumpNext) OrElse IsTopEdgeActivated() OrElse AbortMonitor.IsTriggered(AbortMonitor.InputAction.JumpNext) Then
                        If UpdateIdleState(False) Then
                            StopPreview()
                            CloseOverlay()
                            PreviewIndex = -1
                            If aom > 1 Then
                                ' Jumping only happens when aom, the real table count, is above 1. The loop bound is
                                ' UBound(Games) - 8, so a list of fewer than nine entries never
                                ' runs the loop and never jumps.
                                For offset As Integer = 0 To UBound(gameList) - 8
                                    ' Wraps past the end by subtracting the list length; with ten
                                    ' entries, SelectedIndex 8 and offset 3 give 11, which becomes
                                    ' 1.
                                    forwardIndex = SelectedIndex + offset
                                    forwardNextIndex = forwardIndex + 1
                                    If forwardIndex > UBound(gameList) Then
                                        forwardIndex -= UBound(gameList) + 1
                                    End If
                                    If forwardNextIndex > UBound(gameList) Then
                                        forwardNextIndex -= UBound(gameList) + 1
                                    End If
                                    ' forwardSteps ends as offset + 1 at the first boundary.
                                    ' Example: Alpha(0), Apex(1), Bravo(2) with SelectedIndex 0:
                                    ' offset 0 compares a with a, steps 1; offset 1 compares a
                                    ' with b, steps 2, found, so ScrollPosition grows by 2 *
                                    ' ItemHeight and lands on Bravo.
                                    forwardSteps += 1
                                    forwardLetter = Asc(LCase(Mid(gameList(forwardIndex).Description, 1, 1)))
                                    forwardNextLetter = Asc(LCase(Mid(gameList(forwardNextIndex).Description, 1, 1)))
                                    If forwardLetter >= Asc("0") And forwardLetter <= Asc("9") Then
                                        forwardLetter = Asc("0")
                                    End If
                                    If forwardNextLetter >= Asc("0") And forwardNextLetter <= Asc("9") Then
                                        forwardNextLetter = Asc("0")
                                    End If
                                    If forwardLetter <> forwardNextLetter Then
                                        forwardFound = True
                                        Exit For
                                    End If
                                Next
                            End If
                            PreviewIndex = -1
                            ' If the scan finds no change of first character, ScrollPosition is
                            ' left alone, but the sound still plays.
                            If forwardFound Then
                                ScrollPosition += ItemHeight * forwardSteps
                            End If
                            PlaySoundIndex(NextSound)
                        End If
                    End If
                    ' Scans backwards until the preceding entry starts with a different character.
                    ' Example: Apex(0), Bravo(1), Bison(2) with SelectedIndex 2: offset 0 compares
                    ' b with b, steps 1; offset 1 compares b with a, steps 2, so ScrollPosition
                    ' drops by 2 * ItemHeight and lands on Apex, the last entry of the previous
                    ' group.
                    If InputState.IsPressed(InputState.KeyAction.JumpPrevious) OrElse IsBottomEdgeActivated() OrElse AbortMonitor.IsTriggered(AbortMonitor.InputAction.JumpPrevious) Then
                        If UpdateIdleState(False) Then
                            StopPreview()
                            CloseOverlay()
                            PreviewIndex = -1
                            If aom > 1 Then
                                For offset As Integer = 0 To UBound(gameList) - 8
                                    ' A negative index wraps by adding the list length; with ten
                                    ' entries, SelectedIndex 1 and offset 3 give -2, which becomes
                                    ' 8.
                                    backwardIndex = SelectedIndex - offset
                                    backwardNextIndex = backwardIndex - 1
                                    If backwardIndex < 0 Then
                                        backwardIndex += UBound(gameList) + 1
                                    End If
                                    If backwardNextIndex < 0 Then
                                        ' When stepping back past index 0, both indices continue
                                        ' from the end of the list.
                                        backwardNextIndex += UBound(gameList) + 1
                                    End If
                                    backwardSteps += 1
                                    backwardLetter = Asc(LCase(Mid(gameList(backwardIndex).Description, 1, 1)))
                                    backwardNextLetter = Asc(LCase(Mid(gameList(backwardNextIndex).Description, 1, 1)))
                                    If backwardLetter >= Asc("0") And backwardLetter <= Asc("9") Then
                                        backwardLetter = Asc("0")
                                    End If
                                    If backwardNextLetter >= Asc("0") And backwardNextLetter <= Asc("9") Then
                                        backwardNextLetter = Asc("0")
                                    End If
                                    If backwardLetter <> backwardNextLetter Then
                                        backwardFound = True
                                        Exit For
                                    End If
                                Next
                            End If
                            PreviewIndex = -1
                            If backwardFound Then
                                ScrollPosition -= ItemHeight * backwardSteps
                            End If
                            PreviewIndex = -1
                            PlaySoundIndex(PreviousSound)
                        End If
                    End If
                    ' Cycles the stored rotation 0 → 90 → 270 → 0; any other stored value is left
                    ' unchanged. The UpdateIdleState result is ignored here, then the display is
                    ' reloaded and FindMatchingEntry is called.
                    If InputState.IsPressed(InputState.KeyAction.Rotate) OrElse AbortMonitor.IsTriggered(AbortMonitor.InputAction.Rotate) Then
                        UpdateIdleState(False)
                        ScrollOffset = 0
                        ScrollPosition = 0
                        Select Case DisplaySettings.Rotation
                            Case 0
                                SettingStore.WriteInteger("Display", "Rotate", 90)
                            Case 90
                                SettingStore.WriteInteger("Display", "Rotate", 270)
                            Case 270
                                SettingStore.WriteInteger("Display", "Rotate", 0)
                        End Select
                        ReloadDisplay()
                        FindMatchingEntry()
                        Return
                    End If
                    ' Left Control plus Return flips the stored Windowed flag and reloads the
                    ' display; And evaluates both key checks.
                    If InputState.IsPressed(Keys.LControlKey) And InputState.IsPressed(Keys.Return) Then
                        UpdateIdleState(True)
                        If DisplaySettings.Windowed Then
                            SettingStore.WriteBoolean("Display", "Windowed", False)
                        Else
                            SettingStore.WriteBoolean("Display", "Windowed", True)
                        End If
                        ReloadDisplay()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The single Object parameter fits the WaitCallback and TimerCallback delegate shape and is
    ''' not read. IsRefreshing is True while RebuildList runs; an exception from it is discarded, so
    ''' the flag is cleared afterwards.
    ''' </summary>
    Public Sub RefreshListDeferred(ByVal state As Object)
        IsRefreshing = True
        Try
            RebuildList(CurrentListFile)
        Catch ex As Exception
        End Try
        IsRefreshing = False
    End Sub

    ''' <summary>
    ''' Takes both handles ByRef and zeroes them, with zero meaning no handle, so a second call sees
    ''' zeros and does nothing. The channel is stopped before the sample is stopped and freed, and
    ''' each call has its own Try so one failure does not skip the rest.
    ''' </summary>
    Private Sub ReleaseAudioHandles(ByRef sample As Integer, ByRef channel As Integer)
        If Not (sample = 0 And channel = 0) Then
            If channel <> 0 Then
                Try
                    StopChannel(channel)
                Catch ex As Exception
                End Try
                Try
                    AudioEngine.BASS_ChannelStop(channel)
                Catch ex As Exception
                End Try
                channel = 0
            End If
            If sample <> 0 Then
                Try
                    AudioEngine.BASS_SampleStop(sample)
                Catch ex As Exception
                End Try
                Try
                    AudioEngine.BASS_SampleFree(sample)
                Catch ex As Exception
                End Try
                sample = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Note the parameter order (channel, sample), the reverse of ReleaseAudioHandles. Returns
    ''' False when no file is found or loading throws; if the second call throws, sample may already
    ''' hold a handle.
    ''' </summary>
    Private Function TryLoadSound(ByVal fileName As String, ByRef channel As Integer, ByRef sample As Integer) As Boolean
        ' The name is lowercased first; if no file exists under it, .mp3, .wav, .ogg, .aif and
        ' .aiff are tried in that order and the first hit wins, so "Sounds\Click" with only
        ' click.wav present resolves to "sounds\click.wav".
        fileName = LCase(fileName)
        If Not File.Exists(fileName) Then
            If File.Exists(fileName & ".mp3") Then
                fileName &= ".mp3"
            ElseIf File.Exists(fileName & ".wav") Then
                fileName &= ".wav"
            ElseIf File.Exists(fileName & ".ogg") Then
                fileName &= ".ogg"
            ElseIf File.Exists(fileName & ".aif") Then
                fileName &= ".aif"
            ElseIf File.Exists(fileName & ".aiff") Then
                fileName &= ".aiff"
            Else
                Return False
            End If
        End If
        Try
            sample = AudioEngine.BASS_SampleLoad(False, fileName, 0UL, 0, 10, 0)
            channel = AudioEngine.BASS_SampleGetChannel(sample, 0)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Keeps only a-z and 0-9 after lowercasing; each bound sits one code outside its range so the
    ''' comparisons are exclusive. AndAlso binds tighter than OrElse, so a character passes if it is
    ''' in either range. Example: "The Addams Family!" gives "theaddamsfamily".
    ''' </summary>
    Private Function ExtractAlphanumeric(ByVal text As String) As String
        Dim letterLow As Integer = Asc("a") - 1
        Dim letterHigh As Integer = Asc("z") + 1
        Dim digitLow As Integer = Asc("0") - 1
        Dim digitHigh As Integer = Asc("9") + 1
        Dim result As String = ""
        text = LCase(text)
        Dim code As Integer = 0
        For position As Integer = 1 To Len(text)
            code = Asc(text.Substring(position - 1, 1))
            If code > letterLow AndAlso code < letterHigh OrElse code > digitLow AndAlso code < digitHigh Then
                result &= Chr(code)
            End If
        Next
        ' When nothing survives, as with "!!!", the lowercased input is returned instead of an
        ' empty string.
        If result = "" Then
            Return text
        Else
            Return result
        End If
    End Function

    ''' <summary>
    ''' Passes exactOnly False, so only FallbackMediaSearch decides whether the wider search runs.
    ''' </summary>
    Private Function ResolveMediaPath(ByVal folder As String, ByVal name As String, ByVal description As String, ByVal extensions As String) As String
        Return ResolveMediaPathWithFallback(folder, name, description, extensions, False)
    End Function

    ''' <summary>
    ''' Lowercases the folder and adds a trailing backslash, then lowercases and sanitizes the name.
    ''' Extensions are split on ";" and appended directly after the name with no separator, and each
    ''' is tried in list order; for example folder "C:\Media", name "Foo" and ".PNG;.JPG" try
    ''' "c:\media\foo.png" and then "c:\media\foo.jpg".
    ''' </summary>
    Private Function ResolveMediaPathWithFallback(ByVal folder As String, ByVal name As String, ByVal description As String, ByVal extensions As String, ByVal exactOnly As Boolean) As String
        Dim foundPath As String
        Dim basePath As String = folder.ToLower()
        If Strings.Right(basePath, 1) <> "\" Then
            basePath &= "\"
        End If
        name = LCase(name)
        description = LCase(description)
        Dim extensionList As String() = Split(LCase(extensions), ";")
        name = AppState.SanitizeFileName(name)
        For Each extension As String In extensionList
            If MediaFileExists(basePath & name & extension) Then
                Return basePath & name & extension
            End If
        Next
        ' The fallback runs in a fixed order, each stage looping over every extension:
        ' FindMediaFile on the name, an exact description file, then FindMediaFile on the trimmed
        ' description. An empty string means nothing matched.
        If Not FallbackMediaSearch OrElse exactOnly Then
            Return ""
        Else
            ' The description is sanitized only here, so the exact-name stage above never uses it.
            description = AppState.SanitizeFileName(description)
            For Each extension As String In extensionList
                If FindMediaFile(basePath, name, extension, foundPath) Then
                    Return foundPath
                End If
            Next
            For Each extension As String In extensionList
                If MediaFileExists(basePath & description & extension) Then
                    Return basePath & description & extension
                End If
            Next
            For Each extension As String In extensionList
                ' Trim is applied only for this last FindMediaFile stage; the exact description
                ' check above uses the untrimmed text.
                If FindMediaFile(basePath, Trim(description), extension, foundPath) Then
                    Return foundPath
                End If
            Next
            Return ""
        End If
    End Function

End Class
