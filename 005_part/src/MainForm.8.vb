' Drives the main form's menu side: leaving the idle menu, animating the rotating login notices
' and the "Logged In." banner, and acting on menu input. HandleMenuInput reads one action per
' call, and the order of its ElseIf chain decides which input wins when several are active. Before
' most actions it calls UpdateIdleState(True) to end menu mode and stop the menu background
' stream. The selection is PhotoListInformation indexed by PhotoListInformationT, and each row's
' GetOut command picks the action. BuildRatingRows swaps that list for "Rate|n" rows, which the
' Data branch parses back into a rating.
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' With Blocking True, menu mode is cleared first, so the Else branch runs and the result is
    ''' always True. With Blocking False and the menu open, the result is True only if the menu key
    ''' ended menu mode on this call.
    ''' </summary>
    Private Function UpdateIdleState(Blocking As Boolean) As Boolean
        If Blocking = True Then
            MenuDisplayStart = Environment.TickCount
            InMenu = False
            MenuDisplayTime = 0
            If DMDT_MenuBackground <> 0 Then
                ' Repeats DMDT_STOP(1) until DMDT_Drawing clears, so the background channel is
                ' stopped only once that flag is False.
                Do While DMDT_Drawing = True
                    DMDT_STOP(1)
                Loop

                AudioEngine.BASS_ChannelStop(DMDT_MenuBackground)
            End If
        End If

        If InMenu Then
            If Input.IsPressed(Input.InputKey.MenuKey) Then
                InputState.IsInTableChoose = False

                MenuDisplayStart = Environment.TickCount
                InMenu = False
                MenuDisplayTime = 0
                QueuePlaySound("In Menu")
                If DMDT_MenuBackground <> 0 Then
                    Do While DMDT_Drawing = True
                        DMDT_STOP(1)
                    Loop

                    AudioEngine.BASS_ChannelStop(DMDT_MenuBackground)

                    ' The title stream is resumed only when at least one game exists and that
                    ' stream is paused, not stopped.
                    If gameList.Length >= 1 Then
                        If DMDT_Status(DMDT_Title) = AudioEngine.PlaybackState.Paused Then
                            PlayStream(DMDT_Title)
                        End If
                    End If
                End If

                If MenuActive Then
                    MenuRedraw = False
                End If

                Return True

            End If

            ' Reached when the menu key was not pressed; a non-blocking call gets False while the
            ' menu stays open.
            If Blocking = True Then
                Return True
            Else
                Return False
            End If
        Else
            ' Outside menu mode the reset still runs each time, restarting MenuDisplayStart from
            ' now.
            MenuDisplayStart = Environment.TickCount
            InMenu = False
            MenuDisplayTime = 0
            If DMDT_MenuBackground <> 0 Then
                Do While DMDT_Drawing = True
                    DMDT_STOP(1)
                Loop

                AudioEngine.BASS_ChannelStop(DMDT_MenuBackground)
            End If
            Return True
        End If
    End Function

    Private Sub DrawLoggedInNotice()
        Dim Height As Double = MODEL.MeasureText(LoginTextList(DMDTLogin).Text, CSng(CInt(TextAreaWidth)), CSng(DisplaySettings.Height * 2), CSng(CInt(RowImage.Bounds.Height() * 0.8)), False, Color.White)
        ' Height serves as the text width for horizontal centring below. This subtracts 21.25,
        ' and the fade-in term adds back TextR / 12, which is 21.25 at 255. The text therefore
        ' slides left until it is centred at full opacity.
        Height -= (21.25)

        If LoginTextList(DMDTLogin).TextR < 255 And LoginTextList(DMDTLogin).TextTime = 0 Then
            ' The step is scaled by frame rate so the fade lasts the same time at any FPS: at 60
            ' FPS it adds 5 per frame, reaching 255 in 51 frames.
            LoginTextList(DMDTLogin).TextR = LoginTextList(DMDTLogin).TextR + CType(5 * (60 / GameDisplay_FPS), Integer)

            If LoginTextList(DMDTLogin).TextR >= 255 Then
                LoginTextList(DMDTLogin).TextR = 255
                ' Recording the tick at full opacity starts the 800 ms hold; a nonzero TextTime
                ' also keeps the next frames out of the fade-in branch.
                LoginTextList(DMDTLogin).TextTime = Environment.TickCount
            End If
            Height += (LoginTextList(DMDTLogin).TextR / 12 * 1)

        Else
            ' After holding for 800 ms, the notice fades out faster than it faded in, by 7 per
            ' frame at 60 FPS.
            If Math.Abs(Environment.TickCount - LoginTextList(DMDTLogin).TextTime) > 800 Then
                If LoginTextList(DMDTLogin).TextR > 0 Then
                    LoginTextList(DMDTLogin).TextR -= CType(7 * (60 / GameDisplay_FPS), Integer)

                    If LoginTextList(DMDTLogin).TextR <= 0 Then
                        LoginTextList(DMDTLogin).TextR = 0
                    End If

                    ' During fade-out the net width becomes width + (255 - TextR) / 12, so the
                    ' text keeps sliding left. For example, at TextR 127 it adds about 10.7,
                    ' moving the text about 5.3 pixels left of centre.
                    Height += ((255 - LoginTextList(DMDTLogin).TextR) / 12 * 1)

                    Height += (21.25)

                End If

                ' Once fully faded, the notice advances to the next entry and wraps to the first
                ' after the last, and the cleared TextTime restarts the fade-in.
                If LoginTextList(DMDTLogin).TextR = 0 Then
                    LoginTextList(DMDTLogin).TextTime = 0

                    DMDTLogin += 1

                    If DMDTLogin > StringHelper.UBound(LoginTextList) Then
                        DMDTLogin = 0
                    End If
                End If

            Else
                ' During the hold, TextR is 255, so the offset cancels the earlier subtraction and
                ' the text sits centred.
                Height += (LoginTextList(DMDTLogin).TextR / 12 * 1)

            End If

        End If

        ' The shadow uses TextR / 1.75 as its alpha, so at full opacity it is about 146 and always
        ' fainter than the text.
        DrawString(MODEL, LoginTextList(DMDTLogin).Text, CType((DisplaySettings.Width / 2 - Height / 2), Single), DisplaySettings.Height - CType(RowImage.Bounds.Height() * 0.95, Integer) + 1, CType(RowImage.Bounds.Height() * 0.8, Integer), False, Color.FromArgb(LoginTextList(DMDTLogin).TextR, TextColourFavouriteMode.R, TextColourFavouriteMode.G, TextColourFavouriteMode.B), Color.FromArgb(CType(LoginTextList(DMDTLogin).TextR / 1.75, Integer), TextShadowColourFavouriteMode.R, TextShadowColourFavouriteMode.G, TextShadowColourFavouriteMode.B))

        ' State 3 shows the "Logged In." banner. It first rises from the bottom edge, then holds
        ' until LoginSound stops, then fades and moves to state 6.
        If LoginState = 3 Then
            ' Scales the login image to 1.45 row heights, and the banner text is vertically
            ' centred against that height.
            Dim Scale As Double = RowImage.Bounds.Height() * 1.45 / LoginImage.Bounds.Height()
            Dim Rows As Integer = 10
            ' Rotated or flipped displays use 7 rows of travel instead of 10.
            If DisplaySettings.Rotate <> 0 OrElse (DisplaySettings.FlipHorizontal Or DisplaySettings.FlipVertical) Then
                Rows = 7
            End If

            If LoginOffset < RowImage.Bounds.Height() * Rows Then
                ' A zero offset marks the banner's first frame, so the sound plays once and the
                ' alpha is primed for the later fade.
                If LoginOffset = 0.0F Then
                    PlaySoundIndex(LoginSound)
                    LoginAlpha = 255
                End If

                LoginOffset += CSng(10 * (60 / GameDisplay_FPS))

                If LoginOffset > RowImage.Bounds.Height() * Rows Then
                    LoginOffset = RowImage.Bounds.Height() * Rows
                End If

                ' Opacity grows with distance risen. With a 40-pixel row and 10 rows, the travel
                ' is 400, so at offset 200 the alpha is 127.5.
                LoginImage.Draw(New RectangleF(40.0F, DisplaySettings.Height - LoginOffset, CSng(CInt(LoginImage.Bounds.Width() * Scale)), CSng(CInt(LoginImage.Bounds.Height() * Scale))), StringHelper.OpacityFromValue(255 / (RowImage.Bounds.Height() * Rows) * LoginOffset))
                DrawString(MODEL, "Logged In.", 58 + CInt(LoginImage.Bounds.Width() * Scale), DisplaySettings.Height - LoginOffset + CInt(RowImage.Bounds.Height() * 1.45 / 2 - RowImage.Bounds.Height() * 0.8 / 2), CInt(RowImage.Bounds.Height() * 0.8), False, Color.FromArgb(CInt(255 / (RowImage.Bounds.Height() * Rows) * LoginOffset / 1), TextColourFavouriteMode.R, TextColourFavouriteMode.G, TextColourFavouriteMode.B), Color.FromArgb(CInt(255 / (RowImage.Bounds.Height() * Rows) * LoginOffset / 1.75), TextShadowColourFavouriteMode.R, TextShadowColourFavouriteMode.G, TextShadowColourFavouriteMode.B))
                ' Returning here keeps the fade-out logic from running until the banner has fully
                ' risen.
                Return
            End If

            If DMDT_Status(LoginSound) <> AudioEngine.PlaybackState.Playing Then
                ' The fade starts only after the sound has finished, then drops 10 per frame: 255,
                ' 245 … 5, -5, which is 26 frames.
                LoginAlpha -= 10
            End If

            ' Checking before drawing keeps a negative alpha from reaching Color.FromArgb, which
            ' rejects values outside 0–255.
            If LoginAlpha < 0 Then
                LoginState = 6
                Return
            End If

            LoginImage.Draw(New RectangleF(40.0F, DisplaySettings.Height - LoginOffset, CSng(CInt(LoginImage.Bounds.Width() * Scale)), CSng(CInt(LoginImage.Bounds.Height() * Scale))), StringHelper.OpacityFromByte(LoginAlpha))
            DrawString(MODEL, "Logged In.", 58 + CInt(LoginImage.Bounds.Width() * Scale), DisplaySettings.Height - LoginOffset + CInt(RowImage.Bounds.Height() * 1.45 / 2 - RowImage.Bounds.Height() * 0.8 / 2), CInt(RowImage.Bounds.Height() * 0.8), False, Color.FromArgb(LoginAlpha, TextColourFavouriteMode.R, TextColourFavouriteMode.G, TextColourFavouriteMode.B), Color.FromArgb(CInt(LoginAlpha / 1.75), TextShadowColourFavouriteMode.R, TextShadowColourFavouriteMode.G, TextShadowColourFavouriteMode.B))
        End If

    End Sub

    Private Sub HandleMenuInput()
        ' Volume changes in steps of 10, clamped to 0–255 through the AudioEngine calls.
        If InputState.KeyBoard(InputState.KeyAction.VolDown) = True Then
            Dim CurSet As Integer = AudioEngine.BASS_GetVolume()
            CurSet -= 10
            If CurSet < 0 Then
                CurSet = 0
            End If
            AudioEngine.BASS_SetVolume(CurSet)
        ElseIf InputState.KeyBoard(InputState.KeyAction.VolUp) = True Then
            Dim CurSet As Integer = AudioEngine.BASS_GetVolume()
            CurSet += 10
            If CurSet > 255 Then
                CurSet = 255
            End If
            AudioEngine.BASS_SetVolume(CurSet)
        ElseIf InputState.KeyBoard(InputState.KeyAction.Left) = True _
            OrElse AbortMonitor.Input_Check(AbortMonitor.InputAction.Left) Then
            DarkTime = 0
            PhotoListLogoO = 0
            UpdateIdleState(True)

            ' Left cycles the stored rotation 0 → 90 → 270 → 0. Any other current value matches no
            ' case, so nothing is written.
            Select Case DisplaySettings.Rotate
                Case 0 : SettingStore.Write("Display", "Rotate", 90)
                Case 90 : SettingStore.Write("Display", "Rotate", 270)
                Case 270 : SettingStore.Write("Display", "Rotate", 0)
            End Select

            ' The new size and the re-found entry are applied after the stored rotation changes.
            SetSize()
            FindMatchingEntry()

        ElseIf ((InputState.KeyBoard(InputState.KeyAction.Enter) = True OrElse IsSelectGestureActivated() = True _
                    OrElse AbortMonitor.Input_Check(AbortMonitor.InputAction.Enter) = True) _
                    Or InputState.KeyBoard(InputState.KeyAction.Execute) = True) OrElse AbortMonitor.Input_Check(AbortMonitor.InputAction.Execute) = True Then

            UpdateIdleState(True)

            PlaySoundIndex(SelectSound)
            ' While an instruction card is open, Enter only closes it. Otherwise it sets gameState
            ' to -1.
            If InstructionCard IsNot Nothing Then
                CloseInstructions()
            Else
                gameState = -1
            End If
        ElseIf InputState.KeyBoard(InputState.KeyAction.Down) = True OrElse IsRightEdgeActivated() = True _
                            OrElse AbortMonitor.Input_Check(AbortMonitor.InputAction.Down) Then
            PlaySoundIndex(DownSound)

            ' While instructions are shown, Down scrolls them. Otherwise it moves to the next row,
            ' wrapping from the last to 0.
            If InstructionCard IsNot Nothing Then
                InstructionLine += 1
                ShowInstructions(True)

            Else
                UpdateIdleState(True)

                PhotoListInformationT += 1

                If PhotoListInformationT > StringHelper.UBound(PhotoListInformation) Then
                    PhotoListInformationT = 0
                End If
            End If

        ElseIf InputState.KeyBoard(InputState.KeyAction.Up) = True OrElse IsLeftEdgeActivated() = True _
                                OrElse AbortMonitor.Input_Check(AbortMonitor.InputAction.Up) Then
            PlaySoundIndex(UpSound)

            If InstructionCard IsNot Nothing Then
                InstructionLine -= 1
                ShowInstructions(True)

            Else
                UpdateIdleState(True)

                PhotoListInformationT -= 1

                ' Moving up from the first row wraps to the last index of PhotoListInformation.
                If PhotoListInformationT < 0 Then
                    PhotoListInformationT = StringHelper.UBound(PhotoListInformation)
                End If
            End If

        ElseIf InputState.KeyBoard(InputState.KeyAction.Data) = True _
            OrElse IsRightEdgeActivated() = True _
            OrElse AbortMonitor.Input_Check(AbortMonitor.InputAction.Data) Then
            UpdateIdleState(True)
            PlaySoundIndex(SelectSound)

            'Rate Table Button
            If StringHelper.InStr(PhotoListInformation(PhotoListInformationT).GetOut, "Rate|") > 0 Then

                Dim tb() As String = StringHelper.Split(PhotoListInformation(PhotoListInformationT).GetOut, "|")
                Dim Rate As Integer = Integer.Parse(tb(1))
                If Rate = -2 Then Rate = 0
                RateTable(gameList(selectedIndex), Rate, gameList)
                If Login_LoggedIn Then
                    Login_Vote = -1
                    Login_VoteN = ""
                End If
                ' After rating, the selection returns to the first row and the information-screen
                ' count restarts, so the Select Case below is skipped.
                PhotoListInformationT = 0
                PhotoListInformationTime = 0
                StartInformationScreenCount()
                Exit Sub
            End If

            ' Any command other than "instructions" closes an open card first, so a card never
            ' stays over another action.
            If StringHelper.GetCommand(PhotoListInformation(PhotoListInformationT).GetOut) <> "instructions" Then
                CloseInstructions()
            End If

            Select Case StringHelper.GetCommand(PhotoListInformation(PhotoListInformationT).GetOut)
                Case "favadd"
                    UpdateFavourite(False)

                    StartInformationScreenCount()
                Case "favremove"
                    UpdateFavourite(True)

                    StartInformationScreenCount()
                Case "exitgame"
                    gameState = -1
                    ExitG1 = True

                Case "return"
                    gameState = -1
                Case "shutdown"
                    ' IsClosing is set before MyBase.Close(). ShutdownOnExit and RestartOnExit are
                    ' set only after Close returns.
                    IsClosing = True
                    MyBase.Close()
                    ShutdownOnExit = True

                Case "restart"
                    IsClosing = True
                    MyBase.Close()
                    RestartOnExit = True

                Case "exit"
                    IsClosing = True
                    MyBase.Close()

                Case "flyer"

                    DMDTInformationFileO = 0
                    CurrentPlayingCount = 0

                    If ShowInstructionF() Then
                        gameState = 14
                    Else
                        gameState = 10
                    End If

                Case "gameplay"
                    ' Only "gameplay" waits for the current playback thread to end. It polls every
                    ' 10 ms and blocks this thread until then.
                    If CurrentlyPlayingThread IsNot Nothing Then
                        Do While CurrentlyPlayingThread.IsAlive
                            System.Threading.Thread.Sleep(10)
                        Loop
                    End If

                    GoingInGame = True
                    ' A playable file moves to state 13, while a failed start falls back to state
                    ' 10; tutorial and promo follow the same rule.
                    If PlayFileG(gameList(selectedIndex).GameplayVideo) Then
                        gameState = 13
                    Else
                        gameState = 10
                    End If
                Case "tutorial"
                    GoingInGame = True
                    If PlayFileG(gameList(selectedIndex).TutorialVideo) Then
                        gameState = 13
                    Else
                        gameState = 10
                    End If
                Case "promo"
                    GoingInGame = True
                    If PlayFileG(gameList(selectedIndex).PromoVideo) Then
                        gameState = 13
                    Else
                        gameState = 10
                    End If
                Case "information"
                    DMDTInformationFileO = 0
                    CurrentPlayingCount = 0
                    GetInFileI()

                    gameState = 16
                Case "instructions"
                    ' Choosing instructions again for the same table toggles the card off. Setting
                    ' InstructionTable to -1 makes the next choice open it fresh.
                    If InstructionCard IsNot Nothing And selectedIndex = InstructionTable Then
                        CloseInstructions()
                        InstructionTable = -1
                        Exit Sub
                    End If

                    ' Instructions reopen at the first line, with both delay counters set to 10.
                    InstructionLine = 0
                    InstructionDelay = 10
                    InstructionDelayStart = 10

                    ShowInstructions(True)

                Case "returningame"
                    PhotoListInformationT = 0
                    PhotoListInformationTime = 0
                    StartInformationScreenCount()
                Case "ratetable"
                    BuildRatingRows()

            End Select

        End If
    End Sub

    ''' <summary>
    ''' The rating rows of the selected table; "X" marks its current rating.
    ''' </summary>
    Private Sub BuildRatingRows()
        ' Resets the selection so the new rating rows open on the first row.
        PhotoListInformationT = 0
        PhotoListInformationTime = 0

        ' The stored rating picks which row gets "X". For example, 0 marks "Please rate", -1 marks
        ' "0 / 5", and 3 marks "3 / 5" at index 4.
        Dim tbp As Integer = gameList(selectedIndex).Rating

        Dim DisplayNum As Integer = -1

        ' A fresh ReDim drops the previous rows, so only the matching rating row has a Displayed
        ' value.
        ReDim PhotoListInformation(4000)

        DisplayNum += 1

        PhotoListInformation(DisplayNum).Name = Labels.PleaseRate
        PhotoListInformation(DisplayNum).GetOut = "Rate|0"
        If tbp = 0 Then
            PhotoListInformation(DisplayNum).Displayed = "X"
        End If

        DisplayNum += 1

        PhotoListInformation(DisplayNum).Name = "0 / 5"
        PhotoListInformation(DisplayNum).GetOut = "Rate|-1"
        If tbp = -1 Then
            PhotoListInformation(DisplayNum).Displayed = "X"
        End If

        DisplayNum += 1

        PhotoListInformation(DisplayNum).Name = "1 / 5"
        PhotoListInformation(DisplayNum).GetOut = "Rate|1"
        If tbp = 1 Then
            PhotoListInformation(DisplayNum).Displayed = "X"
        End If

        DisplayNum += 1

        PhotoListInformation(DisplayNum).Name = "2 / 5"
        PhotoListInformation(DisplayNum).GetOut = "Rate|2"
        If tbp = 2 Then
            PhotoListInformation(DisplayNum).Displayed = "X"
        End If

        DisplayNum += 1

        PhotoListInformation(DisplayNum).Name = "3 / 5"
        PhotoListInformation(DisplayNum).GetOut = "Rate|3"
        If tbp = 3 Then
            PhotoListInformation(DisplayNum).Displayed = "X"
        End If

        DisplayNum += 1

        PhotoListInformation(DisplayNum).Name = "4 / 5"
        PhotoListInformation(DisplayNum).GetOut = "Rate|4"
        If tbp = 4 Then
            PhotoListInformation(DisplayNum).Displayed = "X"
        End If

        DisplayNum += 1

        PhotoListInformation(DisplayNum).Name = "5 / 5"
        PhotoListInformation(DisplayNum).GetOut = "Rate|5"
        If tbp = 5 Then
            PhotoListInformation(DisplayNum).Displayed = "X"
        End If

        DisplayNum += 1

        PhotoListInformation(DisplayNum).Name = Labels.ReturnLabel
        ' This row leaves rating mode through the "returningame" command, which resets the
        ' selection and restarts the information-screen count.
        PhotoListInformation(DisplayNum).GetOut = "RETURNINGAME"

        ' Trims the 4001-slot buffer to the eight rows built, indices 0 through 7.
        ReDim Preserve PhotoListInformation(DisplayNum)
    End Sub

End Class
