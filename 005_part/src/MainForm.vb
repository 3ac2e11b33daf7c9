' Keeps the in-memory game list (the gameList array of GameEntry) and the queue of pending
' commands, and holds the program's entry point and audio setup. Main turns the command-line
' switches into AppState flags and then constructs MainForm. LoadGameList reads a game-list XML
' file line by line and appends entries to gameList, optionally adding table files found on disk,
' then drops entries marked disabled. GetEntryAt and AddGameEntry both number entries with
' ungrouped ones first and grouped ones after, so their indexes match that order. The queueing
' methods add to pendingCommands only while it is below its caps and OnlineStatus is not 4.
Imports System.IO
Imports System.Text
Imports System.Threading

Partial Public Class MainForm

    ''' <summary>
    ''' Returns the entry at a position in a numbering where every entry with an empty GroupName
    ''' comes first, in array order, and then every grouped entry. Example: with three ungrouped and
    ''' two grouped entries, index 4 finds nothing in the first pass (counter reaches 2), and the
    ''' second pass counts 3 and 4, returning the second grouped entry. An out-of-range index or an
    ''' empty gameList gives Nothing.
    ''' </summary>
    Public Function GetEntryAt(ByVal index As Integer) As GameEntry
        Dim counter As Integer = -1
        Dim systemName As String = ""
        Dim entry As GameEntry = Nothing

        For i As Integer = 0 To UBound(gameList)
            entry = gameList(i)
            If entry.GroupName = "" Then
                counter += 1
                If counter = index Then
                    systemName = entry.SystemName
                    Exit For
                End If
            End If
        Next

        ' The counter is not reset, so the grouped pass carries on from the count reached in the
        ' ungrouped pass.
        If systemName = "" Then
            For i As Integer = 0 To UBound(gameList)
                entry = gameList(i)
                If entry.GroupName <> "" Then
                    counter += 1
                    If counter = index Then
                        systemName = entry.SystemName
                        Exit For
                    End If
                End If
            Next
        End If

        ' A hit is detected through its SystemName, so a matching entry whose SystemName is empty
        ' is reported as Nothing.
        If systemName = "" Then
            Return Nothing
        Else
            Return entry
        End If
    End Function

    ''' <summary>
    ''' Queues a command for a game, identified by matching description, game name and system. The
    ''' stored GameIndex is the position of the first ungrouped match, or else the first grouped
    ''' match, or -1 when none matches.
    ''' </summary>
    Public Sub AddGameEntry(ByVal command As String, ByVal gameName As String, ByVal description As String, ByVal systemName As String, ByVal eventTime As DateTime, ByVal firstValue As Long, ByVal secondValue As Long, ByVal isFinal As Boolean)
        Dim gameIndex As Integer
        ' Setting Nothing and then assigning fields only works because PendingCommand is a value
        ' type, so Nothing gives a record with default fields.
        Dim pending As PendingCommand = Nothing

        ' The cap of 100 is lower than the 200 used for sounds and clears, so once the queue holds
        ' more than 100 items, game commands are dropped while sounds and clears can still be
        ' queued. Nothing is queued while OnlineStatus is 4.
        If pendingCommands.Count <= 100 AndAlso OnlineStatus <> 4 Then
            gameIndex = -1
            For i As Integer = 0 To UBound(gameList)
                Dim entry As GameEntry = gameList(i)
                If entry.GroupName = "" AndAlso (entry.Description = description And entry.GameName = gameName And entry.SystemName = systemName) Then
                    gameIndex = i
                    Exit For
                End If
            Next

            ' The grouped entries are searched only when no ungrouped entry matched, mirroring the
            ' order used by GetEntryAt.
            If gameIndex = -1 Then
                For i As Integer = 0 To UBound(gameList)
                    Dim entry As GameEntry = gameList(i)
                    If entry.GroupName <> "" AndAlso (entry.Description = description And entry.GameName = gameName And entry.SystemName = systemName) Then
                        gameIndex = i
                        Exit For
                    End If
                Next
            End If

            pending.Command = command
            pending.GameIndex = gameIndex
            pending.FirstValue = firstValue
            pending.EventTime = eventTime
            pending.SecondValue = secondValue
            pending.IsFinal = isFinal
            pendingCommands.Add(pending)
        End If
    End Sub

    ''' <summary>
    ''' Queues a sound by name, flagged with IsSound so it can be told apart from game commands in
    ''' the same queue.
    ''' </summary>
    Public Sub QueuePlaySound(ByVal soundName As String)
        Dim pending As PendingCommand = Nothing
        ' Count <= 200 still allows one more add, so the queue can reach 201 items.
        If pendingCommands.Count <= 200 AndAlso OnlineStatus <> 4 Then
            pending.IsSound = True
            pending.Command = soundName
            pendingCommands.Add(pending)
        End If
    End Sub

    ''' <summary>
    ''' Queues a clear request, marked both by IsClear and by the command text "clear", under the
    ''' same cap and online check as sounds.
    ''' </summary>
    Public Sub QueueClear()
        Dim pending As PendingCommand = Nothing
        If pendingCommands.Count <= 200 AndAlso OnlineStatus <> 4 Then
            pending.IsClear = True
            pending.Command = "clear"
            pendingCommands.Add(pending)
        End If
    End Sub

    ''' <summary>
    ''' Program entry point; the STA attribute is needed for Windows Forms UI and COM use on the
    ''' main thread. Switches are matched case-insensitively and only through args(0).
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main(ByVal args As String())
        Try
            ' Any failure in ConfigureProcess is ignored, so startup goes on regardless.
            ConfigureProcess(2)
        Catch ex As Exception
        End Try

        If args IsNot Nothing AndAlso UBound(args) >= 0 Then
            ' -launch needs a system and a game (args(1) and args(2)); with fewer arguments the
            ' switch is ignored. CommandArgument is set to the fixed value "aa".
            If LCase(args(0)) = "-launch" Then
                If UBound(args) >= 2 Then
                    AppState.LaunchRequested = True
                    AppState.CommandSystem = args(1)
                    AppState.CommandArgument = "aa"
                    AppState.CommandGame = args(2)
                End If
            ElseIf LCase(args(0)) = "-launchonexit" Then
                ' -launchonexit waits one second, runs the exit program configured in the
                ' ExitProgram section of config\PinballX.ini, and returns without creating the
                ' form. Any error while doing so is swallowed. HideWindow defaults to "False" and
                ' WaitForExit to "true".
                Thread.Sleep(1000)
                Try
                    Dim ini As New IniFile3(AppState.AppPath & "\config\PinballX.ini")
                    LaunchProcessQuiet(ini.GetString("ExitProgram", "WorkingPath", ""), ini.GetString("ExitProgram", "Executable", ""), IsSettingOnStatic(ini.GetString("ExitProgram", "HideWindow", "False")), ini.GetString("ExitProgram", "Parameters", ""), IsSettingOnStatic(ini.GetString("ExitProgram", "WaitForExit", "true")))
                Catch ex As Exception
                End Try
                Return
            ElseIf LCase(args(0)) = "-createvideos" OrElse LCase(args(0)) = "-createvideosall" Then
                ' Video creation needs five arguments (args(0) to args(4)): system, argument, game
                ' and an on/off option. With fewer, nothing is set and startup goes on as normal.
                If UBound(args) >= 4 Then
                    AppState.CreateVideos = True
                    If LCase(args(0)) = "-createvideosall" Then
                        AppState.CreateVideosAll = True
                        If UBound(args) >= 5 Then
                            AppState.VideoFilter = args(5)
                        Else
                            AppState.VideoFilter = ""
                        End If
                        ' A filter of "-na-" (any case) stands for no filter, so a placeholder can
                        ' be passed when later positional arguments are still needed.
                        If LCase(AppState.VideoFilter) = "-na-" Then
                            AppState.VideoFilter = ""
                        End If
                        ' Every argument is scanned, whatever its position, so "pfalse", "bfalse",
                        ' "dfalse" or "tfalse" anywhere skips the playfield, backglass, DMD or
                        ' topper.
                        For Each argument As String In args
                            If LCase(argument) = "pfalse" Then
                                AppState.SkipPlayfield = True
                            End If
                            If LCase(argument) = "bfalse" Then
                                AppState.SkipBackglass = True
                            End If
                            If LCase(argument) = "dfalse" Then
                                AppState.SkipDmd = True
                            End If
                            If LCase(argument) = "tfalse" Then
                                AppState.SkipTopper = True
                            End If
                        Next
                    End If
                    AppState.CommandSystem = args(1)
                    AppState.CommandArgument = args(2)
                    AppState.CommandGame = args(3)
                    AppState.CommandOption = False
                    ' Only "1", "yes", "on" or "true" (any case) turn the option on; any other
                    ' text leaves it False.
                    Dim optionText As String = LCase(args(4))
                    If optionText = "1" OrElse optionText = "yes" OrElse optionText = "on" OrElse optionText = "true" Then
                        AppState.CommandOption = True
                    End If
                End If
            End If
        End If

        ' Constructing MainForm is the only work done after parsing. Application.Exit then runs,
        ' with any error ignored.
        Dim mainWindow As New MainForm()
        Try
            Application.Exit()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restarts a channel from the beginning, unless the same channel was started less than 100 ms
    ''' ago. A suppressed call still refreshes lastSoundTick, so a steady stream of repeats closer
    ''' than 100 ms apart keeps being suppressed until a gap of 100 ms or more occurs.
    ''' </summary>
    Private Sub PlaySoundIndex(ByRef channel As Integer)
        ' A lastSoundTick of 0 means nothing has been played yet, so the first call always plays.
        If lastSoundTick <> 0 AndAlso (lastSoundChannel = channel And Environment.TickCount - lastSoundTick < 100) Then
            lastSoundTick = Environment.TickCount
            Return
        End If
        Try
            ' The position is reset to 0 before playing, so a sound that is still running or has
            ' finished starts again from its start.
            AudioEngine.BASS_ChannelSetPosition(channel, 0L, 0)
            PlayStream(channel)
            lastSoundChannel = channel
            lastSoundTick = Environment.TickCount
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts the BASS audio output once and caches the outcome. A later call returns the cached
    ''' audioReady unless reinitialize is set, in which case a running output is stopped and freed
    ''' first.
    ''' </summary>
    Private Function InitializeAudio(ByVal reinitialize As Boolean) As Boolean
        ' Both flags are cleared so the code below goes through a full initialisation again.
        ' Errors from Stop and Free are ignored so the reset always completes.
        If reinitialize And audioReady Then
            Try
                AudioEngine.BASS_Stop()
            Catch ex As Exception
            End Try
            Try
                AudioEngine.BASS_Free()
            Catch ex As Exception
            End Try
            audioReady = False
            audioInitialized = False
        End If

        ' audioInitialized is set even when BASS_Init failed, so after a failure every later call
        ' returns False without retrying until reinitialize is passed.
        If audioInitialized Then
            Return audioReady
        Else
            Try
                ' Device -1 selects the default output, at 44100 Hz, tied to this form's window
                ' handle. A positive return value counts as success.
                If AudioEngine.BASS_Init(-1, 44100, AudioEngine.InitFlags.None, Me.Handle.ToInt32(), 0) > 0 Then
                    audioReady = True
                End If
            Catch ex As Exception
            End Try

            If audioReady Then
                ' Settings are stored in the range 0 to 100 and multiplied by 100. Example: the
                ' default 90 becomes 9000. A product outside 0 to 10000 is not applied.
                ' streamVolume is only updated when the value is in range, but sampleVolume keeps
                ' even an out-of-range product.
                streamVolumeSetting = SettingStore.GetValue("Audio", "StreamVolume", 90) * 100
                If streamVolumeSetting >= 0 AndAlso streamVolumeSetting < 10001 Then
                    streamVolume = streamVolumeSetting
                    AudioEngine.BASS_SetConfig(AudioEngine.ConfigOption.Prebuffer, streamVolumeSetting)
                End If
                sampleVolume = SettingStore.GetValue("Audio", "SampleVolume", 90) * 100
                If sampleVolume >= 0 AndAlso sampleVolume < 10001 Then
                    AudioEngine.BASS_SetConfig(AudioEngine.ConfigOption.Latency, sampleVolume)
                End If
                ' For each navigation sound, the channel and sound pair is passed to
                ' ReleaseAudioHandles before TryLoadSound loads it again from its base path under
                ' media\navigation sounds.
                ReleaseAudioHandles(selectChannel, SelectSound)
                TryLoadSound(AppState.AppPath & "\media\navigation sounds\select", SelectSound, selectChannel)
                ReleaseAudioHandles(leftFlipperChannel, PreviousSound)
                TryLoadSound(AppState.AppPath & "\media\navigation sounds\lflipper", PreviousSound, leftFlipperChannel)
                ReleaseAudioHandles(rightFlipperChannel, NextSound)
                TryLoadSound(AppState.AppPath & "\media\navigation sounds\rflipper", NextSound, rightFlipperChannel)
                ReleaseAudioHandles(launchChannel, launchSoundId)
                TryLoadSound(AppState.AppPath & "\media\navigation sounds\launch", launchSoundId, launchChannel)
                ReleaseAudioHandles(loginChannel, LoginSound)
                TryLoadSound(AppState.AppPath & "\media\navigation sounds\login", LoginSound, loginChannel)
                AudioNative.Enabled = True
            End If
            ' AudioNative.Enabled is only switched on when initialisation succeeded.
            audioInitialized = True
            Return audioReady
        End If
    End Function

    ''' <summary>
    ''' Sorts gameList by trimmed description, using sort keys that carry each entry's old index so
    ''' that the entries themselves can be rearranged afterwards.
    ''' </summary>
    Private Sub SortGameList()
        Dim upper As Integer = UBound(gameList)
        Dim sortKeys As String() = New String(upper) {}
        Dim sortedCopy As GameEntry()

        For i As Integer = 0 To upper
            ' Key format is description, two spaces, "||--||", old index. Example: "Attack" at
            ' index 12 becomes "Attack  ||--||12". Prefixing a space before Trim turns a Nothing
            ' description into an empty one. Equal descriptions are ordered by the index text
            ' compared as a string, so "10" sorts before "2".
            sortKeys(i) = (" " & gameList(i).Description).Trim() & "  ||--||" & i.ToString()
        Next
        Array.Sort(sortKeys)
        sortedCopy = New GameEntry(upper) {}
        Array.Copy(gameList, sortedCopy, upper + 1)
        For i As Integer = 0 To upper
            ' The old index is read back from the text after the separator and used to fetch the
            ' entry from the unsorted copy.
            gameList(i) = sortedCopy(Integer.Parse(Split(sortKeys(i), "||--||")(1)))
        Next
    End Sub

    ''' <summary>
    ''' Only records that a change happened, by setting settingsChanged.
    ''' </summary>
    Private Sub OnSettingsFileChanged(ByVal sender As Object, ByVal e As FileSystemEventArgs)
        settingsChanged = True
    End Sub

    ''' <summary>
    ''' Loads a list file with auto-adding of table files allowed and entries not marked as sublist
    ''' items.
    ''' </summary>
    Private Sub LoadGameFile(ByVal filePath As String, ByVal systemName As String, ByVal systemTag As String, ByVal systemFlag As Boolean, ByVal groupName As String, ByVal databaseName As String)
        Me.LoadGameList(filePath, systemName, systemTag, systemFlag, groupName, databaseName, False, False)
    End Sub

    ''' <summary>
    ''' Searches with an empty current value, so a tag is found again on every line where it
    ''' appears, and later occurrences overwrite earlier ones.
    ''' </summary>
    Private Function FindTagPosition(ByVal line As String, ByVal tag As String) As Integer
        Return Me.FindTagPositionIn(line, tag, "")
    End Function

    ''' <summary>
    ''' Returns the 1-based position where a tag's name starts in an already lower-cased line, or 0
    ''' when the tag should be treated as absent. A non-empty currentValue always gives 0, so
    ''' callers that pass the field's value keep the first occurrence found.
    ''' </summary>
    Private Function FindTagPositionIn(ByVal line As String, ByVal tag As String, ByVal currentValue As String) As Integer
        Dim position As Integer

        If currentValue <> "" Then
            position = 0
        ElseIf Not line.Replace(" ", "").Replace(vbTab, "").Contains(tag.Replace("<", "").Replace(">", "").Replace(" ", "")) Then
            position = 0
        ElseIf tag.Contains("<") AndAlso Not line.Replace(" ", "").Replace(vbTab, "").Contains(tag.Replace(">", "").Replace(" ", "")) Then
            position = 0
        ElseIf Not tag.Contains("=") Then
            Dim start As Integer = 0
            If Not tag.Contains("<") Then
                start = InStr(line, tag)
            Else
                ' For a bracketed tag the result points one character before the name, where the
                ' "<" sits. For a bare name such as "alternateexe" it points at the name itself.
                start = InStr(line, Mid(tag, 2, Len(tag) - 2)) - 1
            End If
            ' Rejects the tag when no "<" follows the first ">" after it, meaning the value is not
            ' closed on this line. Example: "<year>1992" gives start 1 and ">" at 6, no "<"
            ' follows, so 0 is returned. For "<year>1992</year>", the "<" at 11 is past start + 2,
            ' so 1 is returned.
            If InStr(InStr(start, line, ">"), line, "<") <= start + 2 Then
                position = 0
            Else
                position = start
            End If
        Else
            ' Attribute tags such as <game name=" return the position of the part between "<" and
            ' "=", here "game name". This needs exactly one space in the line, even though the
            ' earlier check ignored spaces.
            position = InStr(line, Mid(Split(tag, "=")(0), 2))
        End If

        Return position
    End Function

    ''' <summary>
    ''' Appends the games from one list file to gameList. Each &lt;game name="..."&gt; line starts a
    ''' new entry, and the tag lines that follow fill the most recent entry (lastIndex). Tags are
    ''' matched on a lower-cased copy, but values are cut from the original line so their case is
    ''' kept. Several tags on one line are all read, since every check runs on every line.
    ''' </summary>
    Private Sub LoadGameList(ByVal filePath As String, ByVal systemName As String, ByVal systemTag As String, ByVal systemFlag As Boolean, ByVal groupName As String, ByVal databaseName As String, ByVal skipAutoAdd As Boolean, ByVal isSublist As Boolean)
        ' A ".xml" ending is removed (any case), but only when the name is longer than the
        ' extension itself.
        If Len(databaseName) > 4 AndAlso LCase(Strings.Right(databaseName, 4)) = ".xml" Then
            databaseName = Mid(databaseName, 1, Len(databaseName) - 4)
        End If

        Dim lines As String()
        Dim addedCount As Integer
        Dim startIndex As Integer
        Dim lastIndex As Integer
        Dim endPos As Integer
        Dim pos As Integer
        Dim lowerLine As String
        Dim disabledEntries As StringBuilder
        Dim disabledText As String

        Dim reader As StreamReader = File.OpenText(filePath)
        ' Tabs and carriage returns are removed before splitting on line feeds, so CRLF and LF
        ' files give the same lines and tag checks are not affected by indentation.
        lines = Split(Replace(Replace(reader.ReadToEnd(), vbTab, ""), vbCr, ""), vbLf)
        reader.Close()
        reader.Dispose()

        addedCount = 0
        ' Reserves 30000 new slots beyond the current last entry, which caps one file plus its
        ' auto-added tables at 30000 entries. The unused slots are trimmed at the end. For an
        ' empty list, startIndex is -1 and the array covers indices 0 to 29999.
        startIndex = UBound(gameList)
        If UBound(gameList) < 0 Then
            gameList = New GameEntry(startIndex + 30000) {}
        Else
            ReDim Preserve gameList(startIndex + 30000)
        End If

        lastIndex = startIndex
        endPos = 0
        pos = 0
        lowerLine = ""
        loadedListFiles.Add(filePath)
        disabledEntries = New StringBuilder()

        ' Only lines containing both "<" and ">" are examined.
        For Each line As String In lines
            If line <> "" AndAlso line.Contains("<") AndAlso line.Contains(">") Then
                lowerLine = line.ToLower()

                ' The game name is the text between the first pair of double quotes after "game
                ' name".
                pos = Me.FindTagPositionIn(lowerLine, "<game name=""", "")
                If pos > 0 Then
                    addedCount += 1
                    lastIndex += 1
                    ' Example: <game name="Foo (Bally 1990)"> gives GameName "Foo (Bally 1990)"
                    ' and, further down, ShortName "Foo".
                    pos = InStr(pos, line, """") + 1
                    endPos = InStr(pos, line, """")
                    gameList(lastIndex).IsSublist = isSublist
                    gameList(lastIndex).DatabaseName = databaseName
                    gameList(lastIndex).GameName = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                    ' A name containing "\\" or ":\" is treated as a full path. FullPath keeps it
                    ' and GameName becomes just the file name. If the file name cannot be
                    ' extracted, FullPath is cleared and GameName keeps the full text.
                    If InStr(gameList(lastIndex).GameName, "\\") > 0 Or InStr(gameList(lastIndex).GameName, ":\") > 0 Then
                        gameList(lastIndex).FullPath = gameList(lastIndex).GameName
                        Try
                            gameList(lastIndex).GameName = Path.GetFileName(gameList(lastIndex).GameName)
                        Catch ex As Exception
                            gameList(lastIndex).FullPath = ""
                        End Try
                    End If
                    gameList(lastIndex).SystemName = systemName
                    gameList(lastIndex).SystemTag = systemTag
                    gameList(lastIndex).SystemFlag = systemFlag
                    gameList(lastIndex).ShortName = gameList(lastIndex).GameName
                    gameList(lastIndex).GroupName = groupName
                    gameList(lastIndex).Media = Nothing
                    gameList(lastIndex).HideDmd = True
                    gameList(lastIndex).HideBackglass = True
                    gameList(lastIndex).HideTopper = True
                    ' A "(" or "[" cuts the short name only when it sits after position 2, so a
                    ' name that begins with a bracket is kept whole.
                    If InStr(gameList(lastIndex).ShortName, "(") > 2 Then
                        gameList(lastIndex).ShortName = Trim(Mid(gameList(lastIndex).ShortName, 1, InStr(gameList(lastIndex).ShortName, "(") - 1))
                    End If
                    If InStr(gameList(lastIndex).ShortName, "[") > 2 Then
                        gameList(lastIndex).ShortName = Trim(Mid(gameList(lastIndex).ShortName, 1, InStr(gameList(lastIndex).ShortName, "[") - 1))
                    End If
                    gameList(lastIndex).FlyerFiles = New String() {}
                End If

                ' Skipped until some entry exists. Because lastIndex starts at the last entry of
                ' earlier lists, tag lines that come before this file's first <game> apply to that
                ' earlier entry.
                If lastIndex >= 0 Then
                    ' Description, manufacturer, comment, author, theme, grid position, type and
                    ' year pass the field's current value, so only their first occurrence is used.
                    ' Each value is the text between the tag's ">" and the next "<".
                    pos = Me.FindTagPositionIn(lowerLine, "<description>", gameList(lastIndex).Description)
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).Description = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                        gameList(lastIndex).ShortDescription = gameList(lastIndex).Description
                        If InStr(gameList(lastIndex).ShortDescription, "(") > 2 Then
                            gameList(lastIndex).ShortDescription = Trim(Mid(gameList(lastIndex).ShortDescription, 1, InStr(gameList(lastIndex).ShortDescription, "(") - 1))
                        End If
                        If InStr(gameList(lastIndex).ShortDescription, "[") > 2 Then
                            gameList(lastIndex).ShortDescription = Trim(Mid(gameList(lastIndex).ShortDescription, 1, InStr(gameList(lastIndex).ShortDescription, "[") - 1))
                        End If
                    End If

                    pos = Me.FindTagPositionIn(lowerLine, "<manufacturer>", gameList(lastIndex).Manufacturer)
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).Manufacturer = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                    End If

                    pos = Me.FindTagPositionIn(lowerLine, "<comment>", gameList(lastIndex).Comment)
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).Comment = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                    End If

                    pos = Me.FindTagPositionIn(lowerLine, "<author>", gameList(lastIndex).Author)
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).Author = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                    End If

                    pos = Me.FindTagPositionIn(lowerLine, "<theme>", gameList(lastIndex).Theme)
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).Theme = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                    End If

                    pos = Me.FindTagPositionIn(lowerLine, "<gridposition>", gameList(lastIndex).GridPosition)
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        ' Grid positions are lower-cased and have spaces removed, so forms that
                        ' differ only in case or spacing compare equal.
                        gameList(lastIndex).GridPosition = Replace(LCase(Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))), " ", "")
                    End If

                    pos = Me.FindTagPositionIn(lowerLine, "<type>", gameList(lastIndex).TableType)
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).TableType = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                    End If

                    ' Rom, the hide flags, rating, send-keys, alternate exe and enabled do not
                    ' check the current value, so the last occurrence wins.
                    pos = FindTagPosition(lowerLine, "<rom>")
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).Rom = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                    End If

                    pos = Me.FindTagPositionIn(lowerLine, "<year>", gameList(lastIndex).Year)
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).Year = Trim(Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos)))
                    End If

                    pos = FindTagPosition(lowerLine, "<hidedmd>")
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        ' An empty element such as <hidedmd></hidedmd> keeps the hidden state.
                        ' Otherwise IsSettingOn decides.
                        If endPos = pos Then
                            gameList(lastIndex).HideDmd = True
                        Else
                            gameList(lastIndex).HideDmd = IsSettingOn(Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos)))
                        End If
                    End If

                    pos = FindTagPosition(lowerLine, "<hidetopper>")
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        If endPos = pos Then
                            gameList(lastIndex).HideTopper = True
                        Else
                            gameList(lastIndex).HideTopper = IsSettingOn(Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos)))
                        End If
                    End If

                    pos = FindTagPosition(lowerLine, "<hidebackglass>")
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        If endPos = pos Then
                            gameList(lastIndex).HideBackglass = True
                        Else
                            gameList(lastIndex).HideBackglass = IsSettingOn(Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos)))
                        End If
                    End If

                    ' Values that are not whole numbers or fall outside -1 to 5 become 0. Example:
                    ' "7" gives 0, and "2.5" passes IsNumeric but fails Integer.Parse, so it also
                    ' gives 0. A non-zero rating outside sublists sets hasRatings.
                    pos = FindTagPosition(lowerLine, "<rating>")
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        Dim ratingText As String = Mid(line, pos, endPos - pos)
                        Dim rating As Integer = 0
                        If IsNumeric(ratingText) Then
                            Try
                                rating = Integer.Parse(ratingText)
                            Catch ex As Exception
                            End Try
                        End If
                        If rating < -1 OrElse rating > 5 Then
                            rating = 0
                        End If
                        If rating <> 0 AndAlso Not isSublist Then
                            hasRatings = True
                        End If
                        gameList(lastIndex).Rating = rating
                    End If

                    ' The send-keys and alternate-exe tags are searched without brackets, which
                    ' takes the bare-name branch of FindTagPositionIn.
                    pos = FindTagPosition(lowerLine, "SendKeysOnStart".ToLower())
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).SendKeysOnStart = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                    End If

                    pos = FindTagPosition(lowerLine, "SendKeysOnExit".ToLower())
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).SendKeysOnExit = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                    End If

                    pos = FindTagPosition(lowerLine, "alternateexe")
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        gameList(lastIndex).AlternateExe = Me.DecodeXmlApostrophes(Mid(line, pos, endPos - pos))
                        ' An alternate executable must contain ".exe" after its first character.
                        ' Example: "x.exe" is kept, while ".exe" is cleared.
                        If InStr(LCase(gameList(lastIndex).AlternateExe), ".exe") <= 1 Then
                            gameList(lastIndex).AlternateExe = ""
                        End If
                    End If

                    pos = FindTagPosition(lowerLine, "<enabled>")
                    If pos > 0 Then
                        pos = InStr(pos, line, ">") + 1
                        endPos = InStr(pos, line, "<")
                        If Not IsSettingOn(Mid(line, pos, endPos - pos)) Then
                            ' Disabled indexes are wrapped in semicolons so that a search for
                            ' ";1;" cannot match ";11;".
                            disabledEntries.Append(";" & lastIndex.ToString() & ";")
                        End If
                    End If
                End If
            End If
        Next

        ' Auto-adding runs only when the GameManager AutoAddTablesFrontEnd setting is on, the
        ' caller allowed it, and the system's table path exists.
        If IsSettingOn(SettingStore.GetValue("GameManager", "AutoAddTablesFrontEnd", "false")) And Not skipAutoAdd Then
            If Directory.Exists(SettingStore.GetSystemValue(systemName, "tablepath")) Then
                Dim existingName As String
                Dim dotPos As Integer
                Dim baseName As String
                For Each tableFile As String In Directory.GetFiles(SettingStore.GetSystemValue(systemName, "tablepath"))
                    Dim extension As String = Trim(LCase(Replace(Path.GetExtension(tableFile), ".", "")))
                    Dim lowerName As String = Trim(LCase(Path.GetFileNameWithoutExtension(tableFile)))
                    Dim tableName As String = Trim(Path.GetFileNameWithoutExtension(tableFile))
                    Dim lowerFileName As String = Trim(LCase(Path.GetFileName(tableFile)))
                    Dim found As Boolean = False

                    ' Only .vpt, .vpx and .fpt files are candidates; other files are marked found
                    ' and so skipped. A candidate is compared with every entry up to lastIndex,
                    ' including entries from earlier lists, by lower-cased name with and without
                    ' extension, both raw and after DecodeXmlApostrophes.
                    If extension = "vpt" OrElse extension = "vpx" OrElse extension = "fpt" Then
                        For i As Integer = 0 To lastIndex
                            existingName = LCase(Trim(gameList(i).GameName))
                            dotPos = InStrRev(lowerFileName, ".")
                            baseName = lowerFileName
                            If dotPos > 1 And dotPos < Len(lowerFileName) Then
                                baseName = Mid(baseName, 1, dotPos - 1)
                            End If
                            If existingName = lowerFileName OrElse existingName = lowerName OrElse existingName = baseName Then
                                found = True
                                Exit For
                            End If
                            If existingName = Me.DecodeXmlApostrophes(lowerFileName) OrElse existingName = Me.DecodeXmlApostrophes(lowerName) OrElse existingName = Me.DecodeXmlApostrophes(baseName) Then
                                found = True
                                Exit For
                            End If
                        Next
                    Else
                        found = True
                    End If

                    ' An unlisted table is added with its file name, minus the extension, as both
                    ' description and game name, with the same defaults as a listed game. These
                    ' entries are added after the disabled indexes were recorded, so the disabled
                    ' filter never removes them.
                    If Not found Then
                        lastIndex += 1
                        gameList(lastIndex).Description = tableName
                        gameList(lastIndex).GameName = tableName
                        gameList(lastIndex).AutoAdded = True
                        gameList(lastIndex).DatabaseName = databaseName
                        gameList(lastIndex).SystemName = systemName
                        gameList(lastIndex).SystemTag = systemTag
                        gameList(lastIndex).SystemFlag = systemFlag
                        gameList(lastIndex).GroupName = groupName
                        gameList(lastIndex).Media = Nothing
                        gameList(lastIndex).HideBackglass = True
                        gameList(lastIndex).HideDmd = True
                        gameList(lastIndex).HideTopper = True
                        gameList(lastIndex).FlyerFiles = New String() {}
                        gameList(lastIndex).ShortName = gameList(lastIndex).GameName
                        If InStr(gameList(lastIndex).ShortName, "(") > 2 Then
                            gameList(lastIndex).ShortName = Trim(Mid(gameList(lastIndex).ShortName, 1, InStr(gameList(lastIndex).ShortName, "(") - 1))
                        End If
                        If InStr(gameList(lastIndex).ShortName, "[") > 2 Then
                            gameList(lastIndex).ShortName = Trim(Mid(gameList(lastIndex).ShortName, 1, InStr(gameList(lastIndex).ShortName, "[") - 1))
                        End If
                        gameList(lastIndex).ShortDescription = gameList(lastIndex).Description
                        If InStr(gameList(lastIndex).ShortDescription, "(") > 2 Then
                            gameList(lastIndex).ShortDescription = Trim(Mid(gameList(lastIndex).ShortDescription, 1, InStr(gameList(lastIndex).ShortDescription, "(") - 1))
                        End If
                        If InStr(gameList(lastIndex).ShortDescription, "[") > 2 Then
                            gameList(lastIndex).ShortDescription = Trim(Mid(gameList(lastIndex).ShortDescription, 1, InStr(gameList(lastIndex).ShortDescription, "[") - 1))
                        End If
                        ' Manufacturer and year are taken from a name ending in "(Maker Year)".
                        ' Example: "Addams Family (Bally 1992)" has "(" at 15, so openPos becomes
                        ' 16; the last space is at 21, yearText "1992)" loses its ")", giving 4
                        ' characters, so Manufacturer is "Bally" and Year is "1992". If the last
                        ' space is not after "(", the last underscore is used instead.
                        If Strings.Right(tableName, 1) = ")" Then
                            Dim openPos As Integer = InStr(tableName, "(")
                            If openPos > 1 Then
                                openPos += 1
                                Dim separatorPos As Integer = InStrRev(tableName, " ", Len(tableName))
                                If separatorPos <= openPos Then
                                    separatorPos = InStrRev(tableName, "_", Len(tableName))
                                End If
                                If separatorPos > openPos Then
                                    Dim yearText As String = Mid(tableName, separatorPos + 1)
                                    If Len(yearText) > 2 Then
                                        yearText = Mid(yearText, 1, Len(yearText) - 1)
                                        If separatorPos > openPos AndAlso Len(yearText) = 4 Then
                                            gameList(lastIndex).Manufacturer = Mid(tableName, openPos, separatorPos - openPos)
                                            gameList(lastIndex).Year = yearText
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If

        ' Disabled entries are removed by copying all entries up to lastIndex and writing back
        ' only those whose index is not listed. The listed indexes are positions in the whole
        ' gameList, so entries from earlier lists keep their own numbering.
        disabledText = disabledEntries.ToString()
        If disabledText <> "" Then
            Dim allEntries As GameEntry() = New GameEntry(lastIndex) {}
            Array.Copy(gameList, allEntries, lastIndex + 1)
            gameList = New GameEntry(lastIndex) {}
            Dim keptIndex As Integer = -1
            Dim upper As Integer = UBound(gameList)
            ' lastIndex is reused as the loop variable here and is then replaced by the count of
            ' kept entries minus one.
            For lastIndex = 0 To upper
                If InStr(disabledText, ";" & lastIndex.ToString() & ";") <= 0 Then
                    keptIndex += 1
                    gameList(keptIndex) = allEntries(lastIndex)
                End If
            Next
            lastIndex = keptIndex
        End If

        ' Trims the reserved slots down to the entries actually filled. A lastIndex of -1 leaves
        ' an empty array.
        ReDim Preserve gameList(lastIndex)
    End Sub

    ''' <summary>
    ''' Shorthand for an entry with all three flags False, level 0 and an empty key, visible and not
    ''' highlighted.
    ''' </summary>
    Private Sub AddSimpleEntry(ByVal caption As String, ByVal action As String, ByVal argument As String)
        Me.AddEntryWithOptions(caption, action, argument, False, False, False, 0, "", True, False)
    End Sub

    Private Sub AddFlaggedEntry(ByVal caption As String, ByVal action As String, ByVal argument As String, ByVal firstFlag As Boolean, ByVal secondFlag As Boolean, ByVal thirdFlag As Boolean, ByVal level As Integer)
        Me.AddEntryWithOptions(caption, action, argument, firstFlag, secondFlag, thirdFlag, level, "", True, False)
    End Sub

    Private Sub AddNamedEntry(ByVal caption As String, ByVal action As String, ByVal argument As String, ByVal firstFlag As Boolean, ByVal secondFlag As Boolean, ByVal thirdFlag As Boolean, ByVal level As Integer, ByVal key As String)
        Me.AddEntryWithOptions(caption, action, argument, firstFlag, secondFlag, thirdFlag, level, key, True, False)
    End Sub

    ''' <summary>
    ''' The fixed versions of the other wrappers all funnel into this one, which passes everything
    ''' on to AppPaths with an empty string as the last argument.
    ''' </summary>
    Private Sub AddEntryWithOptions(ByVal caption As String, ByVal action As String, ByVal argument As String, ByVal firstFlag As Boolean, ByVal secondFlag As Boolean, ByVal thirdFlag As Boolean, ByVal level As Integer, ByVal key As String, ByVal visible As Boolean, ByVal highlighted As Boolean)
        Me.AppPaths(caption, action, argument, firstFlag, secondFlag, thirdFlag, level, key, visible, highlighted, "")
    End Sub

End Class
