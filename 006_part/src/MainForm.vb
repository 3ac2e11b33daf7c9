' Part of the main form that loads game lists from line-based XML list files into LoadedGames.
' Loading can also add table files found on disk and then drops entries marked disabled, and
' SortGamesByTitle orders the entries by description. Launch, refresh and clear requests go onto
' CommandQueue; a launch is resolved to its GameList index by searching ungrouped entries before
' grouped ones, the same order GetGameByIndex counts in. Main copies command-line switches into
' AppPaths before the form is built, and InitializeAudio sets up the sound controller once,
' caching the outcome in _audioInitTried and _audioReady. FindTagIndex drives field extraction,
' and MatchesFilter evaluates pattern strings with OR, AND and negation.
Imports System.ComponentModel
Imports System.Text
Imports DirectShowLib
Imports Headsoft.SWF
Imports System.Threading
Imports Microsoft.Win32
Imports System.Net.NetworkInformation
Imports SharpDX.Direct3D9
Imports Font = System.Drawing.Font

Partial Public Class MainForm

    ''' <summary>
    ''' Maps a flat display index onto GameList, counting entries with an empty ListGroup first and
    ''' grouped entries after them. Example: with three ungrouped and two grouped entries, index 3
    ''' is the first grouped entry, because position reaches 2 in the first loop and 3 on that
    ''' entry.
    ''' </summary>
    Public Function GetGameByIndex(ByVal index As Integer) As GameEntry
        Dim position As Integer = -1
        Dim systemName As String = ""
        Dim entry As GameEntry = Nothing
        For gameIndex As Integer = 0 To UBound(GameList)
            entry = GameList(gameIndex)
            If entry.ListGroup = "" Then
                position += 1
                If position = index Then
                    systemName = entry.SystemName
                    Exit For
                End If
            End If
        Next
        ' The second pass runs only when the first found no match, and position keeps counting
        ' from the first pass instead of restarting.
        If systemName = "" Then
            For gameIndex As Integer = 0 To UBound(GameList)
                entry = GameList(gameIndex)
                If entry.ListGroup <> "" Then
                    position += 1
                    If position = index Then
                        systemName = entry.SystemName
                        Exit For
                    End If
                End If
            Next
        End If
        ' A match is detected through its SystemName, so a matched entry whose SystemName is empty
        ' is returned as Nothing, as is an index past the end.
        If systemName = "" Then
            Return Nothing
        Else
            Return entry
        End If
    End Function

    ''' <summary>
    ''' Records a launch request, resolving the game to its GameList index with the same
    ''' ungrouped-then-grouped search order that GetGameByIndex counts in.
    ''' </summary>
    Public Sub QueueLaunch(ByVal name As String, ByVal gameName As String, ByVal description As String, ByVal systemName As String, ByVal launchDate As Date, ByVal playCount As Long,
                   ByVal playTime As Long, ByVal mature As Boolean)
        ' Launch requests stop once more than 100 commands are queued, while refresh and clear
        ' allow up to 200, so those still get in when launches are capped; StartMode 4 blocks all
        ' three queue methods.
        If CommandQueue.Count > 100 OrElse StartMode = 4 Then Return 'Stop filling the queue when limit exceeded
        Dim foundIndex As Integer = -1
        Dim command As CommandEntry = Nothing
        For gameIndex As Integer = 0 To UBound(GameList)
            Dim entry As GameEntry = GameList(gameIndex)
            If entry.ListGroup = "" Then
                ' A match needs description, game name and system name all to be equal.
                If entry.Description = description And entry.GameName = gameName And entry.SystemName = systemName Then
                    foundIndex = gameIndex
                    Exit For
                End If
            End If
        Next
        If foundIndex = -1 Then
            For gameIndex As Integer = 0 To UBound(GameList)
                Dim entry As GameEntry = GameList(gameIndex)
                If entry.ListGroup <> "" Then
                    If entry.Description = description And entry.GameName = gameName And entry.SystemName = systemName Then
                        foundIndex = gameIndex
                        Exit For
                    End If
                End If
            Next
        End If
        ' When no entry matched, Position stays -1 and the command is queued anyway.
        command.Name = name
        command.Position = foundIndex
        command.PlayCount = playCount
        command.LaunchDate = launchDate
        command.PlayTime = playTime
        command.Mature = mature
        CommandQueue.Add(command)
    End Sub

    ''' <summary>
    ''' Queues a command flagged TableDeleted that carries only the name; its other fields keep
    ''' their default values.
    ''' </summary>
    Public Sub QueueRefresh(ByVal name As String)
        If CommandQueue.Count > 200 OrElse StartMode = 4 Then Return
        Dim command As CommandEntry = Nothing
        command.TableDeleted = True
        command.Name = name
        CommandQueue.Add(command)
    End Sub

    ''' <summary>
    ''' Queues a MenuChanged command under the fixed name "clear".
    ''' </summary>
    Public Sub QueueClear()
        If CommandQueue.Count > 200 OrElse StartMode = 4 Then Return
        Dim command As CommandEntry = Nothing
        command.MenuChanged = True
        command.Name = "clear"
        CommandQueue.Add(command)
    End Sub

    ''' <summary>
    ''' Copies command-line switches into AppPaths and then constructs MainForm; no message loop is
    ''' started here, and Application.Exit is called once the constructor returns.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main(ByVal args As String())
        ' A failure to set DPI awareness is ignored so that startup continues.
        Try
            SetProcessDPIAware(2)
        Catch
        End Try
        Dim form As MainForm
        If args IsNot Nothing Then
            If UBound(args) >= 0 Then
                ' Switches compare case-insensitively; an unknown switch, or a known one with too
                ' few arguments, changes nothing and startup proceeds as a normal run.
                If LCase(args(0)) = "-launch" Then
                    ' -launch needs a window title and a game path as the next two arguments.
                    If UBound(args) >= 2 Then
                        AppPaths.LaunchMode = True
                        AppPaths.WindowTitle = args(1)
                        AppPaths.Orientation = "aa"
                        AppPaths.GamePath = args(2)
                    End If
                ElseIf LCase(args(0)) = "-launchonexit" Then
                    ' Waits a second, runs the exit program configured in the ExitProgram section
                    ' of the INI file, and returns without creating the form; any failure is
                    ' swallowed.
                    Thread.Sleep(1000)
                    Try
                        Dim ini As New IniFile3(AppPaths.AppFolder & "\config\PinballX.ini")
                        StartProcess(ini.GetString("ExitProgram", "WorkingPath", ""), ini.GetString("ExitProgram", "Executable", ""), IsSettingOnStatic(ini.GetString("ExitProgram", "HideWindow", "False")),
                           ini.GetString("ExitProgram", "Parameters", ""), IsSettingOnStatic(ini.GetString("ExitProgram", "WaitForExit", "true")))
                    Catch
                    End Try
                    Return
                ElseIf LCase(args(0)) = "-createvideos" OrElse LCase(args(0)) = "-createvideosall" Then
                    ' Both video switches need at least five arguments: the switch, window title,
                    ' orientation, game path and a sound flag, and -createvideosall also takes an
                    ' optional sixth command.
                    If UBound(args) >= 4 Then
                        AppPaths.CreateVideos = True
                        If LCase(args(0)) = "-createvideosall" Then
                            AppPaths.CreateVideosAll = True
                            If UBound(args) >= 5 Then AppPaths.CreateVideosAllCommand = args(5) Else AppPaths.CreateVideosAllCommand = ""
                            ' The placeholder "-na-" stands for no command.
                            If LCase(AppPaths.CreateVideosAllCommand) = "-na-" Then AppPaths.CreateVideosAllCommand = ""
                            ' The pfalse, bfalse, dfalse and tfalse tokens may appear at any
                            ' position, even among the fixed arguments, and each one disables one
                            ' kind of video.
                            For Each argument As String In args
                                If LCase(argument) = "pfalse" Then AppPaths.NoPlayfieldVideo = True
                                If LCase(argument) = "bfalse" Then AppPaths.NoBackglassVideo = True
                                If LCase(argument) = "dfalse" Then AppPaths.NoDmdVideo = True
                                If LCase(argument) = "tfalse" Then AppPaths.NoTopperVideo = True
                            Next
                        End If
                        AppPaths.WindowTitle = args(1)
                        AppPaths.Orientation = args(2)
                        AppPaths.GamePath = args(3)
                        AppPaths.CreateVideosSound = False
                        Dim soundValue As String = LCase(args(4))
                        ' Sound is turned on only for 1, yes, on or true in any letter case; any
                        ' other value leaves it off.
                        If soundValue <> "1" AndAlso soundValue <> "yes" AndAlso soundValue <> "on" AndAlso soundValue <> "true" Then
                        Else
                            AppPaths.CreateVideosSound = True
                        End If
                    End If
                End If
            End If
        End If
        form = New MainForm()
        Try
            Application.Exit()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sends a command to Controller but drops a repeat of the same command that arrives within 100
    ''' ms of the previous send or drop.
    ''' </summary>
    Private Sub SendCommand(ByRef commandId As Integer)
        ' A tick of zero means nothing has been sent yet, so the first command always goes out.
        If _lastCommandTick <> 0 Then
            If _lastCommand = commandId And Environment.TickCount - _lastCommandTick < 100 Then
                ' Refreshing the tick on a dropped repeat means repeats arriving less than 100 ms
                ' apart stay suppressed until a gap of at least 100 ms occurs.
                _lastCommandTick = Environment.TickCount
                Return
            End If
        End If
        Try
            Controller.Send(commandId, 0L, 0)
            ResetItemIfNotSet(commandId)
            ' The last command and tick change only after Send succeeds, so a failed send does not
            ' open a repeat window.
            _lastCommand = commandId
            _lastCommandTick = Environment.TickCount
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Initializes the sound controller at most once and returns the cached result after that; with
    ''' reinitialize True and audio running, the controller is stopped and freed first so that setup
    ''' runs again.
    ''' </summary>
    Private Function InitializeAudio(ByVal reinitialize As Boolean) As Boolean       ' Init sound
        If reinitialize And _audioReady Then
            Try
                Controller.Stop()
            Catch
            End Try
            Try
                Controller.Free()
            Catch
            End Try
            _audioReady = False
            _audioInitTried = False
        End If
        ' Because reinitialize resets state only when audio was ready, an earlier failed init is
        ' not retried.
        If _audioInitTried Then
            Return _audioReady
        Else
            Try
                If CInt(Controller.Init(-1, 44100, Controller.InitFlags.Default, Handle.ToInt32(), 0)) > 0 Then _audioReady = True
            Catch
            End Try
            If _audioReady Then
                ' INI volumes are percentages scaled by 100 into the controller's 0 to 10000
                ' range: 90 becomes 9000, while 101 gives 10100 and is not applied.
                _streamVolume = IniReader.GetInt("Audio", "StreamVolume", 90) * 100
                If _streamVolume >= 0 AndAlso _streamVolume < 10001 Then
                    _currentStreamVolume = _streamVolume
                    Controller.SetConfig(Controller.ControlParameter.StreamVolume, _streamVolume)
                End If
                _sampleVolume = IniReader.GetInt("Audio", "SampleVolume", 90) * 100
                If _sampleVolume >= 0 AndAlso _sampleVolume < 10001 Then Controller.SetConfig(Controller.ControlParameter.SampleVolume, _sampleVolume)
                ' The previous handles of each navigation sound are released before it is loaded
                ' again, so a reinitialization does not keep the old ones.
                ReleaseSoundHandles(_selectSoundHandle, _selectSoundChannel)
                TryLoadSound(AppPaths.AppFolder & "\media\navigation sounds\select", _selectSoundChannel, _selectSoundHandle)
                ReleaseSoundHandles(_leftFlipperSoundHandle, _leftFlipperSoundChannel)
                TryLoadSound(AppPaths.AppFolder & "\media\navigation sounds\lflipper", _leftFlipperSoundChannel, _leftFlipperSoundHandle)
                ReleaseSoundHandles(_rightFlipperSoundHandle, _rightFlipperSoundChannel)
                TryLoadSound(AppPaths.AppFolder & "\media\navigation sounds\rflipper", _rightFlipperSoundChannel, _rightFlipperSoundHandle)
                ReleaseSoundHandles(_launchSoundHandle, _launchSoundChannel)
                TryLoadSound(AppPaths.AppFolder & "\media\navigation sounds\launch", _launchSoundChannel, _launchSoundHandle)
                ReleaseSoundHandles(_loginSoundHandle, _loginSoundChannel)
                TryLoadSound(AppPaths.AppFolder & "\media\navigation sounds\login", _loginSoundChannel, _loginSoundHandle)
                ' RefreshTimer is enabled only after a successful init.
                RefreshTimer.Enabled = True
            End If
            ' The init is marked as tried even when it fails, so later calls return False at once.
            _audioInitTried = True
            Return _audioReady
        End If
    End Function

    ''' <summary>
    ''' Sorts LoadedGames in place by description, using string keys that carry each entry's
    ''' original index.
    ''' </summary>
    Private Sub SortGamesByTitle()  ' Sort games list
        Dim lastIndex As Integer = UBound(LoadedGames)
        Dim sortKeys(lastIndex) As String
        Dim sortedGames() As GameEntry
        Dim keyIndex As Integer
        For keyIndex = 0 To lastIndex
            ' Each key is the trimmed description, a marker and the original index, and the
            ' leading space turns a Nothing description into an empty key. Example: "Zeta" at 0
            ' and "Alpha" at 1 give "Zeta  ||--||0" and "Alpha  ||--||1", which sort with Alpha
            ' first.
            sortKeys(keyIndex) = (" " & LoadedGames(keyIndex).Description).Trim() & "  ||--||" & keyIndex.ToString()
        Next
        ' Ties on description are ordered by the index as text, so index 10 sorts before index 2.
        Array.Sort(sortKeys)
        ReDim sortedGames(lastIndex)
        ' A copy is needed because LoadedGames is overwritten while entries are still being picked
        ' from the old order.
        Array.Copy(LoadedGames, sortedGames, lastIndex + 1)
        For gameIndex As Integer = 0 To lastIndex
            ' Element 1 of the split is the original index, which selects the entry from the copy.
            LoadedGames(gameIndex) = sortedGames(Integer.Parse(Split(sortKeys(gameIndex), "||--||")(1)))
        Next
    End Sub

    ''' <summary>
    ''' Only sets _fileChanged; the actual response happens wherever that flag is read.
    ''' </summary>
    Private Sub OnFileChanged(sender As Object, ByVal e As IO.FileSystemEventArgs)
        _fileChanged = True
    End Sub

    Private Sub LoadTableFile(ByVal listPath As String, ByVal systemName As String, ByVal systemIniFile As String, ByVal extraDatabase As Boolean, ByVal listGroup As String, ByVal databaseName As String)
        ' Shortcut for a primary list with auto-add enabled.
        LoadGamesFromXml(listPath, systemName, systemIniFile, extraDatabase, listGroup, databaseName, False, False)
    End Sub

    ''' <summary>
    ''' Variant of FindTagIndex that always searches, so a later occurrence of a tag overwrites an
    ''' earlier value.
    ''' </summary>
    Private Function FindTagOffset(ByVal line As String, ByVal tag As String) As Integer
        Return FindTagIndex(line, tag, "")
    End Function

    ''' <summary>
    ''' Returns the 1-based position of the tag in line, or 0; a non-empty currentValue returns 0 at
    ''' once, so the first occurrence of a field wins.
    ''' </summary>
    Private Function FindTagIndex(ByVal line As String, ByVal tag As String, ByVal currentValue As String) As Integer
        If currentValue <> "" Then
            Return 0
        Else
            ' As a quick rejection, once spaces and ignored whitespace are removed from both, the
            ' line must contain the tag name without its brackets.
            If Not line.Replace(" ", "").Replace(TextHelper.IgnoredWhitespace, "").Contains(tag.Replace("<", "").Replace(">", "").Replace(" ", "")) Then
                Return 0
            Else
                If tag.Contains("<") Then
                    ' For bracketed tags, the opening bracket must also sit directly before the
                    ' name.
                    If Not line.Replace(" ", "").Replace(TextHelper.IgnoredWhitespace, "").Contains(tag.Replace(">", "").Replace(" ", "")) Then Return 0
                End If
                If Not tag.Contains("=") Then
                    Dim position As Integer = 0
                    If Not tag.Contains("<") Then
                        position = InStr(line, tag)
                    Else
                        ' Strips the brackets and steps back one to land on "<": in
                        ' "<year>1999</year>" the name starts at 2, so position is 1.
                        position = InStr(line, Mid(tag, 2, Len(tag) - 2)) - 1
                    End If
                    ' Accepts the tag only when a "<" follows the first ">" after it:
                    ' "<year>1999</year>" has ">" at 6 and "<" at 11, which exceeds 3, while a
                    ' self-closing "<year/>" has no later "<" and returns 0.
                    If InStr(InStr(position, line, ">"), line, "<") > position + 2 Then Return position
                Else
                    ' Attribute-style tags return where the text between "<" and "=" starts, which
                    ' for "<game name=""" is the position of "game name"; the caller then looks
                    ' for the quote.
                    Return InStr(line, Mid(Split(tag, "=")(0), 2))
                End If
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Appends the games of one line-based list file to LoadedGames, with each field tag expected
    ''' on a single line, then optionally adds table files missing from the list and removes entries
    ''' marked disabled.
    ''' </summary>
    Private Sub LoadGamesFromXml(ByVal listPath As String, ByVal systemName As String, ByVal systemIniFile As String, ByVal extraDatabase As Boolean, ByVal listGroup As String, ByVal databaseName As String, ByVal skipAutoAdd As Boolean,
                   ByVal isSecondary As Boolean)
        ' Strips a trailing ".xml" so that "Tables.xml" is stored as "Tables"; a name of four
        ' characters or fewer is kept as it is.
        If Len(databaseName) > 4 Then
            If LCase(Strings.Right(databaseName, 4)) = ".xml" Then databaseName = Mid(databaseName, 1, Len(databaseName) - 4)
        End If
        Dim reader As IO.StreamReader
        Dim lines() As String
        Dim gameCount, lastIndex, current, endPos, startPos As Integer
        Dim lowerLine As String
        Dim disabledList As Text.StringBuilder
        Dim disabledText As String
        reader = IO.File.OpenText(listPath)       ' Create a reader
        ' Ignored characters are removed before the text is split on the line separator.
        lines = Split(Replace(Replace(reader.ReadToEnd(), TextHelper.IgnoredWhitespace, ""), TextHelper.IgnoredLineChar, ""), TextHelper.LineSeparator)
        reader.Close()
        reader.Dispose()
        gameCount = 0
        lastIndex = UBound(LoadedGames)
        ' Reserves 30000 spare slots after the existing entries; the array is trimmed back to the
        ' last used index at the end.
        If UBound(LoadedGames) < 0 Then
            ReDim LoadedGames(lastIndex + 30000)
        Else
            ReDim Preserve LoadedGames(lastIndex + 30000)
        End If
        ' New entries are appended after the entries of earlier lists, and current points at the
        ' entry being filled.
        current = lastIndex
        endPos = 0
        startPos = 0
        lowerLine = ""
        _loadedListFiles.Add(listPath)
        disabledList = New Text.StringBuilder()
        For Each line As String In lines
            If line = "" Then
                Continue For
            ElseIf line.Contains("<") = False OrElse line.Contains(">") = False Then
                Continue For
            End If
            lowerLine = line.ToLower()
            ' A game element starts a new entry, whose name is the text between the first pair of
            ' quotes after the tag.
            startPos = FindTagIndex(lowerLine, "<game name=""", "")
            If startPos > 0 Then
                gameCount += 1
                current += 1
                startPos = InStr(startPos, line, """") + 1
                endPos = InStr(startPos, line, """")
                LoadedGames(current).IsSecondary = isSecondary
                LoadedGames(current).DatabaseName = databaseName
                LoadedGames(current).GameName = UnescapeApostrophes(Mid(line, startPos, endPos - startPos))
                ' A name that contains a path is split into FilePath and the bare file name; if
                ' the file name cannot be taken, FilePath is cleared and GameName keeps the full
                ' text.
                If InStr(LoadedGames(current).GameName, "\\") > 0 Or InStr(LoadedGames(current).GameName, ":\") > 0 Then
                    LoadedGames(current).FilePath = LoadedGames(current).GameName
                    Try
                        LoadedGames(current).GameName = IO.Path.GetFileName(LoadedGames(current).GameName)
                    Catch
                        LoadedGames(current).FilePath = ""
                    End Try
                End If
                LoadedGames(current).SystemName = systemName
                LoadedGames(current).SystemIniFile = systemIniFile
                LoadedGames(current).ExtraDatabase = extraDatabase
                LoadedGames(current).ShortName = LoadedGames(current).GameName
                LoadedGames(current).ListGroup = listGroup
                LoadedGames(current).Folders = Nothing
                ' ShortName is cut at "(" or "[" only when that character comes after the second
                ' position, so "Table (Maker 1990)" becomes "Table" while a name that starts with
                ' a bracket stays whole.
                If InStr(LoadedGames(current).ShortName, "(") > 2 Then LoadedGames(current).ShortName = Trim(Mid(LoadedGames(current).ShortName, 1, InStr(LoadedGames(current).ShortName, "(") - 1))
                If InStr(LoadedGames(current).ShortName, "[") > 2 Then LoadedGames(current).ShortName = Trim(Mid(LoadedGames(current).ShortName, 1, InStr(LoadedGames(current).ShortName, "[") - 1))
                LoadedGames(current).Descendants = New String() {}
            End If
            ' Field tags that appear before any game are skipped.
            If current < 0 Then Continue For
            ' Description, manufacturer, type and year pass their current value, so only the first
            ' occurrence per game is kept.
            startPos = FindTagIndex(lowerLine, "<description>", LoadedGames(current).Description)
            If startPos > 0 Then
                startPos = InStr(startPos, line, ">") + 1
                endPos = InStr(startPos, line, "<")
                LoadedGames(current).Description = UnescapeApostrophes(Mid(line, startPos, endPos - startPos))
                LoadedGames(current).ShortDescription = LoadedGames(current).Description
                If InStr(LoadedGames(current).ShortDescription, "(") > 2 Then LoadedGames(current).ShortDescription = Trim(Mid(LoadedGames(current).ShortDescription, 1, InStr(LoadedGames(current).ShortDescription, "(") - 1))
                If InStr(LoadedGames(current).ShortDescription, "[") > 2 Then LoadedGames(current).ShortDescription = Trim(Mid(LoadedGames(current).ShortDescription, 1, InStr(LoadedGames(current).ShortDescription, "[") - 1))
            End If
            startPos = FindTagIndex(lowerLine, "<manufacturer>", LoadedGames(current).Manufacturer)
            If startPos > 0 Then
                startPos = InStr(startPos, line, ">") + 1
                endPos = InStr(startPos, line, "<")
                LoadedGames(current).Manufacturer = UnescapeApostrophes(Mid(line, startPos, endPos - startPos))
            End If
            startPos = FindTagIndex(lowerLine, "<type>", LoadedGames(current).TableType)
            If startPos > 0 Then
                startPos = InStr(startPos, line, ">") + 1
                endPos = InStr(startPos, line, "<")
                LoadedGames(current).TableType = UnescapeApostrophes(Mid(line, startPos, endPos - startPos))
            End If
            startPos = FindTagIndex(lowerLine, "<year>", LoadedGames(current).Year)
            If startPos > 0 Then
                startPos = InStr(startPos, line, ">") + 1
                endPos = InStr(startPos, line, "<")
                LoadedGames(current).Year = Trim(UnescapeApostrophes(Mid(line, startPos, endPos - startPos)))
            End If
            ' Rating and enabled use FindTagOffset, so the last occurrence of each wins.
            startPos = FindTagOffset(lowerLine, "<rating>")
            If startPos > 0 Then
                startPos = InStr(startPos, line, ">") + 1
                endPos = InStr(startPos, line, "<")
                Dim ratingText As String = Mid(line, startPos, endPos - startPos)
                Dim rating As Integer = 0
                If IsNumeric(ratingText) Then
                    Try
                        rating = Integer.Parse(ratingText)
                    Catch
                    End Try
                End If
                ' Text that is not an integer from -1 to 5 becomes 0: "7" gives 0, "3" stays 3,
                ' and "2.5" fails Integer.Parse and stays 0.
                If rating < -1 OrElse rating > 5 Then rating = 0
                ' Only a non-zero rating in a primary list sets _hasRatings.
                If rating <> 0 AndAlso Not isSecondary Then _hasRatings = True
                LoadedGames(current).Rating = rating
            End If
            startPos = FindTagOffset(lowerLine, "<enabled>")
            If startPos > 0 Then
                startPos = InStr(startPos, line, ">") + 1
                endPos = InStr(startPos, line, "<")
                ' Disabled indexes are wrapped in semicolons so that ";1;" cannot match inside
                ' ";11;".
                If Not IsSettingOn(Mid(line, startPos, endPos - startPos)) Then disabledList.Append(";" & current.ToString() & ";")
            End If
        Next
        ' Auto-adding runs when IsSettingOn returns True for AutoAddTablesFrontEnd and the caller
        ' did not ask to skip it.
        If IsSettingOn(IniReader.GetString("GameManager", "AutoAddTablesFrontEnd", "false")) And Not skipAutoAdd Then
            ' Table files are looked up in the system's tablepath setting, and nothing is added
            ' when TryOpenDirectory returns False.
            Dim tablePath As String = IniReader.GetSystemSetting(systemName, "tablepath")
            If TryOpenDirectory(tablePath) Then
                Dim romName As String
                Dim dotPos As Integer
                Dim baseName As String
                Dim tableFiles() As String = IO.Directory.GetFiles(IniReader.GetSystemSetting(systemName, "tablepath"))
                For Each tableFile As String In tableFiles
                    Dim extension As String = Trim(LCase(Replace(IO.Path.GetExtension(tableFile), ".", "")))
                    Dim lowerName As String = Trim(LCase(IO.Path.GetFileNameWithoutExtension(tableFile)))
                    Dim tableName As String = Trim(IO.Path.GetFileNameWithoutExtension(tableFile))
                    Dim lowerFileName As String = Trim(LCase(IO.Path.GetFileName(tableFile)))
                    Dim found As Boolean = False
                    ' Only vpt, vpx and fpt files are candidates; every other file counts as found
                    ' and is never added.
                    If extension <> "vpt" AndAlso extension <> "vpx" AndAlso extension <> "fpt" Then
                        found = True
                    Else
                        ' Each file is checked against every entry up to current, including
                        ' entries from lists loaded earlier and entries already auto-added in this
                        ' pass; disabled entries are still present here, so they also keep their
                        ' table files from being added.
                        For gameIndex As Integer = 0 To current
                            romName = LCase(Trim(LoadedGames(gameIndex).GameName))
                            dotPos = TextHelper.FindLast(lowerFileName, ".")
                            baseName = lowerFileName
                            If dotPos > 1 And dotPos < Len(lowerFileName) Then baseName = Mid(baseName, 1, dotPos - 1)
                            ' The test amounts to the name matching the lowercase file name, the
                            ' name without extension, or the text before the last dot; the next
                            ' test repeats this on unescaped text.
                            If Not (romName <> lowerFileName AndAlso romName <> lowerName) OrElse romName = baseName Then
                                found = True
                                Exit For
                            End If
                            If Not (romName <> UnescapeApostrophes(lowerFileName) AndAlso romName <> UnescapeApostrophes(lowerName)) OrElse romName = UnescapeApostrophes(baseName) Then
                                found = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not found Then        ' Add Tables not Listed in XML
                        ' The new entry takes the file name without its extension as both name and
                        ' description, and is flagged as not in the database, needing review and
                        ' needing media.
                        current += 1
                        LoadedGames(current).Description = tableName
                        LoadedGames(current).GameName = tableName
                        LoadedGames(current).AutoAdded = True
                        LoadedGames(current).DatabaseName = databaseName
                        LoadedGames(current).SystemName = systemName
                        LoadedGames(current).SystemIniFile = systemIniFile
                        LoadedGames(current).ExtraDatabase = extraDatabase
                        LoadedGames(current).ListGroup = listGroup
                        LoadedGames(current).Folders = Nothing
                        LoadedGames(current).NotInDatabase = True
                        LoadedGames(current).NeedsReview = True
                        LoadedGames(current).NeedsMedia = True
                        LoadedGames(current).Descendants = New String() {}
                        LoadedGames(current).ShortName = LoadedGames(current).GameName
                        If InStr(LoadedGames(current).ShortName, "(") > 2 Then LoadedGames(current).ShortName = Trim(Mid(LoadedGames(current).ShortName, 1, InStr(LoadedGames(current).ShortName, "(") - 1))
                        If InStr(LoadedGames(current).ShortName, "[") > 2 Then LoadedGames(current).ShortName = Trim(Mid(LoadedGames(current).ShortName, 1, InStr(LoadedGames(current).ShortName, "[") - 1))
                        LoadedGames(current).ShortDescription = LoadedGames(current).Description
                        If InStr(LoadedGames(current).ShortDescription, "(") > 2 Then LoadedGames(current).ShortDescription = Trim(Mid(LoadedGames(current).ShortDescription, 1, InStr(LoadedGames(current).ShortDescription, "(") - 1))
                        If InStr(LoadedGames(current).ShortDescription, "[") > 2 Then LoadedGames(current).ShortDescription = Trim(Mid(LoadedGames(current).ShortDescription, 1, InStr(LoadedGames(current).ShortDescription, "[") - 1))
                        ' A name ending in ")" may hold a manufacturer and year. For "Space Table
                        ' (Maker 1985)", "(" is at 13 so openPos becomes 14, the last space is at
                        ' 19, and yearText "1985)" loses its ")"; being four characters, it sets
                        ' Year to "1985" and Manufacturer to "Maker".
                        If Strings.Right(tableName, 1) = ")" Then
                            Dim openPos As Integer = InStr(tableName, "(")
                            If openPos > 1 Then
                                openPos += 1
                                Dim separatorPos As Integer = InStrRev(tableName, " ", Len(tableName))
                                ' An underscore is tried when no space follows the "(".
                                If Not (separatorPos > openPos) Then separatorPos = InStrRev(tableName, "_", Len(tableName))
                                If separatorPos > openPos Then
                                    Dim yearText As String = Mid(tableName, separatorPos + 1)
                                    If Len(yearText) > 2 Then
                                        yearText = Mid(yearText, 1, Len(yearText) - 1)
                                        If separatorPos > openPos Then
                                            If Len(yearText) = 4 Then
                                                LoadedGames(current).Manufacturer = Mid(tableName, openPos, separatorPos - openPos)
                                                LoadedGames(current).Year = yearText
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
        ' Disabled entries are removed only after loading and auto-adding are done, the surviving
        ' entries keep their order, and current ends as the last kept index.
        disabledText = disabledList.ToString()
        If disabledText <> "" Then
            Dim allGames(current) As GameEntry
            Array.Copy(LoadedGames, allGames, current + 1)
            ReDim LoadedGames(current)
            Dim keptIndex As Integer = -1
            ' This loop reuses current as its counter, and current is set to keptIndex afterwards.
            For current = 0 To UBound(LoadedGames)
                If Not InStr(disabledText, ";" & current.ToString() & ";") > 0 Then
                    keptIndex += 1
                    LoadedGames(keptIndex) = allGames(current)
                End If
            Next
            current = keptIndex
        End If
        ' Trims the spare slots; when nothing is disabled, this is the only resize after loading.
        ReDim Preserve LoadedGames(current)
    End Sub

    ''' <summary>
    ''' Uses these defaults: not an extra database, auto-add allowed, primary list, group 0, no list
    ''' group, visible, no reload.
    ''' </summary>
    Private Sub AddSimpleFilter(ByVal listFile As String, ByVal systemName As String, ByVal systemIniFile As String)
        AddFilterFull(listFile, systemName, systemIniFile, False, False, False, 0, "", True, False)
    End Sub

    Private Sub AddFilterWithFlags(ByVal listFile As String, ByVal systemName As String, ByVal systemIniFile As String, ByVal extraDatabase As Boolean, ByVal skipAutoAdd As Boolean, ByVal isSecondary As Boolean, ByVal groupIndex As Integer)
        AddFilterFull(listFile, systemName, systemIniFile, extraDatabase, skipAutoAdd, isSecondary, groupIndex, "", True, False)
    End Sub

    Private Sub AddFilterWithSort(ByVal listFile As String, ByVal systemName As String, ByVal systemIniFile As String, ByVal extraDatabase As Boolean, ByVal skipAutoAdd As Boolean, ByVal isSecondary As Boolean, ByVal groupIndex As Integer,
                   ByVal listGroup As String)
        AddFilterFull(listFile, systemName, systemIniFile, extraDatabase, skipAutoAdd, isSecondary, groupIndex, listGroup, True, False)
    End Sub

    ''' <summary>
    ''' Forwards to LoadGameList with an empty final argument.
    ''' </summary>
    Private Sub AddFilterFull(ByVal listFile As String, ByVal systemName As String, ByVal systemIniFile As String, ByVal extraDatabase As Boolean, ByVal skipAutoAdd As Boolean, ByVal isSecondary As Boolean, ByVal groupIndex As Integer,
                   ByVal listGroup As String, ByVal visible As Boolean, ByVal reload As Boolean)
        LoadGameList(listFile, systemName, systemIniFile, extraDatabase, skipAutoAdd, isSecondary, groupIndex, listGroup, visible, reload, "")
    End Sub

    ''' <summary>
    ''' Evaluates a filter expression as a single pattern, an OR list split on "|" or an AND list
    ''' split on "&amp;"; a "!" anywhere in a term removes every "!" from that term and negates its
    ''' match.
    ''' </summary>
    Private Function MatchesFilter(ByVal value As String, ByVal filter As String) As Boolean
        ' InStr returns 1 or less when the separator is absent or comes first, so "|x" is matched
        ' as one pattern that still contains "|".
        If InStr(filter, "|") <= 1 And InStr(filter, "&") <= 1 Then
            If InStr(filter, "!") > 0 Then
                filter = Trim(Replace(filter, "!", ""))
                Return Not TextHelper.MatchesPattern(value, filter)
            Else
                Return TextHelper.MatchesPattern(value, filter)
            End If
        Else
            ' OR is split first, so "a|b&c" yields the terms "a" and "b&c", and the latter goes to
            ' MatchesPattern as one pattern.
            Dim parts() As String = Split(filter, "|")      ' OR Separator
            Dim matchCount As Integer
            If UBound(parts) > 0 Then
                For Each part As String In parts
                    If InStr(part, "!") > 0 Then
                        ' Only negated terms are trimmed, so positive terms keep their surrounding
                        ' spaces and "a | b" tests "a " and " b".
                        part = Trim(Replace(part, "!", ""))
                        If Not TextHelper.MatchesPattern(value, part) Then Return True
                    Else
                        If TextHelper.MatchesPattern(value, part) Then Return True
                    End If
                Next
                Return False
            Else
                parts = Split(filter, "&")      ' AND Separator
                ' Starting at -1 makes matchCount equal UBound only when every term is satisfied:
                ' "a&!b" has UBound 1 and returns True when the value matches a and not b.
                matchCount = -1
                If UBound(parts) > 0 Then
                    For Each part As String In parts
                        If InStr(part, "!") > 0 Then
                            part = Trim(Replace(part, "!", ""))
                            If Not TextHelper.MatchesPattern(value, part) Then matchCount += 1
                        Else
                            If TextHelper.MatchesPattern(value, part) Then matchCount += 1
                        End If
                    Next
                    If matchCount = UBound(parts) Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False                      ' Default Behaviour
                End If
            End If
        End If
    End Function
End Class
