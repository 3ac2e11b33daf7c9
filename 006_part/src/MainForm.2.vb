' Builds the game list that MainForm shows on its wheel. On the first call, while _allGames is
' still empty, it loads each enabled database XML. It also loads any extra XML databases and
' filter INI files found next to them, resolves per-system artwork, reads statistics and stores
' the result in _allGames. Later calls start from a copy of _allGames and read nothing from disk.
' On both paths the list then goes through a fixed chain of narrowing stages, driven by the
' arguments and an optional filter INI, and ends sorted by title and repeated to a minimum length.
' LoadGroups, LoadEntryDetails and RebuildMediaList are called inside the first-load path in a
' fixed order.
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Each filter argument narrows the list only when it is set; an empty string, False or a
    ''' releaseYear of 0 means no restriction. The stages run in this order: filter file,
    ''' yearFilter, systemFilter, favourites, releaseYear, most played, recently played, recent
    ''' scores, manufacturer, group. Each stage sees only what the earlier ones kept. rebuildMedia
    ''' has an effect only on the first load, where it runs RebuildMediaList while the system
    ''' overlay logos are still in memory.
    ''' </summary>
    Private Sub LoadGameList(ByVal yearFilter As String, ByVal manufacturerFilter As String, ByVal groupName As String, ByVal favoritesOnly As Boolean, ByVal mostPlayed As Boolean, _
                             ByVal recentlyPlayed As Boolean, ByVal releaseYear As Integer, ByVal systemFilter As String, ByVal rebuildMedia As Boolean, ByVal recentScores As Boolean, ByVal filterFile As String)
        TempGList = ""
        TempDGList = ""
        ' The arguments are copied into the _last* fields before any filtering, so those fields
        ' hold this call's values whatever the stages below do.
        _lastYearFilter = yearFilter
        _lastManufacturerFilter = manufacturerFilter
        _lastGroupName = groupName
        _lastFavoritesOnly = favoritesOnly
        _lastMostPlayed = mostPlayed
        _lastRecentlyPlayed = recentlyPlayed
        _lastRecentScores = recentScores
        _lastReleaseYear = releaseYear
        _lastSystemFilter = systemFilter
        _lastFilterFile = filterFile

        ' bIsUpdatingFilter is raised here, and nothing in this method lowers it again.
        bIsUpdatingFilter = True
        ' These are the defaults for the filter-file year range. When a filter file is read, they
        ' are replaced, and Year_To then defaults to 5000 instead of 50000. The range is tested
        ' only when gSystem ends up non-empty, and only a filter file can make it non-empty.
        Dim YearMin As Integer = 0
        Dim YearMax As Integer = 50000
        ' A pattern of "*" or "" makes its test in the filter-file stage pass every entry, so
        ' these defaults leave file name, description, category and manufacturer unrestricted.
        Dim gmFilter As String = "*"
        Dim gdFilter As String = "*"
        Dim gcatFilter As String = "*"
        Dim gmanFilter As String = "*"
        Dim gSystem As String = ""

        ' The filter file is an INI with a [Filter] section. Its System key decides whether the
        ' filter-file stage runs at all. Every text value read from it goes through
        ' TextHelper.XMLString, the same form the game fields are converted to before they are
        ' compared.
        If filterFile <> "" Then
            If IsValidFilePath(filterFile) Then

                Dim _iTempVSDB As New IniFile3(filterFile)
                gSystem = TextHelper.XMLString(_iTempVSDB.GetString("Filter", "System", ""))
                YearMin = _iTempVSDB.GetInt("Filter", "Year_From", 0)
                YearMax = _iTempVSDB.GetInt("Filter", "Year_To", 5000)
                gmFilter = TextHelper.XMLString(_iTempVSDB.GetString("Filter", "File", "*"))
                gdFilter = TextHelper.XMLString(_iTempVSDB.GetString("Filter", "Description", "*"))
                gmanFilter = TextHelper.XMLString(_iTempVSDB.GetString("Filter", "Manufacturer", "*"))
                gcatFilter = TextHelper.XMLString(_iTempVSDB.GetString("Filter", "category", "*"))
                ' Release is called as soon as the values have been copied into locals; nothing
                ' below uses this reader again.
                _iTempVSDB.Release()
                _iTempVSDB = Nothing
            End If
        End If


        ZDirSelected = ""


        ' The wheel images of the previous list are disposed before the array is replaced. XMLSize
        ' is used throughout as an upper bound, with -1 for an empty array. That is why loops run
        ' from 0 To XMLSize and why copies pass XMLSize + 1 as the element count. An empty list
        ' makes this loop run zero times.
        Dim scount As Integer = TextHelper.XMLSize(_gameList)
        Dim i As Integer
        For i = 0 To scount
            DisposeReference(_gameList(i).WheelImage)
        Next i

        ' The list restarts empty. Everything after the first-load branch reads only _gameList, so
        ' on that path the loader calls must leave the loaded games in this array.
        _gameList = New GameEntry(-1) {}

        Dim cSysMediaStaticPath As String
        Dim cSysMediaDynamicPath As String

        ' Per-system underlay and overlay art is looked up by the database display name in these
        ' two folders. The extensions are tried in the order .gif, .apng, .png, and the first file
        ' that exists wins. A system with no file keeps its Underlay or Overlay unassigned.
        cSysMediaStaticPath = AppPaths.StartupPath & "\Media\System Underlays\"
        cSysMediaDynamicPath = AppPaths.StartupPath & "\Media\System Overlays\"

        ' An empty _allGames marks the first load, and only this branch reads database files. Once
        ' the snapshot at the end of the branch has entries, later calls take the Else branch and
        ' never see changes on disk. If the first load finds no games, _allGames stays empty and
        ' every later call repeats the full load.
        If TextHelper.XMLSize(_allGames) < 0 Then
            ' Start tick for the load-time entry written to the log after all databases and custom
            ' files are read.
            Dim st_time As Integer = Environment.TickCount
            Dim dbIndex As Integer
            ' Each registered database gets the next slot through ReDim Preserve to XMLSize + 1.
            ' The first append turns the empty array (upper bound -1) into a single slot at index
            ' 0, and dbIndex then reads back the new last index.
            _databases = New DatabaseEntry(-1) {}

            ' A database loads only when IsSettingOn returns True for its Enabled value and its
            ' main XML file exists. Zaccaria, Pinball FX2, Pinball FX3 and Pinball Arcade read
            ' Enabled with a default of "false". Future Pinball, Visual Pinball and MFME below use
            ' "true".
            If IsSettingOn(_settings.GetString("Zaccaria", "Enabled", "false")) Then
                ' Every built-in block has the same shape. It logs, loads the main XML, appends a
                ' _databases entry, then resolves the underlay and overlay art. Name is the
                ' display text used to build media paths, and Key is the settings section in its
                ' XMLString form.
                If File.Exists(AppPaths.StartupPath & "\Databases\Zaccaria\Zaccaria.xml") Then
                    WriteLog("Loading Database: Zaccaria")
                    ' The four blocks that call LoadGamesFromXml all pass False as the fourth
                    ' argument, an empty fifth argument, and True, False as the last two. The
                    ' custom-database scan further down calls the same method with the file name
                    ' as the fifth argument and True as the last.
                    LoadGamesFromXml(AppPaths.StartupPath & "\Databases\Zaccaria\Zaccaria.xml", "Zaccaria", "Zaccaria", False, "", "Zaccaria\Zaccaria", True, False)
                    ReDim Preserve _databases(TextHelper.XMLSize(_databases) + 1)
                    dbIndex = TextHelper.XMLSize(_databases)
                    ' Name is the exact text used for every media path of this system below. That
                    ' covers the underlay and overlay file names and the media\<Name>\Default
                    ' Videos and Default Images folders.
                    _databases(dbIndex).Name = "Zaccaria"
                    _databases(dbIndex).Key = TextHelper.XMLString("Zaccaria")
                    If File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".png"
                    End If
                    ' Overlay lookup mirrors the underlay lookup but searches System Overlays. The
                    ' two are resolved independently, so a system can have one without the other.
                    If File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".png"
                    End If
                End If
            End If

            ' Same sequence for the next built-in database. Its Enabled key also defaults to
            ' "false", so a missing setting skips it.
            If IsSettingOn(_settings.GetString("PinballFX2", "Enabled", "false")) Then
                If File.Exists(AppPaths.StartupPath & "\Databases\Pinball FX2\Pinball FX2.xml") Then
                    WriteLog("Loading Database: Pinball FX2")
                    LoadGamesFromXml(AppPaths.StartupPath & "\Databases\Pinball FX2\Pinball FX2.xml", "Pinball FX2", "Pinball FX2", False, "", "Pinball FX2\Pinball FX2", True, False)
                    ReDim Preserve _databases(TextHelper.XMLSize(_databases) + 1)
                    dbIndex = TextHelper.XMLSize(_databases)
                    _databases(dbIndex).Name = "Pinball FX2"
                    ' The key is the settings section name, which here has no space while the
                    ' folder and display name do. Lookups by Key and by Name therefore use
                    ' different strings.
                    _databases(dbIndex).Key = TextHelper.XMLString("Pinball FX2")
                    If File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".png"
                    End If
                    If File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".png"
                    End If
                End If
            End If

            ' Another default-off database. Apart from the paths and names, its block is identical
            ' to the ones above.
            If IsSettingOn(_settings.GetString("PinballFX3", "Enabled", "false")) Then
                If File.Exists(AppPaths.StartupPath & "\Databases\Pinball FX3\Pinball FX3.xml") Then
                    WriteLog("Loading Database: Pinball FX3")
                    LoadGamesFromXml(AppPaths.StartupPath & "\Databases\Pinball FX3\Pinball FX3.xml", "Pinball FX3", "Pinball FX3", False, "", "Pinball FX3\Pinball FX3", True, False)
                    ReDim Preserve _databases(TextHelper.XMLSize(_databases) + 1)
                    dbIndex = TextHelper.XMLSize(_databases)
                    _databases(dbIndex).Name = "Pinball FX3"
                    _databases(dbIndex).Key = TextHelper.XMLString("Pinball FX3")
                    If File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".png"
                    End If
                    If File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".png"
                    End If
                End If
            End If

            ' The last default-off built-in. Its section name again differs from its display name
            ' only by the space.
            If IsSettingOn(_settings.GetString("PinballArcade", "Enabled", "false")) Then
                If File.Exists(AppPaths.StartupPath & "\Databases\Pinball Arcade\Pinball Arcade.xml") Then
                    WriteLog("Loading Database: Pinball Arcade")
                    LoadGamesFromXml(AppPaths.StartupPath & "\Databases\Pinball Arcade\Pinball Arcade.xml", "Pinball Arcade", "Pinball Arcade", False, "", "Pinball Arcade\Pinball Arcade", True, False)
                    ReDim Preserve _databases(TextHelper.XMLSize(_databases) + 1)
                    dbIndex = TextHelper.XMLSize(_databases)
                    _databases(dbIndex).Name = "Pinball Arcade"
                    _databases(dbIndex).Key = TextHelper.XMLString("Pinball Arcade")
                    If File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".png"
                    End If
                    If File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".png"
                    End If
                End If
            End If

            ' The next three built-ins default to enabled and are read with LoadTableFile instead
            ' of LoadGamesFromXml. They pass the same path, key, name, flag, empty-name and media
            ' sub-path arguments, but no trailing Booleans.
            If IsSettingOn(_settings.GetString("FuturePinball", "Enabled", "true")) Then
                If File.Exists(AppPaths.StartupPath & "\Databases\Future Pinball\Future Pinball.xml") Then
                    WriteLog("Loading Database: Future Pinball")
                    LoadTableFile(AppPaths.StartupPath & "\Databases\Future Pinball\Future Pinball.xml", "FuturePinball", "Future Pinball", False, "", "Future Pinball\Future Pinball")
                    ReDim Preserve _databases(TextHelper.XMLSize(_databases) + 1)
                    dbIndex = TextHelper.XMLSize(_databases)
                    _databases(dbIndex).Name = "Future Pinball"
                    ' Key comes from the section name without a space, while Name keeps the spaced
                    ' form used for media folders.
                    _databases(dbIndex).Key = TextHelper.XMLString("FuturePinball")
                    If File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".png"
                    End If
                    If File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".png"
                    End If
                End If
            End If

            ' Default-on built-in read with LoadTableFile; the rest follows the common shape
            ' above.
            If IsSettingOn(_settings.GetString("VisualPinball", "Enabled", "true")) Then
                If File.Exists(AppPaths.StartupPath & "\Databases\Visual Pinball\Visual Pinball.xml") Then
                    WriteLog("Loading Database: Visual Pinball")
                    LoadTableFile(AppPaths.StartupPath & "\Databases\Visual Pinball\Visual Pinball.xml", "VisualPinball", "Visual Pinball", False, "", "Visual Pinball\Visual Pinball")
                    ReDim Preserve _databases(TextHelper.XMLSize(_databases) + 1)
                    dbIndex = TextHelper.XMLSize(_databases)
                    _databases(dbIndex).Name = "Visual Pinball"
                    _databases(dbIndex).Key = TextHelper.XMLString("VisualPinball")
                    If File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".png"
                    End If
                    If File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".png"
                    End If
                End If
            End If

            ' The last default-on built-in. Its key, folder and display name are all the same
            ' text.
            If IsSettingOn(_settings.GetString("MFME", "Enabled", "true")) Then
                If File.Exists(AppPaths.StartupPath & "\Databases\MFME\MFME.xml") Then
                    WriteLog("Loading Database: MFME")
                    LoadTableFile(AppPaths.StartupPath & "\Databases\MFME\MFME.xml", "MFME", "MFME", False, "", "MFME\MFME")
                    ReDim Preserve _databases(TextHelper.XMLSize(_databases) + 1)
                    dbIndex = TextHelper.XMLSize(_databases)
                    _databases(dbIndex).Name = "MFME"
                    _databases(dbIndex).Key = TextHelper.XMLString("MFME")
                    If File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".png"
                    End If
                    If File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng"
                    ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".png") Then
                        _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".png"
                    End If
                End If
            End If

            ' Up to 60 user-defined systems, in sections System_1 to System_60, are loaded after
            ' the built-ins and so always take the _databases slots after them. A section counts
            ' only when Enabled is on, Name is non-empty and Databases\<Name>\<Name>.xml exists.
            ' Every number is tried, so gaps in the numbering are simply skipped.
            For sysNum As Integer = 1 To 60
                If IsSettingOn(_settings.GetValueOrEmpty("System_" & sysNum.ToString(), "Enabled")) Then
                    If _settings.GetString("System_" & sysNum.ToString(), "Name", "") <> "" Then
                        If File.Exists(AppPaths.StartupPath & "\Databases\" & _settings.GetString("System_" & sysNum.ToString(), "Name", "Dufff") & "\" & _settings.GetString("System_" & sysNum.ToString(), "Name", "Dufff") & ".xml") Then
                            WriteLog("Loading Database: " & _settings.GetString("System_" & sysNum.ToString(), "Name", ""))
                            ' User systems pass True as the fourth argument, unlike the built-ins.
                            ' Their key is the section name System_n rather than their display
                            ' name.
                            LoadTableFile(AppPaths.StartupPath & "\Databases\" & _settings.GetString("System_" & sysNum.ToString(), "Name", "") & "\" & _settings.GetString("System_" & sysNum.ToString(), "Name", "") & ".xml", "System_" & sysNum.ToString(), _settings.GetValueOrEmpty("System_" & sysNum.ToString(), "Name"), True, "", _settings.GetString("System_" & sysNum.ToString(), "Name", "") & "\" & _settings.GetString("System_" & sysNum.ToString(), "Name", ""))
                            ReDim Preserve _databases(TextHelper.XMLSize(_databases) + 1)
                            dbIndex = TextHelper.XMLSize(_databases)
                            _databases(dbIndex).Name = _settings.GetString("System_" & sysNum.ToString(), "Name", "")
                            ' The key is built from the section number, so two sections with the
                            ' same Name still get different keys.
                            _databases(dbIndex).Key = TextHelper.XMLString("System_" & sysNum.ToString())
                            If File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".gif") Then
                                _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".gif"
                            ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".apng") Then
                                _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".apng"
                            ElseIf File.Exists(cSysMediaStaticPath & _databases(dbIndex).Name & ".png") Then
                                _databases(dbIndex).Underlay = cSysMediaStaticPath & _databases(dbIndex).Name & ".png"
                            End If
                            If File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif") Then
                                _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".gif"
                            ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng") Then
                                _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".apng"
                            ElseIf File.Exists(cSysMediaDynamicPath & _databases(dbIndex).Name & ".png") Then
                                _databases(dbIndex).Overlay = cSysMediaDynamicPath & _databases(dbIndex).Name & ".png"
                            End If
                        End If
                    End If
                End If
            Next

            ' Second pass over every registered database to resolve its fallback artwork. Each
            ' kind is looked up under media\<Name>\Default Videos first and media\<Name>\Default
            ' Images second. A ResolvePathInDirs result is treated as missing when it is empty,
            ' and that is what triggers the image fallback. Slots with an empty Name are skipped.
            Dim beq As Integer = TextHelper.XMLSize(_databases)
            For ber As Integer = 0 To beq
                If _databases(ber).Name = "" Then
                    Continue For
                End If
                ' VB ranks Not above And and And above Or, so this reads as _desktopMode Or
                ' ((neither Rotated90 nor Rotated270) And RotationAngle = 0). Desktop mode or an
                ' unrotated display selects the "No Table_Horiz" art. Any rotation flag, or a
                ' non-zero angle outside desktop mode, selects "No Table". For example, Rotated90
                ' set with desktop mode off gives "No Table".
                If _desktopMode Or Not (_display.Rotated90 Or _display.Rotated270) And _display.RotationAngle = 0 Then
                    _databases(ber).DefaultTable = ResolvePathInDirs(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Videos", "No Table_Horiz", "No Table_Horiz", ".mp4;.f4v", True)
                Else
                    _databases(ber).DefaultTable = ResolvePathInDirs(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Videos", "No Table", "No Table", ".mp4;.f4v", True)
                End If
                ' Images are tried only when no default video was found, so for the playfield
                ' default a video always takes precedence over an image.
                If _databases(ber).DefaultTable = "" Then
                    If _desktopMode Or Not (_display.Rotated90 Or _display.Rotated270) And _display.RotationAngle = 0 Then
                        _databases(ber).DefaultTable = ResolvePathInDirs(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images", "No Table_Horiz", "No Table_Horiz", ".apng;.png", True)
                    Else
                        _databases(ber).DefaultTable = ResolvePathInDirs(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images", "No Table", "No Table", ".apng;.png", True)
                    End If
                End If

                ' Backglass, topper and DMD follow one pattern: a .mp4 or .f4v from Default
                ' Videos, else an .apng, else a .png from Default Images. The main default stays
                ' empty when none of these exists.
                _databases(ber).DefaultBackglass = ResolvePathInDirs(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Videos", "No Back glass", "No Back glass", ".mp4;.f4v", True)
                If _databases(ber).DefaultBackglass = "" Then
                    If File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\no back glass.apng") Then
                        _databases(ber).DefaultBackglass = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\no back glass.apng"
                    ElseIf File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\no back glass.png") Then
                        _databases(ber).DefaultBackglass = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\no back glass.png"
                    End If
                End If
                ' DefaultBackglassImage is set on its own, and only from the .png. It is filled
                ' even when DefaultBackglass is a video. With only an .apng present it stays
                ' unassigned.
                If File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\no back glass.png") Then
                    _databases(ber).DefaultBackglassImage = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\no back glass.png"
                End If

                _databases(ber).DefaultTopper = ResolvePathInDirs(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Videos", "No topper", "No topper", ".mp4;.f4v", True)
                If _databases(ber).DefaultTopper = "" Then
                    If File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No topper.apng") Then
                        _databases(ber).DefaultTopper = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No topper.apng"
                    ElseIf File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No topper.png") Then
                        _databases(ber).DefaultTopper = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No topper.png"
                    End If
                End If
                ' The topper still image follows the same rule as the backglass one: .png only,
                ' independent of whether the topper default is a video.
                If File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No topper.png") Then
                    _databases(ber).DefaultTopperImage = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No topper.png"
                End If

                _databases(ber).DefaultDmd = ResolvePathInDirs(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Videos", "No dmd", "No dmd", ".mp4;.f4v", True)
                If _databases(ber).DefaultDmd = "" Then
                    If File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No dmd.apng") Then
                        _databases(ber).DefaultDmd = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No dmd.apng"
                    ElseIf File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No dmd.png") Then
                        _databases(ber).DefaultDmd = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No dmd.png"
                    End If
                End If
                ' DMD still image, again taken only from the .png and independent of DefaultDmd.
                If File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No dmd.png") Then
                    _databases(ber).DefaultDmdImage = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No dmd.png"
                End If

                ' The real-DMD defaults also accept .avi videos. Unlike backglass, topper and DMD,
                ' they have no separate still-image field.
                _databases(ber).DefaultRealDmd = ResolvePathInDirs(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Videos", "No real dmd", "No real dmd", ".mp4;.f4v;.avi", True)
                If _databases(ber).DefaultRealDmd = "" Then
                    If File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No real dmd.apng") Then
                        _databases(ber).DefaultRealDmd = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No real dmd.apng"
                    ElseIf File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No real dmd.png") Then
                        _databases(ber).DefaultRealDmd = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No real dmd.png"
                    End If
                End If

                ' The colour real-DMD default is resolved the same way, under its own "No real dmd
                ' color" file names.
                _databases(ber).DefaultRealDmdColor = ResolvePathInDirs(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Videos", "No real dmd color", "No real dmd color", ".mp4;.f4v;.avi", True)
                If _databases(ber).DefaultRealDmdColor = "" Then
                    If File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No real dmd color.apng") Then
                        _databases(ber).DefaultRealDmdColor = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No real dmd color.apng"
                    ElseIf File.Exists(AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No real dmd color.png") Then
                        _databases(ber).DefaultRealDmdColor = AppPaths.StartupPath & "\media\" & _databases(ber).Name & "\Default Images\No real dmd color.png"
                    End If
                End If
            Next

            ' F11fromcount is the last used slot and F11count is the limit; the 4 is overwritten
            ' at once, so the limit is 700. Custom XML databases and filter INI files advance the
            ' same counter and are checked with F11fromcount < F11count. Together they stop at 701
            ' entries (slots 0 to 700), in the scan order below.
            Dim F11fromcount As Integer = -1
            Dim F11count As Integer = 4
            F11count = 700
            ' _filterDatabases collects the full paths of filter INI files. An INI counts as a
            ' filter only when its [Filter] System key is non-empty; otherwise it is opened,
            ' released and ignored.
            _filterDatabases = New String(-1) {}

            'criteria
            If Directory.Exists(AppPaths.StartupPath & "\Databases\All Systems") Then
                ' This folder holds only filters and is scanned before any per-system folder, so
                ' its filters take the first counter slots.
                For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\All Systems", "*.ini")
                    Dim fullfilenamepath As String = d
                    Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                    If F11fromcount < F11count Then
                        Dim itmpFilter As New IniFile3(d)
                        ' Each qualifying INI appends its path by growing _filterDatabases by one
                        ' and writing the new last index, the same append pattern used for
                        ' _databases.
                        If itmpFilter.GetString("Filter", "System", "") <> "" Then
                            F11fromcount += 1
                            ReDim Preserve _filterDatabases(TextHelper.XMLSize(_filterDatabases) + 1)
                            WriteLog("Loading Custom Filter Database: " & fileNameOnly)
                            _filterDatabases(TextHelper.XMLSize(_filterDatabases)) = fullfilenamepath
                        End If
                        itmpFilter.Release()
                        itmpFilter = Nothing
                    End If
                Next
            End If

            ' For each built-in folder, every .xml other than the system's main file is loaded as
            ' a custom database and recorded in _customDatabases at the counter's index. The
            ' folder's filter INIs are collected afterwards. The main file is recognised by
            ' comparing the XMLString forms of the two names.
            If Directory.Exists(AppPaths.StartupPath & "\Databases\MFME") Then
                If IsSettingOn(_settings.GetString("MFME", "Enabled", "true")) Then

                    For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\MFME", "*.xml")
                        Dim fullfilenamepath As String = d
                        Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                        If TextHelper.XMLString(fileNameOnly) <> TextHelper.XMLString("MFME") Then
                            If F11fromcount < F11count Then
                                F11fromcount += 1
                                ' _customDatabases is written by index and is not resized here, so
                                ' it must already allow index 700 when this runs; it is trimmed
                                ' after the scans. Slots taken by filter INIs advance the counter
                                ' but are not written in this array.
                                _customDatabases(F11fromcount) = fileNameOnly
                                WriteLog("Loading Custom Database: " & fileNameOnly)
                                LoadGamesFromXml(fullfilenamepath, "MFME", "MFME", False, fileNameOnly, "MFME\" & fileNameOnly, True, True)
                            End If
                        End If
                    Next

                    ' A filter INI is opened only while the counter is below the limit. Once the
                    ' limit is reached, files are skipped without being read.
                    For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\MFME", "*.ini")
                        Dim fullfilenamepath As String = d
                        Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                        If F11fromcount < F11count Then
                            Dim itmpFilter As New IniFile3(d)
                            If itmpFilter.GetString("Filter", "System", "") <> "" Then
                                F11fromcount += 1
                                ReDim Preserve _filterDatabases(TextHelper.XMLSize(_filterDatabases) + 1)
                                WriteLog("Loading Custom Filter Database: " & fileNameOnly)
                                _filterDatabases(TextHelper.XMLSize(_filterDatabases)) = fullfilenamepath
                            End If
                            itmpFilter.Release()
                            itmpFilter = Nothing
                        End If
                    Next
                End If
            End If

            ' Same custom-XML and filter scan for the next built-in folder, guarded by the same
            ' default-off Enabled setting as its main load.
            If Directory.Exists(AppPaths.StartupPath & "\Databases\Zaccaria") Then
                If IsSettingOn(_settings.GetString("Zaccaria", "Enabled", "false")) Then

                    For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\Zaccaria", "*.xml")
                        Dim fullfilenamepath As String = d
                        Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                        If TextHelper.XMLString(fileNameOnly) <> TextHelper.XMLString("Zaccaria") Then
                            If F11fromcount < F11count Then
                                F11fromcount += 1
                                _customDatabases(F11fromcount) = fileNameOnly
                                WriteLog("Loading Custom Database: " & fileNameOnly)
                                LoadGamesFromXml(fullfilenamepath, "Zaccaria", "Zaccaria", False, fileNameOnly, "Zaccaria\" & fileNameOnly, True, True)
                            End If
                        End If
                    Next

                    For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\Zaccaria", "*.ini")
                        Dim fullfilenamepath As String = d
                        Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                        If F11fromcount < F11count Then
                            Dim itmpFilter As New IniFile3(d)
                            If itmpFilter.GetString("Filter", "System", "") <> "" Then
                                F11fromcount += 1
                                ReDim Preserve _filterDatabases(TextHelper.XMLSize(_filterDatabases) + 1)
                                WriteLog("Loading Custom Filter Database: " & fileNameOnly)
                                _filterDatabases(TextHelper.XMLSize(_filterDatabases)) = fullfilenamepath
                            End If
                            itmpFilter.Release()
                            itmpFilter = Nothing
                        End If
                    Next
                End If
            End If

            ' Same scan for another default-off folder. Its XMLString comparison skips the main
            ' file named after the folder.
            If Directory.Exists(AppPaths.StartupPath & "\Databases\Pinball FX2") Then
                If IsSettingOn(_settings.GetString("PinballFX2", "Enabled", "false")) Then

                    For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\Pinball FX2", "*.xml")
                        Dim fullfilenamepath As String = d
                        Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                        If TextHelper.XMLString(fileNameOnly) <> TextHelper.XMLString("Pinball FX2") Then
                            If F11fromcount < F11count Then
                                F11fromcount += 1
                                _customDatabases(F11fromcount) = fileNameOnly
                                WriteLog("Loading Custom Database: " & fileNameOnly)
                                LoadGamesFromXml(fullfilenamepath, "Pinball FX2", "Pinball FX2", False, fileNameOnly, "Pinball FX2\" & fileNameOnly, True, True)
                            End If
                        End If
                    Next

                    ' The folder text differs only in letter case from the .xml scan above.
                    ' Windows matches file paths without regard to case, so both scans read the
                    ' same folder.
                    For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\pinball fx2", "*.ini")
                        Dim fullfilenamepath As String = d
                        Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                        If F11fromcount < F11count Then
                            Dim itmpFilter As New IniFile3(d)
                            If itmpFilter.GetString("Filter", "System", "") <> "" Then
                                F11fromcount += 1
                                ReDim Preserve _filterDatabases(TextHelper.XMLSize(_filterDatabases) + 1)
                                WriteLog("Loading Custom Filter Database: " & fileNameOnly)
                                _filterDatabases(TextHelper.XMLSize(_filterDatabases)) = fullfilenamepath
                            End If
                            itmpFilter.Release()
                            itmpFilter = Nothing
                        End If
                    Next
                End If
            End If

            ' Same scan for the next default-off folder.
            If Directory.Exists(AppPaths.StartupPath & "\Databases\Pinball FX3") Then
                If IsSettingOn(_settings.GetString("PinballFX3", "Enabled", "false")) Then

                    For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\Pinball FX3", "*.xml")
                        Dim fullfilenamepath As String = d
                        Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                        If TextHelper.XMLString(fileNameOnly) <> TextHelper.XMLString("Pinball FX3") Then
                            If F11fromcount < F11count Then
                                F11fromcount += 1
                                _customDatabases(F11fromcount) = fileNameOnly
                                WriteLog("Loading Custom Database: " & fileNameOnly)
                                LoadGamesFromXml(fullfilenamepath, "Pinball FX3", "Pinball FX3", False, fileNameOnly, "Pinball FX3\" & fileNameOnly, True, True)
                            End If
                        End If
                    Next

                    For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\pinball fx3", "*.ini")
                        Dim fullfilenamepath As String = d
                        Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                        If F11fromcount < F11count Then
                            Dim itmpFilter As New IniFile3(d)
                            If itmpFilter.GetString("Filter", "System", "") <> "" Then
                                F11fromcount += 1
                                ReDim Preserve _filterDatabases(TextHelper.XMLSize(_filterDatabases) + 1)
                                WriteLog("Loading Custom Filter Database: " & fileNameOnly)
                                _filterDatabases(TextHelper.XMLSize(_filterDatabases)) = fullfilenamepath
                            End If
                            itmpFilter.Release()
                            itmpFilter = Nothing
                        End If
                    Next
                End If
            End If

            ' Here the Enabled test comes before the folder check, the reverse of the blocks
            ' above. The outcome is the same, since both conditions must hold.
            If IsSettingOn(_settings.GetString("PinballArcade", "Enabled", "False")) Then

                If Directory.Exists(AppPaths.StartupPath & "\Databases\Pinball Arcade") Then
                    For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\Pinball Arcade", "*.xml")
                        Dim fullfilenamepath As String = d
                        Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                        If TextHelper.XMLString(fileNameOnly) <> TextHelper.XMLString("Pinball Arcade") Then
                            If F11fromcount < F11count Then
                                F11fromcount += 1
                                _customDatabases(F11fromcount) = fileNameOnly
                                WriteLog("Loading Custom Database: " & fileNameOnly)
                                LoadGamesFromXml(fullfilenamepath, "Pinball Arcade", "Pinball Arcade", False, fileNameOnly, "Pinball Arcade\" & fileNameOnly, True, True)
                            End If
                        End If
                    Next

                    For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\pinball arcade", "*.ini")
                        Dim fullfilenamepath As String = d
                        Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                        If F11fromcount < F11count Then
                            Dim itmpFilter As New IniFile3(d)
                            If itmpFilter.GetString("Filter", "System", "") <> "" Then
                                F11fromcount += 1
                                ReDim Preserve _filterDatabases(TextHelper.XMLSize(_filterDatabases) + 1)
                                WriteLog("Loading Custom Filter Database: " & fileNameOnly)
                                _filterDatabases(TextHelper.XMLSize(_filterDatabases)) = fullfilenamepath
                            End If
                            itmpFilter.Release()
                            itmpFilter = Nothing
                        End If
                    Next
                End If

            End If
            ' This block and the next combine both conditions in one AndAlso test, so the Enabled
            ' setting is read only when the folder exists.
            If Directory.Exists(AppPaths.StartupPath & "\Databases\Future Pinball") AndAlso IsSettingOn(_settings.GetString("FuturePinball", "Enabled", "true")) Then

                For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\Future Pinball", "*.xml")
                    Dim fullfilenamepath As String = d
                    Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                    If TextHelper.XMLString(fileNameOnly) <> TextHelper.XMLString("future pinball") Then
                        If F11fromcount < F11count Then
                            F11fromcount += 1
                            _customDatabases(F11fromcount) = fileNameOnly
                            WriteLog("Loading Custom Database: " & fileNameOnly)
                            ' This system's custom databases go through LoadGamesFromXml, while
                            ' its main file was read with LoadTableFile. Main and custom files of
                            ' the same system therefore use different loaders.
                            LoadGamesFromXml(fullfilenamepath, "FuturePinball", "Future Pinball", False, fileNameOnly, "Future Pinball\" & fileNameOnly, True, True)
                        End If
                    End If
                Next

                For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\future pinball", "*.ini")
                    Dim fullfilenamepath As String = d
                    Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                    If F11fromcount < F11count Then
                        Dim itmpFilter As New IniFile3(d)
                        If itmpFilter.GetString("Filter", "System", "") <> "" Then
                            F11fromcount += 1
                            ReDim Preserve _filterDatabases(TextHelper.XMLSize(_filterDatabases) + 1)
                            WriteLog("Loading Custom Filter Database: " & fileNameOnly)
                            _filterDatabases(TextHelper.XMLSize(_filterDatabases)) = fullfilenamepath
                        End If
                        itmpFilter.Release()
                        itmpFilter = Nothing
                    End If
                Next
            End If
            If Directory.Exists(AppPaths.StartupPath & "\Databases\Visual Pinball") AndAlso IsSettingOn(_settings.GetString("VisualPinball", "Enabled", "true")) Then

                For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\Visual Pinball", "*.xml")
                    Dim fullfilenamepath As String = d
                    Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                    If TextHelper.XMLString(fileNameOnly) <> TextHelper.XMLString("Visual pinball") Then
                        If F11fromcount < F11count Then
                            F11fromcount += 1
                            _customDatabases(F11fromcount) = fileNameOnly
                            WriteLog("Loading Custom Database: " & fileNameOnly)
                            ' As in the previous block, custom files use LoadGamesFromXml although
                            ' the main file used LoadTableFile.
                            LoadGamesFromXml(fullfilenamepath, "VisualPinball", "Visual Pinball", False, fileNameOnly, "Visual Pinball\" & fileNameOnly, True, True)
                        End If
                    End If
                Next

                For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\visual pinball", "*.ini")
                    Dim fullfilenamepath As String = d
                    Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                    If F11fromcount < F11count Then
                        Dim itmpFilter As New IniFile3(d)
                        If itmpFilter.GetString("Filter", "System", "") <> "" Then
                            F11fromcount += 1
                            ReDim Preserve _filterDatabases(TextHelper.XMLSize(_filterDatabases) + 1)
                            WriteLog("Loading Custom Filter Database: " & fileNameOnly)
                            _filterDatabases(TextHelper.XMLSize(_filterDatabases)) = fullfilenamepath
                        End If
                        itmpFilter.Release()
                        itmpFilter = Nothing
                    End If
                Next
            End If
            ' User systems are scanned last, under the same three conditions as the load loop
            ' above. A custom XML or filter INI in a folder whose main <Name>.xml is missing is
            ' never read.
            For zr As Integer = 1 To 60
                If IsSettingOn(_settings.GetValueOrEmpty("System_" & zr.ToString(), "Enabled")) Then
                    If _settings.GetString("System_" & zr.ToString(), "Name", "") <> "" Then
                        If File.Exists(AppPaths.StartupPath & "\Databases\" & _settings.GetString("System_" & zr.ToString(), "Name", "Dufff") & "\" & _settings.GetString("System_" & zr.ToString(), "Name", "Dufff") & ".xml") Then
                            For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\" & _settings.GetString("System_" & zr.ToString(), "Name", "Dufff"), "*.xml")
                                Dim fullfilenamepath As String = d
                                Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)
                                If TextHelper.XMLString(fileNameOnly) <> TextHelper.XMLString(_settings.GetString("System_" & zr.ToString(), "Name", "Dufff")) Then
                                    If F11fromcount < F11count Then
                                        F11fromcount += 1
                                        _customDatabases(F11fromcount) = fileNameOnly
                                        WriteLog("Loading Custom Database: " & fileNameOnly)
                                        ' User-system custom databases pass True as the fourth
                                        ' argument, like their main file, and keep the section
                                        ' name System_n as key.
                                        LoadGamesFromXml(fullfilenamepath, "System_" & zr.ToString(), _settings.GetString("System_" & zr.ToString(), "Name", "Dufff"), True, fileNameOnly, _settings.GetString("System_" & zr.ToString(), "Name", "Dufff") & "\" & fileNameOnly, True, True)
                                    End If
                                End If
                            Next

                            For Each d As String In Directory.GetFiles(AppPaths.StartupPath & "\Databases\" & _settings.GetString("System_" & zr.ToString(), "Name", "Dufff"), "*.ini")
                                Dim fullfilenamepath As String = d
                                Dim fileNameOnly As String = Path.GetFileNameWithoutExtension(d)

                                If F11fromcount < F11count Then
                                    Dim itmpFilter As New IniFile3(d)
                                    If itmpFilter.GetString("Filter", "System", "") <> "" Then
                                        F11fromcount += 1
                                        ReDim Preserve _filterDatabases(TextHelper.XMLSize(_filterDatabases) + 1)
                                        WriteLog("Loading Custom Filter Database: " & fileNameOnly)
                                        _filterDatabases(TextHelper.XMLSize(_filterDatabases)) = fullfilenamepath
                                    End If
                                    itmpFilter.Release()
                                    itmpFilter = Nothing
                                End If
                            Next
                        End If
                    End If
                End If
            Next
            ' Elapsed milliseconds since st_time. Environment.TickCount differences stay correct
            ' over short spans even if the counter wraps.
            WriteLog("Initial load gamelist took: " & (Environment.TickCount - st_time).ToString() & "ms")
            ' Trims _customDatabases to the last slot the counter reached. With no custom files
            ' and no filters the counter is still -1, and the array becomes empty. Filter INIs
            ' also advance the counter, so the trimmed array can contain unwritten slots between
            ' the custom names.
            ReDim Preserve _customDatabases(F11fromcount)

            ' Array.Sort uses the default string comparer, which places Nothing entries before
            ' every string, so unwritten slots move to the front.
            Array.Sort(_customDatabases)
            ' Groups are loaded once the databases and custom databases are known, and before the
            ' group stage below reads _groups.
            LoadGroups()
        Else
            ' Later calls rebuild from the snapshot. The new array has the same upper bound as
            ' _allGames and receives XMLSize + 1 elements, which is all of them. The stages below
            ' narrow this array, and _allGames itself is not reassigned here.
            _gameList = New GameEntry(TextHelper.XMLSize(_allGames)) {}
            Array.Copy(_allGames, _gameList, TextHelper.XMLSize(_allGames) + 1)
        End If

        ' Filter-file stage. An entry must pass six tests in a row: system, year range, then the
        ' file-name, description, category and manufacturer patterns.
        If gSystem <> "" Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                ' Pattern shared by every narrowing stage. The list is copied aside and _gameList
                ' is reallocated at full size. Each kept entry is written at the next index
                ' tmpGamesCount, and the array is finally shrunk to tmpGamesCount, or emptied when
                ' nothing was kept. Kept entries stay packed at the front in their original order.
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                For d = 0 To TextHelper.XMLSize(tempGamesList)

                    ' GnYear stays 0 when TextHelper.IsNumeric rejects YearText. It also stays 0
                    ' when Integer.Parse fails, for example on text IsNumeric accepts but Parse
                    ' does not, because the empty Catch absorbs the exception.
                    Dim GnYear As Integer = 0
                    If TextHelper.IsNumeric(tempGamesList(d).YearText) Then
                        Try
                            GnYear = Integer.Parse(tempGamesList(d).YearText)
                        Catch
                        End Try
                    End If

                    'Do we have a system?
                    If gSystem = TextHelper.XMLString(tempGamesList(d).SystemName) OrElse gSystem = "all systems" Then
                        ' The system test passes when gSystem equals the entry's SystemName in
                        ' XMLString form, or equals the literal "all systems". In the year test
                        ' And binds tighter than OrElse, so it reads (GnYear in [YearMin,
                        ' YearMax]) OrElse (both bounds 0). With Year_From 1980 and Year_To 1989,
                        ' "1985" passes and a non-numeric year (GnYear 0) fails. With both bounds
                        ' 0, every entry passes.
                        If GnYear >= YearMin And GnYear <= YearMax OrElse YearMin = 0 And YearMax = 0 Then
                            ' Each pattern test passes when MatchesFilter accepts the field in
                            ' XMLString form, or when the pattern is "*" or empty. The literal
                            ' checks make "*" and "" pass everything whatever MatchesFilter does
                            ' with them.
                            If MatchesFilter(TextHelper.XMLString(tempGamesList(d).FileName), gmFilter) OrElse gmFilter = "*" OrElse gmFilter = "" Then
                                If MatchesFilter(TextHelper.XMLString(tempGamesList(d).Description), gdFilter) OrElse gdFilter = "*" OrElse gdFilter = "" Then
                                    If MatchesFilter(TextHelper.XMLString(tempGamesList(d).Category), gcatFilter) OrElse gcatFilter = "*" OrElse gcatFilter = "" Then
                                        If MatchesFilter(TextHelper.XMLString(tempGamesList(d).Manufacturer), gmanFilter) OrElse gmanFilter = "*" OrElse gmanFilter = "" Then

                                            tmpGamesCount += 1
                                            _gameList(tmpGamesCount) = tempGamesList(d)

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next
                If tmpGamesCount >= 0 Then
                    ReDim Preserve _gameList(tmpGamesCount)
                Else
                    ReDim _gameList(-1)
                End If
            End If
        End If

        ' yearFilter is matched against the YearText string with StringMatches, not against a
        ' parsed year; releaseYear below is the numeric counterpart.
        If yearFilter <> "" Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If TextHelper.StringMatches(tempGamesList(d).YearText, yearFilter) Then
                        tmpGamesCount += 1
                        _gameList(tmpGamesCount) = tempGamesList(d)
                    End If
                Next
                If tmpGamesCount >= 0 Then
                    ReDim Preserve _gameList(tmpGamesCount)
                Else
                    ReDim _gameList(-1)
                End If
            End If
        End If

        ' "||ALLSYS||" is a marker value. Instead of filtering games, it replaces the list with
        ' one synthetic entry per registered database. Each entry is flagged IsSystemEntry,
        ' carries the database Name as Description and SystemName, and carries its Key as
        ' SystemKey. This happens only when the list reaching this stage is non-empty; an empty
        ' list stays empty and gets no system entries.
        If systemFilter = "||ALLSYS||" Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                ' The array is sized to the database count. Databases with an empty Name are not
                ' given an entry, and the array is shrunk to the last written slot after the loop.
                ReDim _gameList(TextHelper.XMLSize(_databases))
                Dim tmpGamesCount As Integer = -1
                For d = 0 To TextHelper.XMLSize(_databases)
                    If _databases(d).Name <> "" Then

                        tmpGamesCount += 1

                        _gameList(tmpGamesCount).Description = _databases(d).Name
                        _gameList(tmpGamesCount).SystemKey = _databases(d).Key
                        _gameList(tmpGamesCount).SystemName = _databases(d).Name
                        _gameList(tmpGamesCount).IsSystemEntry = True
                        ' System entries start without a wheel image, so none of the previous game
                        ' images remain attached to them.
                        _gameList(tmpGamesCount).WheelImage = Nothing

                        ' The title is the description cut before the first "(", then before the
                        ' first "[", whenever that character sits past position 2, and trimmed.
                        ' For "Arcade (Custom)", InStr finds "(" at 8, Mid takes 7 characters
                        ' "Arcade ", and trimming gives "Arcade". A bracket at position 1 or 2 is
                        ' left in place.
                        _gameList(tmpGamesCount).Title = _gameList(tmpGamesCount).Description

                        If TextHelper.InStr(_gameList(tmpGamesCount).Title, "(") > 2 Then
                            _gameList(tmpGamesCount).Title = TextHelper.TrimText(TextHelper.Mid(_gameList(tmpGamesCount).Title, 1, TextHelper.InStr(_gameList(tmpGamesCount).Title, "(") - 1))
                        End If
                        If TextHelper.InStr(_gameList(tmpGamesCount).Title, "[") > 2 Then
                            _gameList(tmpGamesCount).Title = TextHelper.TrimText(TextHelper.Mid(_gameList(tmpGamesCount).Title, 1, TextHelper.InStr(_gameList(tmpGamesCount).Title, "[") - 1))
                        End If

                        ' The system logo is looked up by the description made file-name safe, in
                        ' media\system logos, trying .gif, .apng and .png in that order.
                        ' HasCompanyLogoFile serves as the existence test here and for the audio
                        ' and video lookups below.
                        If HasCompanyLogoFile(AppPaths.StartupPath & "\media\system logos\" & AppPaths.SafeFileName(_gameList(d).Description) & ".gif") Then
                            _gameList(tmpGamesCount).Logo = AppPaths.StartupPath & "\media\system logos\" & AppPaths.SafeFileName(_gameList(d).Description) & ".gif"
                        Else
                            If HasCompanyLogoFile(AppPaths.StartupPath & "\media\system logos\" & AppPaths.SafeFileName(_gameList(d).Description) & ".apng") Then
                                _gameList(tmpGamesCount).Logo = AppPaths.StartupPath & "\media\system logos\" & AppPaths.SafeFileName(_gameList(d).Description) & ".apng"
                            Else
                                If HasCompanyLogoFile(AppPaths.StartupPath & "\media\system logos\" & AppPaths.SafeFileName(_gameList(d).Description) & ".png") Then
                                    _gameList(tmpGamesCount).Logo = AppPaths.StartupPath & "\media\system logos\" & AppPaths.SafeFileName(_gameList(d).Description) & ".png"
                                End If
                            End If
                        End If


                        ' System audio is the file "- system -" in media\<system>\table audio,
                        ' tried as .mp3, .ogg and .wav in that order.
                        If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table audio\- system -.mp3") Then
                            _gameList(tmpGamesCount).Audio = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table audio\- system -.mp3"
                        Else
                            If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table audio\- system -.ogg") Then
                                _gameList(tmpGamesCount).Audio = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table audio\- system -.ogg"
                            Else
                                If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table audio\- system -.wav") Then
                                    _gameList(tmpGamesCount).Audio = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table audio\- system -.wav"
                                End If
                            End If
                        End If

                        ' Playfield media depends on the mode. Outside desktop mode, "table
                        ' videos" is searched for .mp4, .f4v, .avi and .apng, then "table images"
                        ' for .png. Desktop mode searches the same names in the "table videos
                        ' desktop" and "table images desktop" folders. The first match goes into
                        ' TableVideo even when it is a still image.
                        If Not (_desktopMode) Then
                            If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos\- system -.mp4") Then
                                _gameList(tmpGamesCount).TableVideo = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos\- system -.mp4"
                            Else
                                If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos\- system -.f4v") Then
                                    _gameList(tmpGamesCount).TableVideo = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos\- system -.f4v"
                                Else
                                    If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos\- system -.avi") Then
                                        _gameList(tmpGamesCount).TableVideo = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos\- system -.avi"
                                    Else
                                        If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos\- system -.apng") Then
                                            _gameList(tmpGamesCount).TableVideo = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos\- system -.apng"
                                        Else
                                            If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table images\- system -.png") Then
                                                _gameList(tmpGamesCount).TableVideo = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table images\- system -.png"
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos desktop\- system -.mp4") Then
                                _gameList(tmpGamesCount).TableVideo = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos desktop\- system -.mp4"
                            Else
                                If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos desktop\- system -.f4v") Then
                                    _gameList(tmpGamesCount).TableVideo = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos desktop\- system -.f4v"
                                Else
                                    If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos desktop\- system -.avi") Then
                                        _gameList(tmpGamesCount).TableVideo = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos desktop\- system -.avi"
                                    Else
                                        If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos desktop\- system -.apng") Then
                                            _gameList(tmpGamesCount).TableVideo = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table videos desktop\- system -.apng"
                                        Else
                                            If HasCompanyLogoFile(AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table images desktop\- system -.png") Then
                                                _gameList(tmpGamesCount).TableVideo = AppPaths.StartupPath & "\media\" & AppPaths.SafeFileName(_gameList(tmpGamesCount).Description) & "\table images desktop\- system -.png"
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' These six fields are converted to their XMLString form for each database
                    ' index. That includes Backglass, DmdVideo, RealDmdVideo and LaunchUsing,
                    ' which this branch does not assign.
                    _gameList(tmpGamesCount).TableVideo = TextHelper.XMLString(_gameList(tmpGamesCount).TableVideo)
                    _gameList(tmpGamesCount).Backglass = TextHelper.XMLString(_gameList(tmpGamesCount).Backglass)
                    _gameList(tmpGamesCount).DmdVideo = TextHelper.XMLString(_gameList(tmpGamesCount).DmdVideo)
                    _gameList(tmpGamesCount).RealDmdVideo = TextHelper.XMLString(_gameList(tmpGamesCount).RealDmdVideo)
                    _gameList(tmpGamesCount).Audio = TextHelper.XMLString(_gameList(tmpGamesCount).Audio)
                    _gameList(tmpGamesCount).LaunchUsing = TextHelper.XMLString(_gameList(tmpGamesCount).LaunchUsing)
                Next
                ' Shrinks the array to the number of system entries written.
                ReDim Preserve _gameList(tmpGamesCount)
            End If
        ElseIf systemFilter <> "" Then
            ' Any other non-empty systemFilter keeps entries whose SystemName equals it exactly.
            ' Unlike the filter-file system test, neither side goes through XMLString, so the text
            ' must match SystemName as stored on the entries.
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If tempGamesList(d).SystemName = systemFilter Then
                        tmpGamesCount += 1
                        _gameList(tmpGamesCount) = tempGamesList(d)
                    End If
                Next

                If tmpGamesCount >= 0 Then
                    ReDim Preserve _gameList(tmpGamesCount)
                Else
                    ReDim _gameList(-1)
                End If
            End If
        End If

        ' Favourites stage: keeps only entries whose IsFavorite flag is set.
        If favoritesOnly Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If tempGamesList(d).IsFavorite Then
                        tmpGamesCount += 1
                        _gameList(tmpGamesCount) = tempGamesList(d)
                    End If
                Next
                If tmpGamesCount >= 0 Then
                    ReDim Preserve _gameList(tmpGamesCount)
                Else
                    ReDim _gameList(-1)
                End If
            End If
        End If


        ' releaseYear is compared with the numeric Year field. The value -2 additionally admits
        ' entries whose Year is 0; any other value keeps only exact matches.
        If releaseYear <> 0 Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If (tempGamesList(d).Year = releaseYear) Then
                        tmpGamesCount += 1
                        _gameList(tmpGamesCount) = tempGamesList(d)
                    Else
                        If releaseYear = -2 AndAlso tempGamesList(d).Year = 0 Then
                            tmpGamesCount += 1
                            _gameList(tmpGamesCount) = tempGamesList(d)
                        End If
                    End If
                Next
                If tmpGamesCount >= 0 Then
                    ReDim Preserve _gameList(tmpGamesCount)
                Else
                    ReDim _gameList(-1)
                End If
            End If
        End If
        ' Keeps up to 20 entries with the highest PlayCount. Each entry with a count above 0
        ' becomes a text key: the count padded with leading zeros through XMLString2 to width 10,
        ' three spaces, then its index in tempGamesList. Padding makes text order follow numeric
        ' order. For example, 7 and 12 get the same width, so 12 ranks higher, whereas unpadded
        ' "7" would sort after "12".
        If mostPlayed Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Dim tempGames2(TextHelper.XMLSize(_gameList)) As String
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If (tempGamesList(d).PlayCount > 0) Then
                        tmpGamesCount += 1
                        tempGames2(tmpGamesCount) = TextHelper.XMLString2("000000000000000000" & tempGamesList(d).PlayCount.ToString(), 10) & "   " & d.ToString()
                    End If
                Next
                If tmpGamesCount >= 0 Then
                    ReDim Preserve tempGames2(tmpGamesCount)
                    ' Ascending sort followed by Reverse gives highest count first. Equal counts
                    ' fall back to comparing the unpadded index text after the separator.
                    Array.Sort(tempGames2)
                    Array.Reverse(tempGames2)
                    ' Only the first 20 keys after reversal, indices 0 to 19, are used. With fewer
                    ' played entries, all of them are kept.
                    If tmpGamesCount > 19 Then
                        tmpGamesCount = 19
                    End If
                    ReDim _gameList(tmpGamesCount)
                    For d = 0 To tmpGamesCount
                        ' Each key is split on the three-space separator. The second part is the
                        ' original index, so Array.Copy takes that single entry from tempGamesList
                        ' into position d. The padded count is digits only, so the separator
                        ' cannot occur inside it.
                        Dim tmpString() As String = TextHelper.XMLStringArray(tempGames2(d), "   ")
                        Array.Copy(tempGamesList, Integer.Parse(tmpString(1)), _gameList, d, 1) 'so we use the number here to copy what we need
                    Next
                Else
                    ReDim _gameList(-1)
                End If
            End If
        End If

        ' Ranks by LastPlayed, newest first, keeping up to 20. Entries whose LastPlayed is
        ' DateTime.MinValue are left out.
        If recentlyPlayed Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Dim tempGames2(TextHelper.XMLSize(_gameList)) As String
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If (tempGamesList(d).LastPlayed <> DateTime.MinValue) Then

                        Dim dte As DateTime = tempGamesList(d).LastPlayed
                        ' The timestamp is written as the year followed by two-digit month, day,
                        ' hour, minute and second; month 3 becomes "03". The text therefore sorts
                        ' in time order as long as the year has four digits.
                        Dim cdte As String = dte.Year.ToString() & TextHelper.XMLString2("0" & dte.Month.ToString(), 2) & TextHelper.XMLString2("0" & dte.Day.ToString(), 2) & TextHelper.XMLString2("0" & dte.Hour.ToString(), 2) & TextHelper.XMLString2("0" & dte.Minute.ToString(), 2) & TextHelper.XMLString2("0" & dte.Second.ToString(), 2)

                        tmpGamesCount += 1
                        tempGames2(tmpGamesCount) = (cdte & "   " & d.ToString())
                    End If
                Next
                If tmpGamesCount >= 0 Then
                    ReDim Preserve tempGames2(tmpGamesCount)
                    Array.Sort(tempGames2)
                    Array.Reverse(tempGames2)
                    ' The same 20-entry cap as the most-played stage, applied after the
                    ' newest-first ordering.
                    If tmpGamesCount > 19 Then
                        tmpGamesCount = 19
                    End If
                    ReDim _gameList(tmpGamesCount)
                    For d = 0 To tmpGamesCount
                        Dim tmpString() As String = TextHelper.XMLStringArray(tempGames2(d), "   ")
                        Array.Copy(tempGamesList, Integer.Parse(tmpString(1)), _gameList, d, 1) 'so we use the number here to copy what we need
                    Next
                Else
                    ReDim _gameList(-1)
                End If
            End If

        End If

        ' Keeps up to 25 entries that have a ScoreDate and an empty DatabaseName, newest score
        ' first. The absolute month difference between ScoreDate and now, from
        ' TextHelper.DateDiff, must be below 1.1. With whole-month results, that admits
        ' differences of 0 and 1 only.
        If recentScores Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Dim tempGames2(TextHelper.XMLSize(_gameList)) As String
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If (tempGamesList(d).ScoreDate <> DateTime.MinValue) And (tempGamesList(d).DatabaseName = "") Then

                        If Math.Abs(TextHelper.DateDiff(DateInterval.Month, tempGamesList(d).ScoreDate, TextHelper.Now(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < 1.1 Then

                            Dim dte As DateTime = tempGamesList(d).ScoreDate
                            ' Same sortable timestamp layout as the recently-played stage, built
                            ' from ScoreDate.
                            Dim cdte As String = dte.Year.ToString() & TextHelper.XMLString2("0" & dte.Month.ToString(), 2) & TextHelper.XMLString2("0" & dte.Day.ToString(), 2) & TextHelper.XMLString2("0" & dte.Hour.ToString(), 2) & TextHelper.XMLString2("0" & dte.Minute.ToString(), 2) & TextHelper.XMLString2("0" & dte.Second.ToString(), 2)

                            tmpGamesCount += 1
                            tempGames2(tmpGamesCount) = (cdte & "   " & d.ToString())
                        End If

                    End If

                Next
                If tmpGamesCount >= 0 Then
                    ReDim Preserve tempGames2(tmpGamesCount)
                    Array.Sort(tempGames2)
                    Array.Reverse(tempGames2)
                    'Lets do a max of 25
                    If tmpGamesCount > 24 Then
                        tmpGamesCount = 24
                    End If
                    ReDim _gameList(tmpGamesCount)
                    For d = 0 To tmpGamesCount
                        ' Same key split as above: the index after the separator selects which
                        ' tempGamesList entry is copied to position d.
                        Dim tmpString() As String = TextHelper.XMLStringArray(tempGames2(d), "   ")
                        Array.Copy(tempGamesList, Integer.Parse(tmpString(1)), _gameList, d, 1) 'so we use the number here to copy what we need
                    Next
                Else
                    ReDim _gameList(-1)
                End If
            End If
        End If

        ' The filter and each entry's Manufacturer are both converted through XMLString before
        ' StringMatches, so both sides follow that helper's rules.
        If manufacturerFilter <> "" Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                Dim tmpFil As String = TextHelper.XMLString(manufacturerFilter)
                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If TextHelper.StringMatches(TextHelper.XMLString(tempGamesList(d).Manufacturer), tmpFil) Then
                        tmpGamesCount += 1
                        _gameList(tmpGamesCount) = tempGamesList(d)
                    End If
                Next
                If tmpGamesCount >= 0 Then
                    ReDim Preserve _gameList(tmpGamesCount)
                Else
                    ReDim _gameList(-1)
                End If
            End If
        End If

        ' Keeps entries whose DatabaseName equals the group name, or whose TableId is in the
        ' group's table list. Only the first group with that name is used. Its table names are
        ' joined with "||" on both sides of each name, so tables A and B give "||A||||B||". An
        ' entry matches when "||<TableId>||" occurs in that text. The delimiters stop TableId "A"
        ' from matching inside "AB".
        If groupName <> "" Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                ' groupName is overwritten with its XMLString form, and the later test for an
                ' empty groupName uses this value.
                groupName = TextHelper.XMLString(groupName)
                Dim tempOver As String = ""
                For d = 0 To TextHelper.XMLSize(_groups)
                    If TextHelper.XMLString(_groups(d).Name) = groupName Then
                        For d1 = 0 To TextHelper.XMLSize(_groups(d).Tables)
                            tempOver &= "||" & TextHelper.XMLString(_groups(d).Tables(d1).Name) & "||"
                        Next
                        Exit For
                    End If
                Next

                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If TextHelper.XMLString(tempGamesList(d).DatabaseName) = groupName OrElse TextHelper.InStr(tempOver, TextHelper.XMLString("||" & tempGamesList(d).TableId) & "||") > 0 Then
                        tmpGamesCount += 1
                        _gameList(tmpGamesCount) = tempGamesList(d)
                    End If
                Next
                If tmpGamesCount >= 0 Then
                    ReDim Preserve _gameList(tmpGamesCount)
                Else
                    ReDim _gameList(-1)
                End If
            End If
        End If

        ' First-load work, again keyed on _allGames being empty. It derives flags, wheel logos and
        ' statistics from the list as it stands after the stages above, then takes the snapshot.
        ' On a first call with filters set, the snapshot is therefore the narrowed list.
        If TextHelper.XMLSize(_allGames) < 0 Then
            ' Each manufacturer flag is set when any entry that is not hidden has a Manufacturer,
            ' in XMLString form, containing the searched text. Each loop stops at its first hit,
            ' and an empty list leaves all four flags False.
            _hasBally = False
            _hasGottlieb = False
            _hasWilliams = False
            _hasStern = False
            For d = 0 To TextHelper.XMLSize(_gameList)
                If TextHelper.InStr(TextHelper.XMLString(_gameList(d).Manufacturer), "bally") > 0 AndAlso Not _gameList(d).IsHidden Then
                    _hasBally = True
                    Exit For
                End If
            Next
            For d = 0 To TextHelper.XMLSize(_gameList)
                If TextHelper.InStr(TextHelper.XMLString(_gameList(d).Manufacturer), "gottlieb") > 0 AndAlso Not _gameList(d).IsHidden Then
                    _hasGottlieb = True
                    Exit For
                End If
            Next
            For d = 0 To TextHelper.XMLSize(_gameList)
                If TextHelper.InStr(TextHelper.XMLString(_gameList(d).Manufacturer), "william") > 0 AndAlso Not _gameList(d).IsHidden Then
                    _hasWilliams = True
                    Exit For
                End If
            Next
            For d = 0 To TextHelper.XMLSize(_gameList)
                If TextHelper.InStr(TextHelper.XMLString(_gameList(d).Manufacturer), "stern") > 0 AndAlso Not _gameList(d).IsHidden Then
                    _hasStern = True
                    Exit For
                End If
            Next

            ' The decade flags look only at four-character YearText. A third character of "7", "8"
            ' or "9" sets the 70s, 80s or 90s flag; "1985" has "8" at position 3. A "20" prefix
            ' sets the 2000s flag. Unlike the manufacturer flags, hidden entries count here.
            _has70s = False
            _has80s = False
            _has90s = False
            _has2000s = False
            For d = 0 To TextHelper.XMLSize(_gameList)
                If TextHelper.Len(_gameList(d).YearText) = 4 Then
                    If TextHelper.Mid(_gameList(d).YearText, 3, 1) = "7" Then
                        _has70s = True
                        Exit For
                    End If
                End If
            Next
            For d = 0 To TextHelper.XMLSize(_gameList)
                If TextHelper.Len(_gameList(d).YearText) = 4 Then
                    If TextHelper.Mid(_gameList(d).YearText, 3, 1) = "8" Then
                        _has80s = True
                        Exit For
                    End If
                End If
            Next
            For d = 0 To TextHelper.XMLSize(_gameList)
                If TextHelper.Len(_gameList(d).YearText) = 4 Then
                    If TextHelper.Mid(_gameList(d).YearText, 3, 1) = "9" Then
                        _has90s = True
                        Exit For
                    End If
                End If
            Next
            For d = 0 To TextHelper.XMLSize(_gameList)
                If TextHelper.Len(_gameList(d).YearText) = 4 Then
                    If TextHelper.Mid(_gameList(d).YearText, 1, 2) = "20" Then
                        _has2000s = True
                        Exit For
                    End If
                End If
            Next

            ' Both arrays get one slot per registered database. Logos are loaded only in wheel
            ' modes 1 and 3. In other modes the slots stay empty and cacheMatchSize stays 0.
            _wheelSystemNames = New String(TextHelper.XMLSize(_databases)) {}
            _systemOverlayLogos = New Bitmap(TextHelper.XMLSize(_databases)) {}
            Dim cacheMatchSize As Long = 0
            If _wheelMode = 1 Or _wheelMode = 3 Then
                For d = 0 To TextHelper.XMLSize(_databases)
                    Dim systemName As String = TextHelper.XMLString(_databases(d).Name)
                    _wheelSystemNames(d) = systemName
                    ' With more than 51 databases, both arrays are cut back to indices 0 to 50
                    ' when index 51 is reached, and the loop stops. The name written at 51 is
                    ' removed by that trim, so only the first 51 systems keep a name and logo.
                    If d > 50 Then
                        ReDim Preserve _wheelSystemNames(50)
                        ReDim Preserve _systemOverlayLogos(50)
                        Exit For
                    End If
                    ' cacheMatchSize sums the byte lengths of every overlay logo found; logos of
                    ' 1200 and 800 bytes give 2000.
                    If HasCompanyLogoFile(AppPaths.StartupPath & "\MEDIA\System Overlay Logos\" & systemName & ".png") Then
                        _systemOverlayLogos(d) = LoadTrimmedImage(AppPaths.StartupPath & "\MEDIA\System Overlay Logos\" & systemName & ".png")
                        Dim logoInfo As New FileInfo(AppPaths.StartupPath & "\MEDIA\System Overlay Logos\" & systemName & ".png")
                        cacheMatchSize += logoInfo.Length
                    Else
                        _systemOverlayLogos(d) = Nothing
                    End If
                Next
            End If

            ' When the sum differs from the stored LastWheelCacheMatchSize2, every file in
            ' _wheelCacheFolder is deleted and the new sum is stored. Adding, removing or resizing
            ' a logo therefore clears the cache. Replacing a logo with one of exactly the same
            ' byte length leaves the sum unchanged and keeps the cache. Files that fail to delete
            ' are skipped by the empty Catch.
            If Not (cacheMatchSize = _settings.GetLong("Internal", "LastWheelCacheMatchSize2", 0L)) Then
                For Each cacheFile As String In Directory.GetFiles(_wheelCacheFolder)
                    Try
                        File.Delete(cacheFile)
                    Catch
                    End Try
                Next
                _settings.SetLong("Internal", "LastWheelCacheMatchSize2", cacheMatchSize)
            End If

            ' RebuildMediaList runs while the overlay logos are still loaded. The logos are
            ' disposed right after, so this call must stay before that step.
            If rebuildMedia Then RebuildMediaList(False)

            ' Loaded logos are disposed and the array is replaced by an empty one. After this
            ' step, _wheelSystemNames is the only per-system data kept from the logo pass.
            If _systemOverlayLogos IsNot Nothing Then
                For d = 0 To TextHelper.XMLSize(_systemOverlayLogos)
                    If _systemOverlayLogos(d) IsNot Nothing Then
                        _systemOverlayLogos(d).Dispose()
                        _systemOverlayLogos(d) = Nothing
                    End If
                Next
            End If
            _systemOverlayLogos = New Bitmap(-1) {}

            ' Statistics are read only when games were loaded. _statisticsDate defaults to two
            ' years before now and is replaced by the statistics file's last write time when that
            ' file exists. Both it and _statisticsVersion are set before LoadEntryDetails runs for
            ' each entry.
            If Not (TextHelper.XMLSize(_gameList) < 0) Then
                _allGames = New GameEntry(TextHelper.XMLSize(_gameList)) {}
                WriteLog("Loading Game Statistics and Scores")
                _statisticsVersion = _statistics.GetInt("General", "Version", 1)
                _statisticsDate = TextHelper.DateAdd(DateInterval.Year, -2, TextHelper.Now())
                If File.Exists(_statistics.FileName) Then
                    Dim statsInfo As New FileInfo(_statistics.FileName)
                    If statsInfo.LastWriteTime <> DateTime.MinValue Then _statisticsDate = statsInfo.LastWriteTime
                End If
                For d = 0 To TextHelper.XMLSize(_gameList)
                    LoadEntryDetails(d, False, True)
                Next
                ' A stored version below 2 is upgraded. Version 2 is written and saved, the file
                ' is reloaded, the object is marked dirty and saved again, and the in-memory
                ' version becomes 2. Later loads then take the plain Save branch.
                If _statisticsVersion < 2 Then
                    _statistics.SetInt("General", "Version", 2)
                    _statistics.Save()
                    _statistics.Load()
                    _statistics._isDirty = True
                    _statistics.Save()
                    _statisticsVersion = 2
                Else
                    _statistics.Save()
                End If
                ' The snapshot is taken after LoadEntryDetails has filled each entry.
                ' IsSystemEntry is then cleared on every _allGames entry.
                Array.Copy(_gameList, _allGames, TextHelper.XMLSize(_gameList) + 1)
                For d = 0 To TextHelper.XMLSize(_gameList)
                    _allGames(d).IsSystemEntry = False
                Next
            End If
        End If

        ' Without a group, entries with a non-empty DatabaseName are removed. They reach the list
        ' only through the group stage, which keeps an entry whose DatabaseName equals the group
        ' name. This runs after the snapshot, so _allGames still contains them for later group
        ' calls.
        If groupName = "" Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If tempGamesList(d).DatabaseName = "" Then
                        tmpGamesCount += 1
                        _gameList(tmpGamesCount) = tempGamesList(d)
                    End If
                Next
                If tmpGamesCount >= 0 Then
                    ReDim Preserve _gameList(tmpGamesCount)
                Else
                    ReDim _gameList(-1)
                End If
            End If
        End If

        ' _videoOnly drops entries without a TableVideo. When none remain, ReDim Preserve to upper
        ' bound -1 leaves an empty array.
        If _videoOnly Then
            If TextHelper.XMLSize(_gameList) >= 0 Then
                Dim tempGamesList(TextHelper.XMLSize(_gameList)) As GameEntry
                Array.Copy(_gameList, tempGamesList, TextHelper.XMLSize(_gameList) + 1)
                Dim tmpGamesCount As Integer = -1
                ReDim _gameList(TextHelper.XMLSize(_gameList))
                For d = 0 To TextHelper.XMLSize(tempGamesList)
                    If tempGamesList(d).TableVideo <> "" Then
                        tmpGamesCount += 1
                        _gameList(tmpGamesCount) = tempGamesList(d)
                    End If
                Next
                ReDim Preserve _gameList(tmpGamesCount)
            End If
        End If

        ' _gameCount holds the real number of entries and is taken before the padding below
        ' multiplies the array length. A list of exactly one entry also advances _scrollOffset by
        ' _scrollStep.
        _gameCount = TextHelper.XMLSize(_gameList) + 1
        If _gameCount = 1 Then
            _scrollOffset += _scrollStep
        End If

        If Not (TextHelper.XMLSize(_gameList) < 0) Then
            Dim lastIndex As Integer = TextHelper.XMLSize(_gameList)
            ' The list is sorted before it is duplicated, so every copy repeats the same title
            ' order.
            SortGamesByTitle()
            ' The sorted list doubles, by appending a copy of itself, until its upper bound
            ' reaches 180, and then doubles once more. Five entries grow to 10, 20, 40, 80, 160,
            ' 320, then 640; 200 entries skip this loop and end at 400. The check is on the upper
            ' bound, so 181 or more entries skip the loop.
            Do While TextHelper.XMLSize(_gameList) < 180
                lastIndex = TextHelper.XMLSize(_gameList)
                ReDim Preserve _gameList(TextHelper.XMLSize(_gameList) + 1 + TextHelper.XMLSize(_gameList))
                For d = 0 To lastIndex
                    ' Each doubling copies slots 0 to lastIndex into the slots after lastIndex, so
                    ' position lastIndex + d + 1 repeats position d.
                    _gameList(lastIndex + d + 1) = _gameList(d)
                Next
            Loop
            ' The single extra doubling; the bounds 1 To 1 make this loop run exactly once.
            For pass As Integer = 1 To 1
                lastIndex = TextHelper.XMLSize(_gameList)
                ReDim Preserve _gameList(TextHelper.XMLSize(_gameList) + 1 + TextHelper.XMLSize(_gameList))
                For d = 0 To lastIndex
                    _gameList(lastIndex + d + 1) = _gameList(d)
                Next
            Next
            ' WheelImage is cleared on every slot, originals and copies alike, so no entry leaves
            ' this method carrying an image.
            For d = 0 To TextHelper.XMLSize(_gameList)
                _gameList(d).WheelImage = Nothing
            Next
        End If

        ' _gameListCache is replaced by a new array of the padded length, with nothing copied into
        ' it.
        _gameListCache = New GameEntry(TextHelper.XMLSize(_gameList)) {}
    End Sub
End Class
