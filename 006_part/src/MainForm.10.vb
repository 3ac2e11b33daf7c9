' Turns keyboard, gesture and session input into screen changes for a carousel game-selection
' front end, and provides sound handle, file name and media path helpers. ProcessKeyInput reads
' bindings in a fixed priority and changes shared state: ScreenState, ScrollOffset, MenuEntries,
' MenuSelection, Overlay and LastLaunchIndex. The drawing and scrolling code elsewhere in the form
' acts on that state. Most actions run only when UpdateMenuTiming returns True. The sound helpers
' pair up: handles that TryLoadSound fills in are later zeroed by ReleaseSoundHandles, and
' ResolvePath finds media files from a primary and an alternate name.
Option Strict Off
Option Explicit On
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Quit, instructions and launch exclude each other through ElseIf. In the final Else, opening
    ''' the exit menu returns early, but right, left, next-letter and previous-letter are separate
    ''' Ifs, so more than one of them can act in a single call.
    ''' </summary>
    Private Sub ProcessKeyInput()
        Dim steps As Integer
        Dim index As Integer
        Dim nextIndex As Integer
        Dim letter As Integer
        Dim nextLetter As Integer
        Dim found As Boolean
        Dim lastStep As Integer
        Dim stepIndex As Integer
        Dim backSteps As Integer
        Dim backIndex As Integer
        Dim previousIndex As Integer
        Dim backFound As Boolean
        Dim backLetter As Integer
        Dim previousLetter As Integer
        Dim backLastStep As Integer
        Dim backStepIndex As Integer
        ' No input is handled while the form is minimised or before Renderer exists.
        If Me.WindowState = FormWindowState.Minimized OrElse Renderer Is Nothing Then Exit Sub
        If InputState.IsKeyDown(InputState.Bindings.Quit) OrElse Session.IsTriggered(Session.Action.Quit) Then
            If QuitOverlay Is Nothing Then Exit Sub
            ' Quit does not go through UpdateMenuTiming. It acts only when QuitOverlay exists, and
            ' it leaves the menu holding a single entry with empty text.
            QuitScreenState = 10
            QuitScreenTarget = 10
            MenuSelection = 0
            SendCommand(SelectCommand)
            DrawMenu(False)
            MenuEntries = New MenuEntry(0) {}
            MenuScroll = 0
            MenuEntries(0).Text = ""
        ElseIf InputState.IsKeyDown(InputState.Bindings.Instructions) OrElse Session.IsTriggered(Session.Action.Instructions) Then
            ' An enabled game opens the instructions screen (state 10) with scrolling reset. A
            ' disabled game discards the overlay and goes to state 30.
            If Games(GameSelection).Enabled Then
                If UpdateMenuTiming(False) Then
                    ScreenState = 10
                    ScrollVelocity = 0
                    ScrollOffset = 0
                    SendCommand(SelectCommand)
                    ' While instructions are still loading, the page goes back to -1 and the text
                    ' is cleared before the new title is set.
                    If InstructionsLoading Then
                        InstructionsPage = -1
                        InstructionsText = ""
                    End If
                    GameTitle = Games(GameSelection).Description & " " & Captions.InstructionsTitle
                    AddFilterWithSort("", "", "", False, False, False, 0, Games(GameSelection).Description)
                End If
            Else
                If UpdateMenuTiming(True) Then
                    DisposeReference(Overlay)
                    SendCommand(SelectCommand)
                    ScreenState = 30
                End If
            End If
        ElseIf InputState.IsKeyDown(InputState.Bindings.Launch) OrElse DetectMiddleSwipe() OrElse Session.IsTriggered(Session.Action.Launch) Then
            If Games(GameSelection).Enabled Then
                If UpdateMenuTiming(False) Then
                    ScreenState = 10
                    ScrollVelocity = 0
                    ScrollOffset = 0
                    SendCommand(SelectCommand)
                    If InstructionsLoading Then
                        InstructionsPage = -1
                        InstructionsText = ""
                    End If
                    GameTitle = Games(GameSelection).Description & " " & Captions.InstructionsTitle
                    AddFilterWithSort("", "", "", False, False, False, 0, Games(GameSelection).Description)
                End If
            Else
                If UpdateMenuTiming(False) Then
                    ' With an overlay already open, launch closes it and clears LastLaunchIndex
                    ' instead of opening another.
                    If Overlay IsNot Nothing Then
                        SendCommand(SelectCommand)
                        CloseMenu()
                        LastLaunchIndex = -1
                    Else
                        DisposeReference(Overlay)
                        SendCommand(SelectCommand)
                        ' ShowInstructionsOnly goes straight to state 30. Otherwise the launch
                        ' menu opens in state 20 with its fade and scroll set to zero.
                        If ShowInstructionsOnly Then
                            ScreenState = 30
                        Else
                            MenuScroll = 0
                            SendCommand(SelectCommand)
                            ScreenState = 20
                            MenuFade = 0
                            OpenLaunchMenu()
                        End If
                    End If
                End If
            End If
        Else
            If InputState.IsKeyDown(InputState.Bindings.ExitMenu) OrElse DetectCornerPress() OrElse Session.IsTriggered(Session.Action.ExitMenu) Then
                If UpdateMenuTiming(False) Then
                    ' A missing key reads as "True". The menu is built only when IsSettingOn
                    ' holds for "Enabled" and for at least one of the three option keys.
                    If IsSettingOn(IniReader.ReadString("ExitScreen", "Enabled", "True")) Then
                        If IsSettingOn(IniReader.ReadString("ExitScreen", "EnableExit", "True")) OrElse IsSettingOn(IniReader.ReadString("ExitScreen", "EnableShutdown", "True")) OrElse IsSettingOn(IniReader.ReadString("ExitScreen", "EnableRestart", "True")) Then
                            ' And evaluates both sides. A second exit press while the overlay for
                            ' this same selection is open closes that overlay, like a toggle.
                            If Overlay IsNot Nothing And LastLaunchIndex = GameSelection Then
                                SendCommand(SelectCommand)
                                CloseMenu()
                                LastLaunchIndex = -1
                                Exit Sub
                            End If
                            ' RETURN is always entry 0, and each enabled option is appended in a
                            ' fixed order. For example, with only shutdown enabled the menu is
                            ' RETURN at index 0 and SHUTDOWN at index 1.
                            DisposeReference(Overlay)
                            MenuEntries = New MenuEntry(0) {}
                            MenuScroll = 0
                            MenuEntries(0).Text = Captions.ExitReturn
                            MenuEntries(0).Command = "RETURN"
                            If IsSettingOn(IniReader.ReadString("ExitScreen", "EnableExit", "True")) Then
                                ' ReDim Preserve grows the array by one and keeps the entries
                                ' already written.
                                ReDim Preserve MenuEntries(UBound(MenuEntries) + 1)
                                MenuEntries(UBound(MenuEntries)).Text = Captions.ExitQuit
                                MenuEntries(UBound(MenuEntries)).Command = "EXIT"
                            End If
                            If IsSettingOn(IniReader.ReadString("ExitScreen", "EnableShutdown", "True")) Then
                                ReDim Preserve MenuEntries(UBound(MenuEntries) + 1)
                                MenuEntries(UBound(MenuEntries)).Text = Captions.ExitShutdown
                                MenuEntries(UBound(MenuEntries)).Command = "SHUTDOWN"
                            End If
                            If IsSettingOn(IniReader.ReadString("ExitScreen", "EnableRestart", "True")) Then
                                ReDim Preserve MenuEntries(UBound(MenuEntries) + 1)
                                MenuEntries(UBound(MenuEntries)).Text = Captions.ExitRestart
                                MenuEntries(UBound(MenuEntries)).Command = "RESTART"
                            End If
                            SendCommand(SelectCommand)
                            ScreenState = 20
                            MenuFade = 0
                            ' Returning here means no navigation key is handled in the same call
                            ' that opens the exit menu.
                            Exit Sub
                        End If
                    End If
                End If
            End If
            ' While an overlay is shown, right moves the menu selection and returns, so the
            ' carousel does not scroll. Otherwise the carousel moves one ItemSpacing.
            If InputState.IsKeyDown(InputState.Bindings.Right) OrElse RightEdgeTriggered() OrElse Session.IsTriggered(Session.Action.Right) Then
                If Overlay IsNot Nothing Then
                    SendCommand(NextCommand)
                    MenuSelection += 1
                    DrawMenu(False)
                    Exit Sub
                End If
                If UpdateMenuTiming(False) Then
                    SendCommand(NextCommand)
                    ResetTickCountersOffset()
                    LastLaunchIndex = -1
                    ScrollOffset += ItemSpacing
                End If
            End If
            ' Mirrors the right binding: it moves the menu selection down or scrolls back one
            ' ItemSpacing.
            If InputState.IsKeyDown(InputState.Bindings.Left) OrElse LeftEdgeTriggered() OrElse Session.IsTriggered(Session.Action.Left) Then
                If Overlay IsNot Nothing Then
                    SendCommand(PreviousCommand)
                    MenuSelection -= 1
                    DrawMenu(False)
                    Exit Sub
                End If
                If UpdateMenuTiming(False) Then
                    ResetTickCountersOffset()
                    SendCommand(PreviousCommand)
                    If Overlay Is Nothing Then LastLaunchIndex = -1
                    ScrollOffset -= ItemSpacing
                End If
            End If
            If InputState.IsKeyDown(InputState.Bindings.NextLetter) OrElse DetectEdgeSwipe() OrElse Session.IsTriggered(Session.Action.NextLetter) Then
                If UpdateMenuTiming(False) Then
                    ResetTickCountersOffset()
                    CloseMenu()
                    LastLaunchIndex = -1
                    ' The letter jump works only when ListMode is above 1. The walk goes forward
                    ' from the selection, wrapping past the end, and counts steps until an item's
                    ' first letter differs from the next item's. Letters are compared in lower
                    ' case, and all digits count as one group.
                    If ListMode > 1 Then
                        lastStep = UBound(Games) - 8
                        ' The loop runs UBound(Games) - 7 times at most. With fewer than nine
                        ' games it does not run at all, found stays False and no scroll happens.
                        For stepIndex = 0 To lastStep
                            index = GameSelection + stepIndex
                            nextIndex = index + 1
                            ' A single subtraction is enough because stepIndex never exceeds
                            ' UBound - 8, provided GameSelection is within the list.
                            If index > UBound(Games) Then index -= UBound(Games) + 1
                            If nextIndex > UBound(Games) Then nextIndex -= UBound(Games) + 1
                            steps += 1
                            letter = Asc(LCase(Mid(Games(index).Description, 1, 1)))
                            nextLetter = Asc(LCase(Mid(Games(nextIndex).Description, 1, 1)))
                            If letter >= Asc("0") And letter <= Asc("9") Then letter = Asc("0")
                            If nextLetter >= Asc("0") And nextLetter <= Asc("9") Then nextLetter = Asc("0")
                            ' Example: for "Alpha", "Apple", "Bravo" starting at Alpha, step one
                            ' matches a/a and step two finds a/b, so steps is 2 and the scroll
                            ' lands on Bravo, the first item of the next letter.
                            If Not (letter = nextLetter) Then
                                found = True
                                Exit For
                            End If
                        Next
                    End If
                    LastLaunchIndex = -1
                    If found Then
                        ScrollOffset += ItemSpacing * steps
                    End If
                    ' NextCommand is sent even when no letter boundary was found and nothing
                    ' scrolled.
                    SendCommand(NextCommand)
                End If
            End If
            If InputState.IsKeyDown(InputState.Bindings.PreviousLetter) OrElse BottomEdgeTriggered() OrElse Session.IsTriggered(Session.Action.PreviousLetter) Then
                If UpdateMenuTiming(False) Then
                    ResetTickCountersOffset()
                    CloseMenu()
                    LastLaunchIndex = -1
                    ' Walks backward in the same way and lands on the last item of the previous
                    ' letter group. Example: for "Apple", "Bravo1", "Bravo2" starting at Bravo2,
                    ' b/b matches, then b/a differs, so backSteps is 2 and the scroll lands on
                    ' Apple.
                    If ListMode > 1 Then
                        backLastStep = UBound(Games) - 8
                        For backStepIndex = 0 To backLastStep
                            backIndex = GameSelection - backStepIndex
                            previousIndex = backIndex - 1
                            ' Negative indexes continue from the end of the list.
                            If backIndex < 0 Then backIndex += UBound(Games) + 1
                            If previousIndex < 0 Then previousIndex += UBound(Games) + 1
                            backSteps += 1
                            backLetter = Asc(LCase(Mid(Games(backIndex).Description, 1, 1)))
                            previousLetter = Asc(LCase(Mid(Games(previousIndex).Description, 1, 1)))
                            If backLetter >= Asc("0") And backLetter <= Asc("9") Then backLetter = Asc("0")
                            If previousLetter >= Asc("0") And previousLetter <= Asc("9") Then previousLetter = Asc("0")
                            If Not (backLetter = previousLetter) Then
                                backFound = True
                                Exit For
                            End If
                        Next
                    End If
                    LastLaunchIndex = -1
                    If backFound Then
                        ScrollOffset -= ItemSpacing * backSteps
                    End If
                    LastLaunchIndex = -1
                    SendCommand(PreviousCommand)
                End If
            End If
            ' Rotation cycles 0, 90, 270 and back to 0 in the Display section. Any other stored
            ' value matches no case, so nothing is written, yet the settings are still reapplied
            ' and the last played game is reselected.
            If InputState.IsKeyDown(InputState.Bindings.Rotate) OrElse Session.IsTriggered(Session.Action.Rotate) Then
                UpdateMenuTiming(False)
                ScrollVelocity = 0
                ScrollOffset = 0
                Select Case DisplaySettings.Rotation
                    Case 0
                        IniReader.WriteInteger("Display", "Rotate", 90)
                    Case 90
                        IniReader.WriteInteger("Display", "Rotate", 270)
                    Case 270
                        IniReader.WriteInteger("Display", "Rotate", 0)
                End Select
                ApplyDisplaySettings()
                SelectLastPlayed()
            ElseIf InputState.IsKeyDown(Keys.LControlKey) And InputState.IsKeyDown(Keys.Enter) Then
                UpdateMenuTiming(True)
                If DisplaySettings.Windowed Then
                    IniReader.WriteBoolean("Display", "Windowed", False)
                Else
                    IniReader.WriteBoolean("Display", "Windowed", True)
                End If
                ApplyDisplaySettings()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The single Object parameter fits a thread-pool or timer callback and is not read.
    ''' IsRefreshing brackets the rebuild.
    ''' </summary>
    Public Sub RefreshList(ByVal state As Object)
        IsRefreshing = True
        ' The empty Catch swallows any failure from RebuildList, so IsRefreshing is always cleared
        ' afterwards.
        Try
            RebuildList(ListPath)
        Catch
        End Try
        IsRefreshing = False
    End Sub

    ''' <summary>
    ''' The handles are ByRef and reset to 0 once released, so the caller's variables show the
    ''' release. Calling again with both at 0 returns at once.
    ''' </summary>
    Private Sub ReleaseSoundHandles(ByRef Soundshortsfn As Integer, ByRef Musiclongsfn As Integer)
        If (Soundshortsfn = 0) And (Musiclongsfn = 0) Then Exit Sub
        ' Each release call has its own Try, so a failure in one step does not skip the next or
        ' the reset to 0.
        If Not Musiclongsfn = 0 Then
            Try
                ReleaseItem(Musiclongsfn)
            Catch
            End Try
            Try
                Controller.UnInitializeStream(Musiclongsfn)
            Catch
            End Try
            Musiclongsfn = 0
        End If
        If Not (Soundshortsfn = 0) Then
            Try
                Controller.FSOUND_StopSound(Soundshortsfn)
            Catch
            End Try
            Try
                Controller.FSOUND_Sample_Free(Soundshortsfn)
            Catch
            End Try
            Soundshortsfn = 0
        End If
    End Sub

    ''' <summary>
    ''' The path is lowercased first. The exact name is used if it exists. Otherwise .mp3, .wav,
    ''' .ogg, .aif and .aiff are tried in that order and the first existing file wins; for example,
    ''' with click.wav and click.ogg both present, "click" resolves to click.wav.
    ''' </summary>
    Private Function TryLoadSound(ByVal strFilename As String, ByRef channelHandle As Integer, ByRef soundHandle As Integer) As Boolean
        strFilename = LCase(strFilename)
        If IO.File.Exists(strFilename) Then
        ElseIf IO.File.Exists(strFilename & ".mp3") Then
            strFilename = strFilename & ".mp3"
        ElseIf IO.File.Exists(strFilename & ".wav") Then
            strFilename = strFilename & ".wav"
        ElseIf IO.File.Exists(strFilename & ".ogg") Then
            strFilename = strFilename & ".ogg"
        ElseIf IO.File.Exists(strFilename & ".aif") Then
            strFilename = strFilename & ".aif"
        ElseIf IO.File.Exists(strFilename & ".aiff") Then
            strFilename = strFilename & ".aiff"
        Else
            Return False
        End If
        ' Returns False if creating or playing throws. If only PlaySound throws, soundHandle
        ' already holds the new sound.
        Try
            soundHandle = Controller.CreateSound(False, strFilename, 0UL, 0, 10, 0)
            channelHandle = Controller.PlaySound(soundHandle, 0)
        Catch
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Keeps only the ASCII characters a–z and 0–9 after lowercasing. Example: "Pac-Man II!" gives
    ''' "pacmanii".
    ''' </summary>
    Private Function ToAlphanumeric(ByVal Input As String) As String
        ' Despite their names, upper and lower are the exclusive bounds just below 'a' and just
        ' above 'z'. numupper and numlower do the same for the digits.
        Dim upper As Integer = Asc("a") - 1
        Dim lower As Integer = Asc("z") + 1
        Dim numupper As Integer = Asc("0") - 1
        Dim numlower As Integer = Asc("9") + 1
        Dim b As String = ""
        Input = LCase(Input)
        Dim asciiCode As Integer = 0
        For tmpPos As Integer = 1 To Len(Input)
            asciiCode = Asc(Input.Substring(tmpPos - 1, 1))
            If (asciiCode > upper AndAlso asciiCode < lower) OrElse (asciiCode > numupper AndAlso asciiCode < numlower) Then
                b &= Chr(asciiCode)
            End If
        Next tmpPos
        ' If no character survives, the lowercased input is returned unchanged, so "!!!" stays
        ' "!!!".
        If b = "" Then ToAlphanumeric = Input Else ToAlphanumeric = b
    End Function

    ''' <summary>
    ''' Runs the full search, including the fuzzy steps.
    ''' </summary>
    Private Function ResolvePath(ByVal DefaultFolder As String, ByVal Input As String, ByVal AltInput As String, ByVal Gamexts As String) As String
        Return ResolvePathInDirs(DefaultFolder, Input, AltInput, Gamexts, False)
    End Function

    ''' <summary>
    ''' Searches in this order: the cleaned primary name with each extension, then fuzzy matches on
    ''' the primary name, then the exact alternate name, then fuzzy matches on the trimmed alternate
    ''' name. The fuzzy steps run only when FuzzyMediaSearch is on and OnlyReturnPrimary is False.
    ''' An empty string means nothing was found.
    ''' </summary>
    Private Function ResolvePathInDirs(ByVal DefaultFolder As String, ByVal Input As String, ByVal AltInput As String, ByVal Gamexts As String, ByVal OnlyReturnPrimary As Boolean) As String
        Dim OutputString As String = DefaultFolder.ToLower
        ' Adds a trailing backslash so that the folder can be joined directly to a file name.
        If Strings.Right(OutputString, 1) <> "\" Then OutputString &= "\"
        Input = LCase(Input)
        AltInput = LCase(AltInput)
        ' Extensions are appended as written, so they carry their own dot. With ".png;.jpg" each
        ' name is tried with .png and then .jpg, and a trailing ";" adds an empty extension that
        ' tests the bare name.
        Dim extensions As String() = Split(LCase(Gamexts), ";")
        Dim InputSaved As String = Input
        Input = AppPaths.CleanPath(Input)
        Dim found As String = Nothing
        Dim CheckedFn As String
        For Each CheckedFn In extensions
            ' The first extension for which HasCompanyLogoFile returns True decides the result.
            If HasCompanyLogoFile(OutputString & Input & CheckedFn) Then
                Return OutputString & Input & CheckedFn
            End If
        Next
        If FuzzyMediaSearch = False Then
            Return ""
        End If

        If OnlyReturnPrimary Then
            Return ""
        End If

        ' AltInput is cleaned only here, after the primary-only exits, because the exact-name pass
        ' does not use it.
        AltInput = AppPaths.CleanPath(AltInput)
        For Each CheckedFn In extensions
            ' On success, the value TryFindMediaFile leaves in found is returned.
            If TryFindMediaFile(OutputString, Input, CheckedFn, found) Then
                Return found
            End If
        Next

        For Each CheckedFn In extensions
            If HasCompanyLogoFile(OutputString & AltInput & CheckedFn) Then
                Return OutputString & AltInput & CheckedFn
            End If
        Next

        ' Only this fuzzy pass trims AltInput; the exact alternate check above uses it untrimmed.
        For Each CheckedFn In extensions
            If TryFindMediaFile(OutputString, Trim(AltInput), CheckedFn, found) Then
                Return found
            End If
        Next

        Return ""
    End Function
End Class
