Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Builds li, the list the wheel shows. It loads every enabled system database and custom
    ''' filter file on the first call, then applies the argument filters in a fixed order, takes the
    ''' snapshot and statistics, and pads the result. An empty string, False or 0 switches the
    ''' matching filter off.
    ''' </summary>
    Private Sub AppPaths(ByVal yearFilter As String, ByVal manufacturerFilter As String, ByVal listFilter As String, ByVal favoritesOnly As Boolean, ByVal mostPlayed As Boolean, ByVal recentlyPlayed As Boolean, ByVal ratingFilter As Integer, ByVal systemFilter As String, ByVal matchMedia As Boolean, ByVal recentlyAdded As Boolean, ByVal filterFile As String)
        ' The filter arguments are stored in fields before any work starts, so they hold the
        ' values of this call even when the list ends up empty.
        amt = ""
        ' anw, like amt just before it, is reset to an empty string on every call, before the
        ' filter file is read and before the load-or-copy decision. Both therefore start each call
        ' empty, whichever branch runs.
        anw = ""
        ' ig to ip receive the parameters one for one, except that recentlyAdded lands in im
        ' before ratingFilter lands in [in]. The brackets are needed because In is a Visual Basic
        ' keyword. ip keeps filterFile as given, even when the dr check below does not accept it.
        ig = yearFilter
        ih = manufacturerFilter
        ii = listFilter
        ij = favoritesOnly
        ik = mostPlayed
        il = recentlyPlayed
        im = recentlyAdded
        [in] = ratingFilter
        ' _lastSystemFilter receives systemFilter unchanged, including the "||ALLSYS||" marker, so
        ' it can hold either a system name or that marker.
        _lastSystemFilter = systemFilter
        ip = filterFile
        ' ahv is set to True at the start of every call, before any branch. Nothing later in this
        ' method sets it back, so it is True on return even when gameList ends up empty.
        ahv = True
        ' The masks start as match-all, "*" or an empty system mask, so the system-mask pass
        ' further down is skipped unless a filter file sets a System value.
        Dim yearFrom As Integer = 0
        ' These year bounds are read only inside the system-mask pass. That pass runs only when a
        ' filter file supplies a System value, so without a filter file the starting bounds have
        ' no effect on the result.
        Dim yearTo As Integer = 50000
        Dim fileMask As String = "*"
        Dim descriptionMask As String = "*"
        Dim categoryMask As String = "*"
        Dim manufacturerMask As String = "*"
        ' authorMask, commentMask and themeMask start as empty strings, while the file read below
        ' gives them "*" when a key is missing. The mask tests treat both "" and "*" as match-all,
        ' so either starting value behaves the same.
        Dim systemMask As String = ""
        Dim authorMask As String = ""
        Dim commentMask As String = ""
        Dim themeMask As String = ""
        ' A filter file can narrow the list by system, year range, file, description,
        ' manufacturer, category, comment, author and theme. An empty or unreadable path keeps the
        ' match-all defaults.
        If filterFile <> "" Then
            ' The file is opened only when dr returns True for the path. Otherwise every mask
            ' keeps its starting value, systemMask stays empty, and the whole system-mask pass is
            ' skipped.
            If dr(filterFile) Then
                ' Every key read from this file comes with its own default, so a key that is
                ' missing leaves its mask at match-all. A missing System key is the exception: it
                ' yields an empty mask, which switches off the whole pass.
                Dim filterIni As New IniFile3(filterFile)
                ' A Filter section without a System key disables the mask pass even if it sets
                ' years or text masks. Those other values are still read into the locals but are
                ' never consulted.
                systemMask = StringHelper.removeENDLiterals(filterIni.GetString("Filter", "System", ""))
                ' Year_From defaults to 0 and Year_To to 5000. With both keys absent, the range 0
                ' to 5000 applies. With both set to 0, the pass below skips the range test
                ' entirely instead of keeping only year 0.
                yearFrom = filterIni.GetString("Filter", "Year_From", 0)
                yearTo = filterIni.GetString("Filter", "Year_To", 5000)
                ' Each text mask goes through removeENDLiterals as it is read. The matching entry
                ' field gets the same call inside the pass, so MatchesFilter always compares two
                ' values normalised the same way.
                fileMask = StringHelper.removeENDLiterals(filterIni.GetString("Filter", "File", "*"))
                descriptionMask = StringHelper.removeENDLiterals(filterIni.GetString("Filter", "Description", "*"))
                manufacturerMask = StringHelper.removeENDLiterals(filterIni.GetString("Filter", "Manufacturer", "*"))
                categoryMask = StringHelper.removeENDLiterals(filterIni.GetString("Filter", "category", "*"))
                commentMask = StringHelper.removeENDLiterals(filterIni.GetString("Filter", "comment", "*"))
                authorMask = StringHelper.removeENDLiterals(filterIni.GetString("Filter", "author", "*"))
                themeMask = StringHelper.removeENDLiterals(filterIni.GetString("Filter", "theme", "*"))
                ' Release runs only on the path where the file was opened. The file is not read
                ' again after its values have been copied into the local masks.
                filterIni.Release()
            End If
        End If
        ' mk is cleared to an empty string on every call, before the old list is released and
        ' rebuilt.
        mk = ""
        ' underlayPath and overlayPath are declared here but used only inside the loading branch,
        ' where each built-in or custom system gets its underlay and overlay artwork.
        Dim underlayPath As String
        Dim overlayPath As String
        ' ab is called on each entry's j before li is cleared. Clearing li first would drop those
        ' references without ab ever seeing them.
        For entryIndex = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
            ' When gameList is already empty, the upper bound of this loop is below 0, so the body
            ' never runs and nothing is passed to DisposeQuietly.
            Call DisposeQuietly(gameList(entryIndex).j)
        Next
        ' ReDim to -1 leaves gameList as a zero-length array rather than Nothing. The size checks
        ' later in this method then work whichever branch fills the list next.
        ReDim gameList(-1)
        ' Both folders are searched by system display name, trying .gif, then .apng, then .png.
        ' The first file found wins, and a system with none of them keeps an empty path.
        underlayPath = AppState.aqf & "\Media\System Underlays\"
        overlayPath = AppState.aqf & "\Media\System Overlays\"
        ' The databases are loaded only while hp is empty. Once hp holds a list, the else branch
        ' rebuilds li from hp, so later calls only re-filter and skip all disk work.
        If StringHelper.detectVarOccurranceFromString(hp) < 0 Then
            ' startTick is the reference for the load-time log line written after the custom
            ' scans. Environment.TickCount counts milliseconds, and the difference is logged as it
            ' is.
            Dim startTick As Integer = Environment.TickCount
            ' ajq is rebuilt from scratch. Each loaded database appends one slot, and the new slot
            ' is the array's last index right after the ReDim Preserve.
            ReDim ajq(-1)
            ' Zaccaria, Pinball FX2, Pinball FX3 and Pinball Arcade default to disabled when the
            ' setting is missing. Future Pinball, Visual Pinball and MFME default to enabled. A
            ' system only gets a slot if its main XML exists.
            If IsSettingOn(SettingStore.a("Zaccaria", "Enabled", "false")) Then
                ' The setting is tested first and the file second. A missing main XML skips the
                ' system silently: no log line is written, nothing is loaded and no ajq slot is
                ' added.
                If File.Exists(AppState.aqf & "\Databases\Zaccaria\Zaccaria.xml") Then
                    ' The log line comes before the load call, so the log names the database that
                    ' was being read when the load began.
                    Call WriteLog("Loading Database: Zaccaria")
                    ' The ajq slot is added only after its database has loaded, so ajq order
                    ' matches load order: the built-in systems first, then System_1 to System_60.
                    Call LoadGameList(AppState.aqf & "\Databases\Zaccaria\Zaccaria.xml", "Zaccaria", "Zaccaria", False, "", "Zaccaria\Zaccaria", True, False)
                    ' Growing ajq by one and then reading its last index again gives slot the
                    ' index of the new element. On the first loaded system, the last index moves
                    ' from -1 to 0, so slot is 0.
                    ReDim Preserve ajq(StringHelper.detectVarOccurranceFromString(ajq) + 1)
                    Dim slot As Integer = StringHelper.detectVarOccurranceFromString(ajq)
                    ' a holds the display name. The underlay and overlay lookups, the default
                    ' media below, the overlay logos and the "||ALLSYS||" entries all build their
                    ' paths from this value.
                    ajq(slot).a = "Zaccaria"
                    ' b receives the same text that was passed as LoadGameList's second argument.
                    ' For Zaccaria that is also the display name, but for Future Pinball and
                    ' Visual Pinball the key has no space.
                    ajq(slot).b = StringHelper.removeENDLiterals("Zaccaria")
                    ' d receives the underlay and c the overlay. Both are searched under the same
                    ' display name in their own folder, and each is written only when a file is
                    ' found.
                    If File.Exists(underlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".png"
                    End If
                    If File.Exists(overlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".png"
                    End If
                End If
            End If
            ' Each built-in block repeats the Zaccaria steps with its own setting key, folder, XML
            ' name and display name. A change to how a slot is filled must be made in every copy,
            ' including the System_n loop below.
            If IsSettingOn(SettingStore.a("PinballFX2", "Enabled", "false")) Then
                If File.Exists(AppState.aqf & "\Databases\Pinball FX2\Pinball FX2.xml") Then
                    Call WriteLog("Loading Database: Pinball FX2")
                    ' The setting key "PinballFX2" has no space, but the folder, the XML name and
                    ' both name arguments to LoadGameList use the spaced form "Pinball FX2".
                    Call LoadGameList(AppState.aqf & "\Databases\Pinball FX2\Pinball FX2.xml", "Pinball FX2", "Pinball FX2", False, "", "Pinball FX2\Pinball FX2", True, False)
                    ReDim Preserve ajq(StringHelper.detectVarOccurranceFromString(ajq) + 1)
                    Dim slot As Integer = StringHelper.detectVarOccurranceFromString(ajq)
                    ajq(slot).a = "Pinball FX2"
                    ajq(slot).b = StringHelper.removeENDLiterals("Pinball FX2")
                    If File.Exists(underlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".png"
                    End If
                    If File.Exists(overlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".png"
                    End If
                End If
            End If
            ' Pinball FX3 follows the same pattern. Its setting key "PinballFX3" is unspaced,
            ' while the display name and path are spaced.
            If IsSettingOn(SettingStore.a("PinballFX3", "Enabled", "false")) Then
                If File.Exists(AppState.aqf & "\Databases\Pinball FX3\Pinball FX3.xml") Then
                    Call WriteLog("Loading Database: Pinball FX3")
                    Call LoadGameList(AppState.aqf & "\Databases\Pinball FX3\Pinball FX3.xml", "Pinball FX3", "Pinball FX3", False, "", "Pinball FX3\Pinball FX3", True, False)
                    ReDim Preserve ajq(StringHelper.detectVarOccurranceFromString(ajq) + 1)
                    Dim slot As Integer = StringHelper.detectVarOccurranceFromString(ajq)
                    ajq(slot).a = "Pinball FX3"
                    ajq(slot).b = StringHelper.removeENDLiterals("Pinball FX3")
                    If File.Exists(underlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".png"
                    End If
                    If File.Exists(overlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".png"
                    End If
                End If
            End If
            ' Pinball Arcade is the last built-in loaded through LoadGameList and the last one
            ' whose setting defaults to disabled.
            If IsSettingOn(SettingStore.a("PinballArcade", "Enabled", "false")) Then
                If File.Exists(AppState.aqf & "\Databases\Pinball Arcade\Pinball Arcade.xml") Then
                    Call WriteLog("Loading Database: Pinball Arcade")
                    Call LoadGameList(AppState.aqf & "\Databases\Pinball Arcade\Pinball Arcade.xml", "Pinball Arcade", "Pinball Arcade", False, "", "Pinball Arcade\Pinball Arcade", True, False)
                    ReDim Preserve ajq(StringHelper.detectVarOccurranceFromString(ajq) + 1)
                    Dim slot As Integer = StringHelper.detectVarOccurranceFromString(ajq)
                    ajq(slot).a = "Pinball Arcade"
                    ajq(slot).b = StringHelper.removeENDLiterals("Pinball Arcade")
                    If File.Exists(underlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".png"
                    End If
                    If File.Exists(overlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".png"
                    End If
                End If
            End If
            ' From here on, the main databases load through LoadGameFile with six arguments, not
            ' LoadGameList with eight. The setting key "FuturePinball" has no space, but the
            ' folder and display name do.
            If IsSettingOn(SettingStore.a("FuturePinball", "Enabled", "true")) Then
                If File.Exists(AppState.aqf & "\Databases\Future Pinball\Future Pinball.xml") Then
                    Call WriteLog("Loading Database: Future Pinball")
                    Call LoadGameFile(AppState.aqf & "\Databases\Future Pinball\Future Pinball.xml", "FuturePinball", "Future Pinball", False, "", "Future Pinball\Future Pinball")
                    ReDim Preserve ajq(StringHelper.detectVarOccurranceFromString(ajq) + 1)
                    Dim slot As Integer = StringHelper.detectVarOccurranceFromString(ajq)
                    ajq(slot).a = "Future Pinball"
                    ' b is the unspaced key "FuturePinball", while a is "Future Pinball". Artwork
                    ' and default media are therefore looked up under the spaced name, and
                    ' "||ALLSYS||" entries get the unspaced key in t.
                    ajq(slot).b = StringHelper.removeENDLiterals("FuturePinball")
                    If File.Exists(underlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".png"
                    End If
                    If File.Exists(overlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".png"
                    End If
                End If
            End If
            If IsSettingOn(SettingStore.a("VisualPinball", "Enabled", "true")) Then
                If File.Exists(AppState.aqf & "\Databases\Visual Pinball\Visual Pinball.xml") Then
                    Call WriteLog("Loading Database: Visual Pinball")
                    ' Visual Pinball passes the unspaced key "VisualPinball" and the spaced
                    ' display name, like Future Pinball.
                    Call LoadGameFile(AppState.aqf & "\Databases\Visual Pinball\Visual Pinball.xml", "VisualPinball", "Visual Pinball", False, "", "Visual Pinball\Visual Pinball")
                    ReDim Preserve ajq(StringHelper.detectVarOccurranceFromString(ajq) + 1)
                    Dim slot As Integer = StringHelper.detectVarOccurranceFromString(ajq)
                    ajq(slot).a = "Visual Pinball"
                    ajq(slot).b = StringHelper.removeENDLiterals("VisualPinball")
                    If File.Exists(underlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".png"
                    End If
                    If File.Exists(overlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".png"
                    End If
                End If
            End If
            If IsSettingOn(SettingStore.a("MFME", "Enabled", "true")) Then
                If File.Exists(AppState.aqf & "\Databases\MFME\MFME.xml") Then
                    Call WriteLog("Loading Database: MFME")
                    ' MFME uses the same text for its setting key, folder, XML name, display name
                    ' and b. Its a and b are therefore identical.
                    Call LoadGameFile(AppState.aqf & "\Databases\MFME\MFME.xml", "MFME", "MFME", False, "", "MFME\MFME")
                    ReDim Preserve ajq(StringHelper.detectVarOccurranceFromString(ajq) + 1)
                    Dim slot As Integer = StringHelper.detectVarOccurranceFromString(ajq)
                    ajq(slot).a = "MFME"
                    ajq(slot).b = StringHelper.removeENDLiterals("MFME")
                    If File.Exists(underlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(underlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).d = underlayPath & ajq(slot).a & ".png"
                    End If
                    If File.Exists(overlayPath & ajq(slot).a & ".gif") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".gif"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".apng") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".apng"
                    ElseIf File.Exists(overlayPath & ajq(slot).a & ".png") Then
                        ajq(slot).c = overlayPath & ajq(slot).a & ".png"
                    End If
                End If
            End If
            ' User-defined systems are read from the System_1 to System_60 sections. A section
            ' needs Enabled, a non-empty Name, and Databases\<Name>\<Name>.xml on disk. The slot's
            ' b value is the section key, for example "System_7", not the display name.
            For systemNumber = 1 To 60 Step 1
                ' Enabled is read through SettingStore.c without a default argument, unlike the
                ' built-ins, which pass one explicitly to SettingStore.a. IsSettingOn then decides
                ' what the returned value means.
                If IsSettingOn(SettingStore.c("System_" & systemNumber.ToString, "Enabled")) Then
                    ' An empty Name skips the section before any file test. A section can
                    ' therefore be enabled and still contribute no database, no ajq slot and no
                    ' custom scans.
                    If SettingStore.a("System_" & systemNumber.ToString, "Name", "") <> "" Then
                        ' The Name setting is read twice to build Databases\<Name>\<Name>.xml. The
                        ' "Dufff" default cannot take effect here because the line above already
                        ' rejected an empty name.
                        If File.Exists(AppState.aqf & "\Databases\" & SettingStore.a("System_" & systemNumber.ToString, "Name", "Dufff") & "\" & SettingStore.a("System_" & systemNumber.ToString, "Name", "Dufff") & ".xml") Then
                            Call WriteLog("Loading Database: " & SettingStore.a("System_" & systemNumber.ToString, "Name", ""))
                            ' User systems pass True as the fourth LoadGameFile argument, where
                            ' the built-ins pass False. The display name comes from
                            ' SettingStore.c, while the path is built from SettingStore.a.
                            Call LoadGameFile(AppState.aqf & "\Databases\" & SettingStore.a("System_" & systemNumber.ToString, "Name", "") & "\" & SettingStore.a("System_" & systemNumber.ToString, "Name", "") & ".xml", "System_" & systemNumber.ToString, SettingStore.c("System_" & systemNumber.ToString, "Name"), True, "", SettingStore.a("System_" & systemNumber.ToString, "Name", "") & "\" & SettingStore.a("System_" & systemNumber.ToString, "Name", ""))
                            ReDim Preserve ajq(StringHelper.detectVarOccurranceFromString(ajq) + 1)
                            Dim slot As Integer = StringHelper.detectVarOccurranceFromString(ajq)
                            ' a is the Name setting itself. Artwork, default media and overlay
                            ' logos for a user system are therefore all looked up in folders and
                            ' files named exactly after that setting.
                            ajq(slot).a = SettingStore.a("System_" & systemNumber.ToString, "Name", "")
                            ajq(slot).b = StringHelper.removeENDLiterals("System_" & systemNumber.ToString)
                            If File.Exists(underlayPath & ajq(slot).a & ".gif") Then
                                ajq(slot).d = underlayPath & ajq(slot).a & ".gif"
                            ElseIf File.Exists(underlayPath & ajq(slot).a & ".apng") Then
                                ajq(slot).d = underlayPath & ajq(slot).a & ".apng"
                            ElseIf File.Exists(underlayPath & ajq(slot).a & ".png") Then
                                ajq(slot).d = underlayPath & ajq(slot).a & ".png"
                            End If
                            If File.Exists(overlayPath & ajq(slot).a & ".gif") Then
                                ajq(slot).c = overlayPath & ajq(slot).a & ".gif"
                            ElseIf File.Exists(overlayPath & ajq(slot).a & ".apng") Then
                                ajq(slot).c = overlayPath & ajq(slot).a & ".apng"
                            ElseIf File.Exists(overlayPath & ajq(slot).a & ".png") Then
                                ajq(slot).c = overlayPath & ajq(slot).a & ".png"
                            End If
                        End If
                    End If
                End If
            Next
            ' Gives each system its fallback media from its own Default Videos and Default Images
            ' folders. Videos are tried first, then still images. An empty result means no
            ' fallback for that screen.
            For sysIdx = 0 To StringHelper.detectVarOccurranceFromString(ajq) Step 1
                ' Slots with an empty a are skipped. Every slot filled above has a non-empty a,
                ' because built-in names are literals and user names passed the empty-name check
                ' before their slot was made.
                If ajq(sysIdx).a <> "" Then
                    ' And binds tighter than Or, and Not tighter than And, so this reads as anz Or
                    ' ((Not (display.i Or display.k)) And display.h = 0). Adding brackets elsewhere changes which
                    ' table artwork, "_Horiz" or plain, is chosen.
                    If anz Or Not (display.i Or display.k) And display.h = 0 Then
                        ' When anz is True, the "No Table_Horiz" name is used whatever the display
                        ' values are. The extensions are passed as one semicolon-separated string,
                        ' and .avi is not in this list.
                        ajq(sysIdx).i = ResolveMediaPathWithFallback(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Videos", "No Table_Horiz", "No Table_Horiz", ".mp4;.f4v", True)
                    Else
                        ajq(sysIdx).i = ResolveMediaPathWithFallback(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Videos", "No Table", "No Table", ".mp4;.f4v", True)
                    End If
                    ' Images are tried only when the video lookup returned an empty string, so an
                    ' existing default video always wins over a default image for the table
                    ' screen.
                    If ajq(sysIdx).i = "" Then
                        ' The orientation test is repeated unchanged, so the image fallback always
                        ' uses the same name form, horizontal or plain, as the video lookup before
                        ' it.
                        If anz Or Not (display.i Or display.k) And display.h = 0 Then
                            ' The image lookup lists .apng before .png in its extension string, so
                            ' an animated image is preferred when both exist.
                            ajq(sysIdx).i = ResolveMediaPathWithFallback(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images", "No Table_Horiz", "No Table_Horiz", ".apng;.png", True)
                        Else
                            ajq(sysIdx).i = ResolveMediaPathWithFallback(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images", "No Table", "No Table", ".apng;.png", True)
                        End If
                    End If
                    ' Backglass, topper and DMD follow the same pattern: a default video, else an
                    ' .apng, else a .png image. The real DMD lookups also accept .avi.
                    ajq(sysIdx).l = ResolveMediaPathWithFallback(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Videos", "No Back glass", "No Back glass", ".mp4;.f4v", True)
                    ' The backglass image fallback tests the two files directly with File.Exists
                    ' instead of calling ResolveMediaPathWithFallback. It looks for "no back
                    ' glass" with .apng tried first.
                    If ajq(sysIdx).l = "" Then
                        If File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\no back glass.apng") Then
                            ajq(sysIdx).l = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\no back glass.apng"
                        ElseIf File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\no back glass.png") Then
                            ajq(sysIdx).l = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\no back glass.png"
                        End If
                    End If
                    ' This second field is set only from the .png file, whatever the lookup above
                    ' picked.
                    If File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\no back glass.png") Then
                        ' m is written even when l already holds a video or the .apng, so l and m
                        ' can point at different files for the same system.
                        ajq(sysIdx).m = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\no back glass.png"
                    End If
                    ' The topper follows the backglass steps: j holds the chosen video or image,
                    ' and k below holds the .png-only path.
                    ajq(sysIdx).j = ResolveMediaPathWithFallback(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Videos", "No topper", "No topper", ".mp4;.f4v", True)
                    If ajq(sysIdx).j = "" Then
                        If File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No topper.apng") Then
                            ajq(sysIdx).j = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No topper.apng"
                        ElseIf File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No topper.png") Then
                            ajq(sysIdx).j = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No topper.png"
                        End If
                    End If
                    ' k is set independently of j. It holds the .png whenever that file exists,
                    ' even if j picked a video or the .apng.
                    If File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No topper.png") Then
                        ajq(sysIdx).k = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No topper.png"
                    End If
                    ' The DMD follows the same steps: e holds the chosen file and f the .png-only
                    ' path.
                    ajq(sysIdx).e = ResolveMediaPathWithFallback(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Videos", "No dmd", "No dmd", ".mp4;.f4v", True)
                    If ajq(sysIdx).e = "" Then
                        If File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No dmd.apng") Then
                            ajq(sysIdx).e = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No dmd.apng"
                        ElseIf File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No dmd.png") Then
                            ajq(sysIdx).e = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No dmd.png"
                        End If
                    End If
                    If File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No dmd.png") Then
                        ajq(sysIdx).f = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No dmd.png"
                    End If
                    ' The real DMD lookup accepts .avi as well, and it has no .png-only companion
                    ' field. Its chosen file goes into g.
                    ajq(sysIdx).g = ResolveMediaPathWithFallback(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Videos", "No real dmd", "No real dmd", ".mp4;.f4v;.avi", True)
                    If ajq(sysIdx).g = "" Then
                        If File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No real dmd.apng") Then
                            ajq(sysIdx).g = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No real dmd.apng"
                        ElseIf File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No real dmd.png") Then
                            ajq(sysIdx).g = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No real dmd.png"
                        End If
                    End If
                    ' h holds the colour real DMD default under "No real dmd color". Both g and h
                    ' are filled for every system, whatever ala is, because ala is only tested in
                    ' the "||ALLSYS||" branch below.
                    ajq(sysIdx).h = ResolveMediaPathWithFallback(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Videos", "No real dmd color", "No real dmd color", ".mp4;.f4v;.avi", True)
                    If ajq(sysIdx).h = "" Then
                        If File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No real dmd color.apng") Then
                            ajq(sysIdx).h = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No real dmd color.apng"
                        ElseIf File.Exists(AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No real dmd color.png") Then
                            ajq(sysIdx).h = AppState.aqf & "\media\" & ajq(sysIdx).a & "\Default Images\No real dmd color.png"
                        End If
                    End If
                End If
            Next

            ' customCount is shared by custom XML databases and custom INI filters across all
            ' folders. It starts at -1 and only grows while below 700, so at most 701 custom
            ' entries are taken overall. Any files past that are skipped without a message.
            Dim customCount As Integer = -1
            ' The value of maxCustom that takes effect is 700, assigned on the next line. With
            ' customCount starting at -1 and only incremented while below 700, its highest value
            ' is 700.
            Dim maxCustom As Integer = 4
            maxCustom = 700
            ' aji starts empty on each load and grows by one slot for every INI filter that passes
            ' the System test, in scan order.
            ReDim aji(-1)
            ' aoc gets indexes 0 to 700, which is 701 slots. That is enough for the largest
            ' customCount the guards allow, so the unresized writes below stay in range.
            ReDim aoc(maxCustom)
            'Load custom filtered databases
            If Directory.Exists(AppState.aqf & "\Databases\All Systems") Then
                ' An INI in "All Systems" counts only if its Filter section has a non-empty System
                ' value. Only its path is kept in aji here; the filter itself is not applied at
                ' this point.
                For Each iniPath As String In Directory.GetFiles(AppState.aqf & "\Databases\All Systems", "*.ini")
                    ' iniName is used only for the log message. aji stores the full path of the
                    ' INI file.
                    Dim iniName As String = Path.GetFileNameWithoutExtension(iniPath)
                    ' The cap is tested before the INI file is opened. Once the limit is reached,
                    ' the remaining files are not read at all.
                    If customCount < maxCustom Then
                        Dim customIni As New IniFile3(iniPath)
                        ' The empty default means an INI without a Filter section or System key is
                        ' ignored. It takes no aji slot and no share of customCount, but Release
                        ' still runs for it.
                        If customIni.GetString("Filter", "System", "") <> "" Then
                            customCount += 1
                            ' aji is grown before it is written, so the path goes into the new
                            ' last slot. The first accepted file goes to index 0.
                            ReDim Preserve aji(StringHelper.detectVarOccurranceFromString(aji) + 1)
                            Call WriteLog("Loading Custom Filter Database: " & iniName)
                            aji(StringHelper.detectVarOccurranceFromString(aji)) = iniPath
                        End If
                        ' Release runs for accepted and rejected files alike, though only for
                        ' files that were opened under the cap.
                        customIni.Release()
                    End If
                Next
            End If
            ' Every extra XML in a system's database folder becomes a custom database. The XML
            ' named after the folder is skipped because it was already loaded as the main database
            ' above.
            If Directory.Exists(AppState.aqf & "\Databases\MFME") Then
                ' Here the folder is tested before the setting, while the Pinball Arcade scan
                ' tests the setting first. Either order skips the scan when either test fails.
                If IsSettingOn(SettingStore.a("MFME", "Enabled", "true")) Then
                    ' Directory.GetFiles does not guarantee any order. Which files fall past the
                    ' 700 cap therefore depends on the order it returns. aoc is sorted afterwards,
                    ' but the load order is not.
                    Dim xmlFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\MFME", "*.xml")
                    For Each xmlPath As String In xmlFiles
                        Dim xmlName As String = Path.GetFileNameWithoutExtension(xmlPath)
                        ' Both names pass through removeENDLiterals before comparing, so the main
                        ' XML is skipped by the same normalised comparison the filters use.
                        If StringHelper.removeENDLiterals(xmlName) <> StringHelper.removeENDLiterals("MFME") Then
                            If customCount < maxCustom Then
                                customCount += 1
                                ' aoc is written by index without being resized here, so it must
                                ' already be large enough for customCount. It is trimmed to
                                ' customCount after the scans.
                                aoc(customCount) = xmlName
                                Call WriteLog("Loading Custom Database: " & xmlName)
                                ' A custom database passes its file name as the fifth argument and
                                ' True as the last argument to LoadGameList. MFME's main database
                                ' was loaded through LoadGameFile instead.
                                Call LoadGameList(xmlPath, "MFME", "MFME", False, xmlName, "MFME\" & xmlName, True, True)
                            End If
                        End If
                    Next
                    ' INI filters in a system folder are collected exactly like those in "All
                    ' Systems" and count toward the same shared cap.
                    Dim iniFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\MFME", "*.ini")
                    For Each iniPath As String In iniFiles
                        Dim iniName As String = Path.GetFileNameWithoutExtension(iniPath)
                        If customCount < maxCustom Then
                            Dim customIni As New IniFile3(iniPath)
                            If customIni.GetString("Filter", "System", "") <> "" Then
                                customCount += 1
                                ReDim Preserve aji(StringHelper.detectVarOccurranceFromString(aji) + 1)
                                Call WriteLog("Loading Custom Filter Database: " & iniName)
                                aji(StringHelper.detectVarOccurranceFromString(aji)) = iniPath
                            End If
                            customIni.Release()
                        End If
                    Next
                End If
            End If
            If Directory.Exists(AppState.aqf & "\Databases\Zaccaria") Then
                ' The Zaccaria scan reads its setting with the same "false" default as the main
                ' load, so custom Zaccaria databases and filters load only when the main system is
                ' enabled.
                If IsSettingOn(SettingStore.a("Zaccaria", "Enabled", "false")) Then
                    Dim xmlFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\Zaccaria", "*.xml")
                    For Each xmlPath As String In xmlFiles
                        Dim xmlName As String = Path.GetFileNameWithoutExtension(xmlPath)
                        If StringHelper.removeENDLiterals(xmlName) <> StringHelper.removeENDLiterals("Zaccaria") Then
                            If customCount < maxCustom Then
                                customCount += 1
                                aoc(customCount) = xmlName
                                Call WriteLog("Loading Custom Database: " & xmlName)
                                Call LoadGameList(xmlPath, "Zaccaria", "Zaccaria", False, xmlName, "Zaccaria\" & xmlName, True, True)
                            End If
                        End If
                    Next
                    Dim iniFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\Zaccaria", "*.ini")
                    For Each iniPath As String In iniFiles
                        Dim iniName As String = Path.GetFileNameWithoutExtension(iniPath)
                        If customCount < maxCustom Then
                            Dim customIni As New IniFile3(iniPath)
                            If customIni.GetString("Filter", "System", "") <> "" Then
                                customCount += 1
                                ReDim Preserve aji(StringHelper.detectVarOccurranceFromString(aji) + 1)
                                Call WriteLog("Loading Custom Filter Database: " & iniName)
                                aji(StringHelper.detectVarOccurranceFromString(aji)) = iniPath
                            End If
                            customIni.Release()
                        End If
                    Next
                End If
            End If
            If Directory.Exists(AppState.aqf & "\Databases\Pinball FX2") Then
                If IsSettingOn(SettingStore.a("PinballFX2", "Enabled", "false")) Then
                    Dim xmlFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\Pinball FX2", "*.xml")
                    For Each xmlPath As String In xmlFiles
                        Dim xmlName As String = Path.GetFileNameWithoutExtension(xmlPath)
                        If StringHelper.removeENDLiterals(xmlName) <> StringHelper.removeENDLiterals("Pinball FX2") Then
                            If customCount < maxCustom Then
                                customCount += 1
                                aoc(customCount) = xmlName
                                Call WriteLog("Loading Custom Database: " & xmlName)
                                Call LoadGameList(xmlPath, "Pinball FX2", "Pinball FX2", False, xmlName, "Pinball FX2\" & xmlName, True, True)
                            End If
                        End If
                    Next
                    ' The INI scan spells the folder in lower case. Windows paths are not
                    ' case-sensitive, so this is the same folder the XML scan just read.
                    Dim iniFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\pinball fx2", "*.ini")
                    For Each iniPath As String In iniFiles
                        Dim iniName As String = Path.GetFileNameWithoutExtension(iniPath)
                        If customCount < maxCustom Then
                            Dim customIni As New IniFile3(iniPath)
                            If customIni.GetString("Filter", "System", "") <> "" Then
                                customCount += 1
                                ReDim Preserve aji(StringHelper.detectVarOccurranceFromString(aji) + 1)
                                Call WriteLog("Loading Custom Filter Database: " & iniName)
                                aji(StringHelper.detectVarOccurranceFromString(aji)) = iniPath
                            End If
                            customIni.Release()
                        End If
                    Next
                End If
            End If
            If Directory.Exists(AppState.aqf & "\Databases\Pinball FX3") Then
                If IsSettingOn(SettingStore.a("PinballFX3", "Enabled", "false")) Then
                    Dim xmlFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\Pinball FX3", "*.xml")
                    For Each xmlPath As String In xmlFiles
                        Dim xmlName As String = Path.GetFileNameWithoutExtension(xmlPath)
                        If StringHelper.removeENDLiterals(xmlName) <> StringHelper.removeENDLiterals("Pinball FX3") Then
                            If customCount < maxCustom Then
                                customCount += 1
                                aoc(customCount) = xmlName
                                Call WriteLog("Loading Custom Database: " & xmlName)
                                Call LoadGameList(xmlPath, "Pinball FX3", "Pinball FX3", False, xmlName, "Pinball FX3\" & xmlName, True, True)
                            End If
                        End If
                    Next
                    Dim iniFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\pinball fx3", "*.ini")
                    For Each iniPath As String In iniFiles
                        Dim iniName As String = Path.GetFileNameWithoutExtension(iniPath)
                        If customCount < maxCustom Then
                            Dim customIni As New IniFile3(iniPath)
                            If customIni.GetString("Filter", "System", "") <> "" Then
                                customCount += 1
                                ReDim Preserve aji(StringHelper.detectVarOccurranceFromString(aji) + 1)
                                Call WriteLog("Loading Custom Filter Database: " & iniName)
                                aji(StringHelper.detectVarOccurranceFromString(aji)) = iniPath
                            End If
                            customIni.Release()
                        End If
                    Next
                End If
            End If
            ' Pinball Arcade tests the setting before the folder, the reverse of the blocks above.
            ' The result is the same, because both must hold before the scan runs.
            If IsSettingOn(SettingStore.a("PinballArcade", "Enabled", "False")) Then
                If Directory.Exists(AppState.aqf & "\Databases\Pinball Arcade") Then
                    Dim xmlFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\Pinball Arcade", "*.xml")
                    For Each xmlPath As String In xmlFiles
                        Dim xmlName As String = Path.GetFileNameWithoutExtension(xmlPath)
                        If StringHelper.removeENDLiterals(xmlName) <> StringHelper.removeENDLiterals("Pinball Arcade") Then
                            If customCount < maxCustom Then
                                customCount += 1
                                aoc(customCount) = xmlName
                                Call WriteLog("Loading Custom Database: " & xmlName)
                                Call LoadGameList(xmlPath, "Pinball Arcade", "Pinball Arcade", False, xmlName, "Pinball Arcade\" & xmlName, True, True)
                            End If
                        End If
                    Next
                    Dim iniFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\pinball arcade", "*.ini")
                    For Each iniPath As String In iniFiles
                        Dim iniName As String = Path.GetFileNameWithoutExtension(iniPath)
                        If customCount < maxCustom Then
                            Dim customIni As New IniFile3(iniPath)
                            If customIni.GetString("Filter", "System", "") <> "" Then
                                customCount += 1
                                ReDim Preserve aji(StringHelper.detectVarOccurranceFromString(aji) + 1)
                                Call WriteLog("Loading Custom Filter Database: " & iniName)
                                aji(StringHelper.detectVarOccurranceFromString(aji)) = iniPath
                            End If
                            customIni.Release()
                        End If
                    Next
                End If
            End If
            ' AndAlso joins the folder and setting tests, so the setting is read only when the
            ' folder exists.
            If Directory.Exists(AppState.aqf & "\Databases\Future Pinball") AndAlso IsSettingOn(SettingStore.a("FuturePinball", "Enabled", "true")) Then
                Dim xmlFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\Future Pinball", "*.xml")
                For Each xmlPath As String In xmlFiles
                    Dim xmlName As String = Path.GetFileNameWithoutExtension(xmlPath)
                    If StringHelper.removeENDLiterals(xmlName) <> StringHelper.removeENDLiterals("future pinball") Then
                        If customCount < maxCustom Then
                            customCount += 1
                            aoc(customCount) = xmlName
                            Call WriteLog("Loading Custom Database: " & xmlName)
                            Call LoadGameList(xmlPath, "FuturePinball", "Future Pinball", False, xmlName, "Future Pinball\" & xmlName, True, True)
                        End If
                    End If
                Next
                ' The Future Pinball INI scan spells the folder in lower case, which on Windows
                ' names the same folder as the XML scan above.
                Dim iniFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\future pinball", "*.ini")
                For Each iniPath As String In iniFiles
                    Dim iniName As String = Path.GetFileNameWithoutExtension(iniPath)
                    If customCount < maxCustom Then
                        Dim customIni As New IniFile3(iniPath)
                        If customIni.GetString("Filter", "System", "") <> "" Then
                            customCount += 1
                            ReDim Preserve aji(StringHelper.detectVarOccurranceFromString(aji) + 1)
                            Call WriteLog("Loading Custom Filter Database: " & iniName)
                            aji(StringHelper.detectVarOccurranceFromString(aji)) = iniPath
                        End If
                        customIni.Release()
                    End If
                Next
            End If
            ' Visual Pinball joins its folder and setting tests with AndAlso, like Future Pinball.
            If Directory.Exists(AppState.aqf & "\Databases\Visual Pinball") AndAlso IsSettingOn(SettingStore.a("VisualPinball", "Enabled", "true")) Then
                Dim xmlFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\Visual Pinball", "*.xml")
                For Each xmlPath As String In xmlFiles
                    Dim xmlName As String = Path.GetFileNameWithoutExtension(xmlPath)
                    If StringHelper.removeENDLiterals(xmlName) <> StringHelper.removeENDLiterals("Visual pinball") Then
                        If customCount < maxCustom Then
                            customCount += 1
                            aoc(customCount) = xmlName
                            Call WriteLog("Loading Custom Database: " & xmlName)
                            Call LoadGameList(xmlPath, "VisualPinball", "Visual Pinball", False, xmlName, "Visual Pinball\" & xmlName, True, True)
                        End If
                    End If
                Next
                Dim iniFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\visual pinball", "*.ini")
                For Each iniPath As String In iniFiles
                    Dim iniName As String = Path.GetFileNameWithoutExtension(iniPath)
                    If customCount < maxCustom Then
                        Dim customIni As New IniFile3(iniPath)
                        If customIni.GetString("Filter", "System", "") <> "" Then
                            customCount += 1
                            ReDim Preserve aji(StringHelper.detectVarOccurranceFromString(aji) + 1)
                            Call WriteLog("Loading Custom Filter Database: " & iniName)
                            aji(StringHelper.detectVarOccurranceFromString(aji)) = iniPath
                        End If
                        customIni.Release()
                    End If
                Next
            End If
            ' Custom scans for user systems run only when the main <Name>.xml exists, matching the
            ' rule used when the main databases were loaded.
            For systemNumber = 1 To 60 Step 1
                ' The custom scan repeats the three checks of the main-load loop. A user system
                ' that got no ajq slot therefore also contributes no custom databases or filters.
                If IsSettingOn(SettingStore.c("System_" & systemNumber.ToString, "Enabled")) Then
                    If SettingStore.a("System_" & systemNumber.ToString, "Name", "") <> "" Then
                        If File.Exists(AppState.aqf & "\Databases\" & SettingStore.a("System_" & systemNumber.ToString, "Name", "Dufff") & "\" & SettingStore.a("System_" & systemNumber.ToString, "Name", "Dufff") & ".xml") Then
                            ' The folder is not tested with Directory.Exists here, because its
                            ' main XML was just found inside it.
                            Dim xmlFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\" & SettingStore.a("System_" & systemNumber.ToString, "Name", "Dufff"), "*.xml")
                            For Each xmlPath As String In xmlFiles
                                Dim xmlName As String = Path.GetFileNameWithoutExtension(xmlPath)
                                If StringHelper.removeENDLiterals(xmlName) <> StringHelper.removeENDLiterals(SettingStore.a("System_" & systemNumber.ToString, "Name", "Dufff")) Then
                                    If customCount < maxCustom Then
                                        customCount += 1
                                        aoc(customCount) = xmlName
                                        Call WriteLog("Loading Custom Database: " & xmlName)
                                        ' Custom databases of user systems pass the Name setting
                                        ' as the third argument and True as the fourth, the same
                                        ' values their main database used.
                                        Call LoadGameList(xmlPath, "System_" & systemNumber.ToString, SettingStore.a("System_" & systemNumber.ToString, "Name", "Dufff"), True, xmlName, SettingStore.a("System_" & systemNumber.ToString, "Name", "Dufff") & "\" & xmlName, True, True)
                                    End If
                                End If
                            Next
                            ' User-system INI filters share the customCount cap with every other
                            ' custom file, so they are only reached while fewer than 701 custom
                            ' entries have been taken.
                            Dim iniFiles() As String = Directory.GetFiles(AppState.aqf & "\Databases\" & SettingStore.a("System_" & systemNumber.ToString, "Name", "Dufff"), "*.ini")
                            For Each iniPath As String In iniFiles
                                Dim iniName As String = Path.GetFileNameWithoutExtension(iniPath)
                                If customCount < maxCustom Then
                                    Dim customIni As New IniFile3(iniPath)
                                    If customIni.GetString("Filter", "System", "") <> "" Then
                                        customCount += 1
                                        ReDim Preserve aji(StringHelper.detectVarOccurranceFromString(aji) + 1)
                                        Call WriteLog("Loading Custom Filter Database: " & iniName)
                                        aji(StringHelper.detectVarOccurranceFromString(aji)) = iniPath
                                    End If
                                    customIni.Release()
                                End If
                            Next
                        End If
                    End If
                End If
            Next
            ' The logged time covers the built-in and user databases, the default media and all
            ' custom scans. The argument filters and statistics that follow are not included.
            Call WriteLog("Initial load gamelist took: " & (Environment.TickCount - startTick).ToString & "ms")
            ' ReDim Preserve trims aoc to the entries actually filled. When customCount is still
            ' -1 this leaves aoc empty before sorting.
            ReDim Preserve aoc(customCount)
            ' Array.Sort orders the custom database names with the default string comparer, so aoc
            ' ends up alphabetical rather than in load order.
            Array.Sort(aoc)
            ' ds runs only on the loading call, after aoc has been trimmed and sorted.
            Call ds()
        Else
            ' The else branch copies hp into a freshly sized gameList. Resizing or shrinking
            ' gameList in the passes below therefore never resizes hp.
            ReDim gameList(StringHelper.detectVarOccurranceFromString(hp))
            Array.Copy(hp, gameList, StringHelper.detectVarOccurranceFromString(hp) + 1)
        End If
        ' Every filter pass uses the same pattern. li is copied to source, re-dimensioned to the
        ' same size, kept entries are packed from index 0, and li is shrunk to kept, or emptied
        ' when nothing matched. The pass only runs when li holds an entry.
        If systemMask <> "" Then
            ' The size guard skips the copy and the loop when an earlier step left gameList empty.
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim lastIndex As Integer = StringHelper.detectVarOccurranceFromString(gameList)
                Dim source() As GameEntry
                ReDim source(lastIndex)
                ' source now holds every entry to be tested, so gameList can be overwritten from
                ' index 0 while the loop reads from source.
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ' ReDim without Preserve clears gameList. No entry survives this pass unless the
                ' loop below copies it back.
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                For k = 0 To top Step 1
                    ' A year that is missing or does not parse stays 0. With the filter-file
                    ' defaults of 0 to 5000, such entries still pass the range test.
                    Dim year As Integer = 0
                    ' For example, z = "1992" parses to 1992 and passes the default range 0 to
                    ' 5000. Text that does not parse leaves year at 0, which also passes unless
                    ' Year_From is above 0.
                    If StringHelper.detectUNDEFINED(source(k).z) = True Then
                        Try
                            year = Integer.Parse(source(k).z)
                        Catch
                        End Try
                    End If
                    ' "all systems" as the System value accepts every system. Any other value must
                    ' equal the entry's u after removeENDLiterals, and the mask went through the
                    ' same call when it was read.
                    If systemMask = StringHelper.removeENDLiterals(source(k).u) OrElse systemMask = "all systems" Then
                        ' Year_From = 0 together with Year_To = 0 switches the range off entirely.
                        If (year >= yearFrom And year <= yearTo) OrElse (yearFrom = 0 And yearTo = 0) Then
                            ' For each text mask, "*" or an empty value accepts everything.
                            ' Otherwise MatchesFilter decides, and an entry must pass every mask
                            ' to be kept.
                            If MatchesFilter(StringHelper.removeENDLiterals(source(k).w), fileMask) = True OrElse fileMask = "*" OrElse fileMask = "" Then
                                ' The masks are nested, so each later MatchesFilter call runs only
                                ' for entries that passed all the earlier ones. Description, in v,
                                ' is tested right after file, in w.
                                If MatchesFilter(StringHelper.removeENDLiterals(source(k).v), descriptionMask) = True OrElse descriptionMask = "*" OrElse descriptionMask = "" Then
                                    ' Category is compared with the entry's as field, written [as]
                                    ' because As is a Visual Basic keyword.
                                    If MatchesFilter(StringHelper.removeENDLiterals(source(k).[as]), categoryMask) = True OrElse categoryMask = "*" OrElse categoryMask = "" Then
                                        ' Manufacturer uses aa, the same field that the
                                        ' manufacturer argument filter and the manufacturer flags
                                        ' read later.
                                        If MatchesFilter(StringHelper.removeENDLiterals(source(k).aa), manufacturerMask) = True OrElse manufacturerMask = "*" OrElse manufacturerMask = "" Then
                                            ' Comment uses bh, author uses bg and theme uses bi.
                                            ' All three get the same match-all rule for "*" and
                                            ' "".
                                            If MatchesFilter(StringHelper.removeENDLiterals(source(k).bh), commentMask) = True OrElse commentMask = "*" OrElse commentMask = "" Then
                                                If MatchesFilter(StringHelper.removeENDLiterals(source(k).bg), authorMask) = True OrElse authorMask = "*" OrElse authorMask = "" Then
                                                    If MatchesFilter(StringHelper.removeENDLiterals(source(k).bi), themeMask) = True OrElse themeMask = "*" OrElse themeMask = "" Then
                                                        ' kept is the last filled index, so on the first
                                                        ' match it becomes 0 and gameList(0) receives the
                                                        ' entry.
                                                        kept += 1
                                                        gameList(kept) = source(k)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' When something matched, gameList is trimmed to kept. Otherwise it becomes a
                ' zero-length array, so every later pass sees an empty list and skips its work.
                If kept >= 0 Then
                    ReDim Preserve gameList(kept)
                Else
                    ReDim gameList(-1)
                End If
            End If
        End If
        ' The year argument runs after the filter-file pass, so it narrows whatever the filter
        ' file left.
        If yearFilter <> "" Then
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim lastIndex As Integer = StringHelper.detectVarOccurranceFromString(gameList)
                Dim source() As GameEntry
                ReDim source(lastIndex)
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                For k = 0 To top Step 1
                    ' The year filter is a text search on the year field, not a numeric
                    ' comparison.
                    If StringHelper.fullTextSearch(source(k).z, yearFilter) = True Then
                        kept += 1
                        gameList(kept) = source(k)
                    End If
                Next
                If kept >= 0 Then
                    ReDim Preserve gameList(kept)
                Else
                    ReDim gameList(-1)
                End If
            End If
        End If
        ' "||ALLSYS||" replaces the table list with one entry per loaded system, built from ajq.
        ' bd marks these entries as system entries. Their media comes from each system's "- system
        ' -" files instead of table files.
        If systemFilter = "||ALLSYS||" Then
            ' The system list is built only when gameList still holds entries after the earlier
            ' passes. An empty gameList stays empty even though ajq may hold systems.
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                ' gameList is sized to ajq without Preserve, so every table entry is dropped.
                ' systemCount then counts the slots filled from systems that have a name.
                ReDim gameList(StringHelper.detectVarOccurranceFromString(ajq))
                Dim systemCount As Integer = -1
                For sysIdx = 0 To StringHelper.detectVarOccurranceFromString(ajq) Step 1
                    If ajq(sysIdx).a <> "" Then
                        systemCount += 1
                        ' v and u both receive the display name, and t receives the key from b.
                        ' For a user system, t is therefore the "System_n" section name.
                        gameList(systemCount).v = ajq(sysIdx).a
                        gameList(systemCount).t = ajq(sysIdx).b
                        gameList(systemCount).u = ajq(sysIdx).a
                        gameList(systemCount).bd = True
                        gameList(systemCount).j = Nothing
                        ' The display text drops a trailing bracketed part. For example, "Name
                        ' (Extra)" has "(" at position 6, so positions 1 to 5 are kept and trimmed
                        ' to "Name". The test is > 2, so text starting with "(" or "[" is left
                        ' whole.
                        gameList(systemCount).g = gameList(systemCount).v
                        If StringHelper.detectCHARACTER(gameList(systemCount).g, "(") > 2 Then
                            gameList(systemCount).g = StringHelper.trimString(StringHelper.subString(gameList(systemCount).g, 1, StringHelper.detectCHARACTER(gameList(systemCount).g, "(") - 1))
                        End If
                        ' The "[" test runs on the already shortened text. For example, "Name [B]
                        ' (A)" is first cut at "(" to "Name [B]", then cut at "[", at position 6,
                        ' to "Name".
                        If StringHelper.detectCHARACTER(gameList(systemCount).g, "[") > 2 Then
                            gameList(systemCount).g = StringHelper.trimString(StringHelper.subString(gameList(systemCount).g, 1, StringHelper.detectCHARACTER(gameList(systemCount).g, "[") - 1))
                        End If
                        If cl(AppState.aqf & "\media\system logos\" & AppState.be(gameList(sysIdx).v) & ".gif") Then
                            gameList(systemCount).i = AppState.aqf & "\media\system logos\" & AppState.be(gameList(sysIdx).v) & ".gif"
                        ElseIf cl(AppState.aqf & "\media\system logos\" & AppState.be(gameList(sysIdx).v) & ".apng") Then
                            gameList(systemCount).i = AppState.aqf & "\media\system logos\" & AppState.be(gameList(sysIdx).v) & ".apng"
                        ElseIf cl(AppState.aqf & "\media\system logos\" & AppState.be(gameList(sysIdx).v) & ".png") Then
                            gameList(systemCount).i = AppState.aqf & "\media\system logos\" & AppState.be(gameList(sysIdx).v) & ".png"
                        End If
                        ' Each screen tries videos in the order .mp4, .f4v, .avi, .apng, then a
                        ' .png from the matching images folder. The first existing file wins.
                        If cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\backglass videos\- system -.mp4") Then
                            gameList(systemCount).k = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\backglass videos\- system -.mp4"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\backglass videos\- system -.f4v") Then
                            gameList(systemCount).k = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\backglass videos\- system -.f4v"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\backglass videos\- system -.avi") Then
                            gameList(systemCount).k = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\backglass videos\- system -.avi"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\backglass videos\- system -.apng") Then
                            gameList(systemCount).k = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\backglass videos\- system -.apng"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\backglass images\- system -.png") Then
                            gameList(systemCount).k = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\backglass images\- system -.png"
                        End If
                        ' The DMD screen goes into m and the topper into o, with the same
                        ' five-step search as the backglass in k.
                        If cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\dmd videos\- system -.mp4") Then
                            gameList(systemCount).m = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\dmd videos\- system -.mp4"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\dmd videos\- system -.f4v") Then
                            gameList(systemCount).m = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\dmd videos\- system -.f4v"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\dmd videos\- system -.avi") Then
                            gameList(systemCount).m = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\dmd videos\- system -.avi"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\dmd videos\- system -.apng") Then
                            gameList(systemCount).m = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\dmd videos\- system -.apng"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\dmd images\- system -.png") Then
                            gameList(systemCount).m = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\dmd images\- system -.png"
                        End If
                        If cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\topper videos\- system -.mp4") Then
                            gameList(systemCount).o = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\topper videos\- system -.mp4"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\topper videos\- system -.f4v") Then
                            gameList(systemCount).o = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\topper videos\- system -.f4v"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\topper videos\- system -.avi") Then
                            gameList(systemCount).o = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\topper videos\- system -.avi"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\topper videos\- system -.apng") Then
                            gameList(systemCount).o = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\topper videos\- system -.apng"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\topper images\- system -.png") Then
                            gameList(systemCount).o = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\topper images\- system -.png"
                        End If
                        ' ala selects the colour real-DMD folders; otherwise the monochrome
                        ' folders are used.
                        If ala Then
                            ' The colour and monochrome searches both write r, so only one of the
                            ' two folder sets applies, depending on ala.
                            If cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd color videos\- system -.mp4") Then
                                gameList(systemCount).r = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd color videos\- system -.mp4"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd color videos\- system -.f4v") Then
                                gameList(systemCount).r = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd color videos\- system -.f4v"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd color videos\- system -.avi") Then
                                gameList(systemCount).r = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd color videos\- system -.avi"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd color videos\- system -.apng") Then
                                gameList(systemCount).r = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd color videos\- system -.apng"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd color images\- system -.png") Then
                                gameList(systemCount).r = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd color images\- system -.png"
                            End If
                        Else
                            If cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd videos\- system -.mp4") Then
                                gameList(systemCount).r = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd videos\- system -.mp4"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd videos\- system -.f4v") Then
                                gameList(systemCount).r = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd videos\- system -.f4v"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd videos\- system -.avi") Then
                                gameList(systemCount).r = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd videos\- system -.avi"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd videos\- system -.apng") Then
                                gameList(systemCount).r = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd videos\- system -.apng"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd images\- system -.png") Then
                                gameList(systemCount).r = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\real dmd images\- system -.png"
                            End If
                        End If
                        ' Audio goes into f. It is searched as .mp3, then .ogg, then .wav, with no
                        ' video step.
                        If cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table audio\- system -.mp3") Then
                            gameList(systemCount).f = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table audio\- system -.mp3"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table audio\- system -.ogg") Then
                            gameList(systemCount).f = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table audio\- system -.ogg"
                        ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table audio\- system -.wav") Then
                            gameList(systemCount).f = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table audio\- system -.wav"
                        End If
                        ' anz picks the desktop table folders over the normal table folders.
                        If anz = False Then
                            ' e holds the table media. The two branches differ only in the "
                            ' desktop" folder suffix that anz selects.
                            If cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos\- system -.mp4") Then
                                gameList(systemCount).e = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos\- system -.mp4"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos\- system -.f4v") Then
                                gameList(systemCount).e = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos\- system -.f4v"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos\- system -.avi") Then
                                gameList(systemCount).e = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos\- system -.avi"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos\- system -.apng") Then
                                gameList(systemCount).e = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos\- system -.apng"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table images\- system -.png") Then
                                gameList(systemCount).e = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table images\- system -.png"
                            End If
                        Else
                            If cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos desktop\- system -.mp4") Then
                                gameList(systemCount).e = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos desktop\- system -.mp4"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos desktop\- system -.f4v") Then
                                gameList(systemCount).e = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos desktop\- system -.f4v"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos desktop\- system -.avi") Then
                                gameList(systemCount).e = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos desktop\- system -.avi"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos desktop\- system -.apng") Then
                                gameList(systemCount).e = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table videos desktop\- system -.apng"
                            ElseIf cl(AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table images desktop\- system -.png") Then
                                gameList(systemCount).e = AppState.aqf & "\media\" & AppState.be(gameList(systemCount).v) & "\table images desktop\- system -.png"
                            End If
                        End If
                    End If
                    ' The six media paths pass through removeENDLiterals after they are chosen.
                    ' The logo in i and the names in v, u and g are left as they were set.
                    gameList(systemCount).e = StringHelper.removeENDLiterals(gameList(systemCount).e)
                    gameList(systemCount).k = StringHelper.removeENDLiterals(gameList(systemCount).k)
                    gameList(systemCount).m = StringHelper.removeENDLiterals(gameList(systemCount).m)
                    gameList(systemCount).o = StringHelper.removeENDLiterals(gameList(systemCount).o)
                    gameList(systemCount).f = StringHelper.removeENDLiterals(gameList(systemCount).f)
                    gameList(systemCount).r = StringHelper.removeENDLiterals(gameList(systemCount).r)
                Next
                ' systemCount is the last filled index, so gameList is trimmed to the systems that
                ' actually had a name.
                ReDim Preserve gameList(systemCount)
            End If
        Else
            ' Any other non-empty systemFilter narrows the table list, and an empty one leaves it
            ' whole. This branch and "||ALLSYS||" exclude each other.
            If systemFilter <> "" Then
                If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                    Dim lastIndex As Integer = StringHelper.detectVarOccurranceFromString(gameList)
                    Dim source() As GameEntry
                    ReDim source(lastIndex)
                    Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                    Dim kept As Integer = -1
                    ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                    Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                    For k = 0 To top Step 1
                        ' A named system filter keeps entries whose u equals it exactly, with no
                        ' removeENDLiterals applied to either side.
                        If source(k).u = systemFilter Then
                            kept += 1
                            gameList(kept) = source(k)
                        End If
                    Next
                    If kept >= 0 Then
                        ReDim Preserve gameList(kept)
                    Else
                        ReDim gameList(-1)
                    End If
                End If
            End If
        End If
        ' Favourites keep entries whose aj is True. This runs after the system filter, so the
        ' result holds only favourites of the chosen system.
        If favoritesOnly = True Then
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim lastIndex As Integer = StringHelper.detectVarOccurranceFromString(gameList)
                Dim source() As GameEntry
                ReDim source(lastIndex)
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                For k = 0 To top Step 1
                    If source(k).aj = True Then
                        kept += 1
                        gameList(kept) = source(k)
                    End If
                Next
                If kept >= 0 Then
                    ReDim Preserve gameList(kept)
                Else
                    ReDim gameList(-1)
                End If
            End If
        End If
        ' A rating filter of -2 keeps unrated entries, those with ar = 0. Any other non-zero value
        ' keeps entries whose ar equals it exactly.
        If ratingFilter <> 0 Then
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim lastIndex As Integer = StringHelper.detectVarOccurranceFromString(gameList)
                Dim source() As GameEntry
                ReDim source(lastIndex)
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                For k = 0 To top Step 1
                    ' For example, a ratingFilter of 3 keeps only entries with ar = 3, and -2
                    ' keeps only ar = 0. Any other negative value keeps entries whose ar equals
                    ' it.
                    If source(k).ar = ratingFilter Then
                        kept += 1
                        gameList(kept) = source(k)
                    ElseIf ratingFilter = -2 AndAlso source(k).ar = 0 Then
                        kept += 1
                        gameList(kept) = source(k)
                    End If
                Next
                If kept >= 0 Then
                    ReDim Preserve gameList(kept)
                Else
                    ReDim gameList(-1)
                End If
            End If
        End If
        ' Most played keeps only entries with a play count above 0. They are ordered by count,
        ' highest first, and cut to the top 20.
        If mostPlayed = True Then
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim source() As GameEntry
                ReDim source(StringHelper.detectVarOccurranceFromString(gameList))
                Dim sortKeys() As String
                ReDim sortKeys(StringHelper.detectVarOccurranceFromString(gameList))
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                For k = 0 To top Step 1
                    ' Entries with am of 0 or less get no key and are dropped. kept counts only
                    ' the entries that will be sorted.
                    If source(k).am > 0 Then
                        kept += 1
                        ' The zero prefix gives every count the same width, so an ordinal string
                        ' sort ranks counts numerically; without it "9" would sort after "10". The
                        ' source index follows after three spaces so it can be parsed back after
                        ' sorting.
                        sortKeys(kept) = StringHelper.strxAlign("000000000000000000" & source(k).am.ToString, 10) & "   " & k.ToString
                    End If
                Next
                If kept >= 0 Then
                    ' sortKeys was sized to the whole list, so it is trimmed to kept before
                    ' sorting. Otherwise the unfilled slots would take part in the sort.
                    ReDim Preserve sortKeys(kept)
                    Array.Sort(sortKeys)
                    ' Sort then Reverse gives descending order. On equal counts the index text
                    ' decides, compared as text, so index "9" comes before index "10".
                    Array.Reverse(sortKeys)
                    ' Capping kept at 19 keeps indexes 0 to 19, which is 20 entries. Recently
                    ' played uses the same cap, and recently added uses 24, which is 25 entries.
                    If kept > 19 Then kept = 19
                    ' gameList is re-dimensioned without Preserve to the capped size, then filled
                    ' from source in key order.
                    ReDim gameList(kept)
                    Dim lastKept As Integer = kept
                    Dim position As Integer
                    For position = 0 To lastKept Step 1
                        ' parts(1) is the index in source that was stored in the key, so the entry
                        ' copied is the original, not the key text.
                        Dim parts() As String = StringHelper.strxParse(sortKeys(position), "   ")
                        ' Array.Copy with length 1 moves exactly the one entry found at that
                        ' source index into the next position of gameList.
                        Array.Copy(source, Integer.Parse(parts(1)), gameList, position, 1)
                    Next
                Else
                    ReDim gameList(-1)
                End If
            End If
        End If
        ' Recently played applies after most played. With both flags set, it reorders the top 20
        ' by play time.
        If recentlyPlayed = True Then
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim source() As GameEntry
                ReDim source(StringHelper.detectVarOccurranceFromString(gameList))
                Dim sortKeys() As String
                ReDim sortKeys(StringHelper.detectVarOccurranceFromString(gameList))
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                For k = 0 To top Step 1
                    ' An entry whose al is still the default DateTime has never been played and is
                    ' left out.
                    If DateTime.Compare(source(k).al, Nothing) <> 0 Then
                        ' Only entries with a set al get a key, so kept counts played entries
                        ' only. An all-default list ends up empty.
                        Dim playedAt As DateTime = source(k).al
                        ' The stamp has the form yyyyMMddHHmmss, with each part padded to two
                        ' digits, for example month 3 becomes "03". Sorting the text then matches
                        ' sorting by time.
                        Dim stamp As String = playedAt.Year.ToString & StringHelper.strxAlign("0" & playedAt.Month.ToString, 2) & StringHelper.strxAlign("0" & playedAt.Day.ToString, 2) & StringHelper.strxAlign("0" & playedAt.Hour.ToString, 2) & StringHelper.strxAlign("0" & playedAt.Minute.ToString, 2) & StringHelper.strxAlign("0" & playedAt.Second.ToString, 2)
                        kept += 1
                        sortKeys(kept) = stamp & "   " & k.ToString
                    End If
                Next
                If kept >= 0 Then
                    ReDim Preserve sortKeys(kept)
                    Array.Sort(sortKeys)
                    Array.Reverse(sortKeys)
                    ' The same 20-entry cap applies. After the reverse, the 20 newest play times
                    ' are kept.
                    If kept > 19 Then kept = 19
                    ReDim gameList(kept)
                    Dim lastKept As Integer = kept
                    Dim position As Integer
                    For position = 0 To lastKept Step 1
                        Dim parts() As String = StringHelper.strxParse(sortKeys(position), "   ")
                        Array.Copy(source, Integer.Parse(parts(1)), gameList, position, 1)
                    Next
                Else
                    ReDim gameList(-1)
                End If
            End If
        End If
        ' Recently added runs after the other time-based passes, so it works on whatever they left
        ' in gameList.
        If recentlyAdded = True Then
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim source() As GameEntry
                ReDim source(StringHelper.detectVarOccurranceFromString(gameList))
                Dim sortKeys() As String
                ReDim sortKeys(StringHelper.detectVarOccurranceFromString(gameList))
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                For k = 0 To top Step 1
                    ' Recently added takes only entries with a set added date and an empty af. The
                    ' date must lie within 1.1 of now, measured by dateDiff with interval code 2,
                    ' in either direction.
                    If (DateTime.Compare(source(k).be, Nothing) <> 0) And source(k).af = "" Then
                        ' The absolute value must be below 1.1. A dateDiff result of exactly 1
                        ' passes, while 2 is dropped.
                        If Math.Abs(StringHelper.dateDiff(2, source(k).be, StringHelper.dateNOW, 1, 1)) < 1.1 Then
                            Dim addedAt As DateTime = source(k).be
                            Dim stamp As String = addedAt.Year.ToString & StringHelper.strxAlign("0" & addedAt.Month.ToString, 2) & StringHelper.strxAlign("0" & addedAt.Day.ToString, 2) & StringHelper.strxAlign("0" & addedAt.Hour.ToString, 2) & StringHelper.strxAlign("0" & addedAt.Minute.ToString, 2) & StringHelper.strxAlign("0" & addedAt.Second.ToString, 2)
                            kept += 1
                            sortKeys(kept) = stamp & "   " & k.ToString
                        End If
                    End If
                Next
                If kept >= 0 Then
                    ReDim Preserve sortKeys(kept)
                    Array.Sort(sortKeys)
                    Array.Reverse(sortKeys)
                    ' The cap here keeps indexes 0 to 24. More entries than that within the date
                    ' window are cut after sorting, keeping the newest.
                    If kept > 24 Then kept = 24
                    ReDim gameList(kept)
                    Dim lastKept As Integer = kept
                    Dim position As Integer
                    For position = 0 To lastKept Step 1
                        Dim parts() As String = StringHelper.strxParse(sortKeys(position), "   ")
                        Array.Copy(source, Integer.Parse(parts(1)), gameList, position, 1)
                    Next
                Else
                    ReDim gameList(-1)
                End If
            End If
        End If
        ' The manufacturer filter runs after the time-based passes. With mostPlayed set, it
        ' shrinks the top 20 rather than choosing a top 20 from that manufacturer alone.
        If manufacturerFilter <> "" Then
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim source() As GameEntry
                ReDim source(StringHelper.detectVarOccurranceFromString(gameList))
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                ' The argument is normalised once outside the loop instead of once per entry.
                Dim manufacturerText As String = StringHelper.removeENDLiterals(manufacturerFilter)
                Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                For k = 0 To top Step 1
                    ' Both sides pass through removeENDLiterals before the text search, so the
                    ' manufacturer filter matches the same form whichever way the entry is stored.
                    If StringHelper.fullTextSearch(StringHelper.removeENDLiterals(source(k).aa), manufacturerText) = True Then
                        kept += 1
                        gameList(kept) = source(k)
                    End If
                Next
                If kept >= 0 Then
                    ReDim Preserve gameList(kept)
                Else
                    ReDim gameList(-1)
                End If
            End If
        End If
        If listFilter <> "" Then
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim source() As GameEntry
                ReDim source(StringHelper.detectVarOccurranceFromString(gameList))
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                ' listFilter is overwritten with its normalised form. The later listFilter = ""
                ' test near the end of the method reads this overwritten value.
                listFilter = StringHelper.removeENDLiterals(listFilter)
                Dim listNames As String = ""
                Dim listIndex As Integer
                Dim itemIndex As Integer
                ' Only the first list whose name matches contributes items. Exit For stops at that
                ' first match.
                For listIndex = 0 To StringHelper.detectVarOccurranceFromString(amj) Step 1
                    ' Each item of the matching list is read from c, and its a value is appended
                    ' to listNames.
                    If StringHelper.removeENDLiterals(amj(listIndex).b) = listFilter Then
                        For itemIndex = 0 To StringHelper.detectVarOccurranceFromString(amj(listIndex).c) Step 1
                            ' Each item name is wrapped in "||" on both sides, so two items join
                            ' as "||a||||b||". A lookup for "||x||" then matches whole names only,
                            ' and "Attack" does not match inside "Attack from Mars".
                            listNames &= "||" & StringHelper.removeENDLiterals(amj(listIndex).c(itemIndex).a) & "||"
                        Next
                        Exit For
                    End If
                Next
                ' itemIndex is reused here to walk source, the entries being filtered, not the
                ' items of the list.
                For itemIndex = 0 To StringHelper.detectVarOccurranceFromString(source) Step 1
                    ' An entry is kept when its own af names this list, or when its a value
                    ' appears in the list's items.
                    If StringHelper.removeENDLiterals(source(itemIndex).af) = listFilter OrElse StringHelper.detectCHARACTER(listNames, StringHelper.removeENDLiterals("||" & source(itemIndex).a) & "||") > 0 Then
                        ' A result above 0 from detectCHARACTER is treated as "found", the same
                        ' convention used for the bracket tests in the system list.
                        kept += 1
                        gameList(kept) = source(itemIndex)
                    End If
                Next
                If kept >= 0 Then
                    ReDim Preserve gameList(kept)
                Else
                    ReDim gameList(-1)
                End If
            End If
        End If
        ' This block runs only on the call that loaded the databases. hp is still empty here
        ' because it is sized further down inside this block.
        If StringHelper.detectVarOccurranceFromString(hp) < 0 Then
            ' The four manufacturer flags are reset before scanning, so a flag stays False when no
            ' entry qualifies.
            hz = False
            ic = False
            ia = False
            ib = False
            ' Each manufacturer flag is set if at least one entry without bc has that name in its
            ' manufacturer text. The scan stops at the first hit.
            For k = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                ' The flags are computed from gameList as it stands after this loading call's
                ' argument filters, not from the full set of loaded databases.
                If StringHelper.detectCHARACTER(StringHelper.removeENDLiterals(gameList(k).aa), "bally") > 0 Then
                    ' An entry with bc set is passed over, but the scan continues. A later
                    ' matching entry without bc still sets the flag.
                    If gameList(k).bc = False Then
                        hz = True
                        Exit For
                    End If
                End If
            Next
            For k = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                If StringHelper.detectCHARACTER(StringHelper.removeENDLiterals(gameList(k).aa), "gottlieb") > 0 Then
                    If gameList(k).bc = False Then
                        ic = True
                        Exit For
                    End If
                End If
            Next
            For k = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                If StringHelper.detectCHARACTER(StringHelper.removeENDLiterals(gameList(k).aa), "william") > 0 Then
                    If gameList(k).bc = False Then
                        ia = True
                        Exit For
                    End If
                End If
            Next
            For k = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                If StringHelper.detectCHARACTER(StringHelper.removeENDLiterals(gameList(k).aa), "stern") > 0 Then
                    If gameList(k).bc = False Then
                        ib = True
                        Exit For
                    End If
                End If
            Next
            ' The four decade flags are reset before their scans, so each is True only when at
            ' least one entry supplies a matching year.
            hv = False
            hw = False
            hx = False
            hy = False
            ' The decade flags look at four-character years only. The third character picks the
            ' decade, so 1978 sets hv. A year beginning "20" sets hy.
            For k = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                ' The length test skips empty or partial years before subString reads position 3.
                If StringHelper.detectStringLength(gameList(k).z) = 4 Then
                    If StringHelper.subString(gameList(k).z, 3, 1) = "7" Then
                        hv = True
                        Exit For
                    End If
                End If
            Next
            For k = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                If StringHelper.detectStringLength(gameList(k).z) = 4 Then
                    If StringHelper.subString(gameList(k).z, 3, 1) = "8" Then
                        hw = True
                        Exit For
                    End If
                End If
            Next
            For k = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                If StringHelper.detectStringLength(gameList(k).z) = 4 Then
                    If StringHelper.subString(gameList(k).z, 3, 1) = "9" Then
                        hx = True
                        Exit For
                    End If
                End If
            Next
            For k = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                If StringHelper.detectStringLength(gameList(k).z) = 4 Then
                    ' This test uses the first two characters, so 2005 and 2019 both set hy. A
                    ' year such as 1920 sets none of the four flags.
                    If StringHelper.subString(gameList(k).z, 1, 2) = "20" Then
                        hy = True
                        Exit For
                    End If
                End If
            Next
            ' amz and jl are sized to ajq, one slot per loaded system.
            ReDim amz(StringHelper.detectVarOccurranceFromString(ajq))
            ReDim jl(StringHelper.detectVarOccurranceFromString(ajq))
            ' logoBytes stays 0 unless logos are loaded, which happens only when ana is 1 or 3.
            Dim logoBytes As Long = 0
            If ana = 1 Or ana = 3 Then
                For k = 0 To StringHelper.detectVarOccurranceFromString(ajq) Step 1
                    Dim systemName As String = StringHelper.removeENDLiterals(ajq(k).a)
                    ' amz(k) is written before the k > 50 test. At k = 51 the name is written and
                    ' then cut off again by ReDim Preserve amz(50).
                    amz(k) = systemName
                    ' Only slots 0 to 50 get names and logos. At the 52nd system both arrays are
                    ' cut to 51 entries and the loop stops.
                    If k > 50 Then
                        ReDim Preserve amz(50)
                        ReDim Preserve jl(50)
                        Exit For
                    Else
                        If cl(AppState.aqf & "\MEDIA\System Overlay Logos\" & systemName & ".png") Then
                            ' jl(k) receives fc's result for the logo path. The same file's size
                            ' is then added to logoBytes.
                            jl(k) = fc(AppState.aqf & "\MEDIA\System Overlay Logos\" & systemName & ".png")
                            Dim logoInfo As New IO.FileInfo(AppState.aqf & "\MEDIA\System Overlay Logos\" & systemName & ".png")
                            ' The byte total of all overlay logos found acts as a signature of the
                            ' logo set.
                            logoBytes += logoInfo.Length
                        Else
                            jl(k) = Nothing
                        End If
                    End If
                Next
            End If
            ' If the logo byte total differs from the stored value, every file in akt is deleted
            ' and the new total is saved. Files that cannot be deleted are skipped without error.
            ' When ana is neither 1 nor 3, the total is 0.
            If logoBytes <> SettingStore.a("Internal", "LastWheelCacheMatchSize2", 0L) Then
                ' Directory.GetFiles with no pattern lists every file directly in akt, but not
                ' files in its subfolders.
                For Each cacheFile As String In Directory.GetFiles(akt)
                    Try
                        File.Delete(cacheFile)
                    Catch
                    End Try
                Next
                ' The new total is stored only after the deletion loop. The next load compares
                ' against the logo set of this run.
                SettingStore.bci("Internal", "LastWheelCacheMatchSize2", logoBytes)
            End If
            ' matchMedia is honoured only on the loading call, because this whole block is skipped
            ' once hp holds entries.
            If matchMedia = True Then
                Call MatchMediaFiles(False)
            End If
            ' The logos are released only after the optional media match, so they stay loaded
            ' while MatchMediaFiles runs.
            If jl IsNot Nothing Then
                Dim logoIndex As Integer
                For logoIndex = 0 To StringHelper.detectVarOccurranceFromString(jl) Step 1
                    ' "Is Nothing = False" is a not-Nothing test. Slots left empty for missing
                    ' logos are skipped.
                    If jl(logoIndex) Is Nothing = False Then
                        jl(logoIndex).Dispose()
                        jl(logoIndex) = Nothing
                    End If
                Next
            End If
            ' jl is emptied after the loop, so later code finds a zero-length array rather than
            ' slots of released images.
            ReDim jl(-1)
            ' Statistics and the snapshot are taken only when the filtered list has entries. If it
            ' is empty, hp stays empty and the next call loads every database again.
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                ReDim hp(StringHelper.detectVarOccurranceFromString(gameList))
                Call WriteLog("Loading Game Statistics and Scores")
                ' Version defaults to 1, so a statistics file without that key counts as version 1
                ' and takes the upgrade path below.
                ku = iniStatistics.GetValue("General", "Version", 1)
                ' kv defaults to two units of dateADD interval code 0 before now. It is replaced
                ' by the statistics file's last write time whenever that file exists.
                kv = StringHelper.dateADD(0, -2, StringHelper.dateNOW)
                If File.Exists(iniStatistics.LOC) = True Then
                    Dim statsInfo As FileInfo = New FileInfo(iniStatistics.LOC)
                    ' A LastWriteTime equal to the default DateTime leaves the computed default in
                    ' kv.
                    If DateTime.Compare(statsInfo.LastWriteTime, Nothing) <> 0 Then
                        kv = statsInfo.LastWriteTime
                    End If
                End If
                ' dv runs for every entry before the version check, so statistics are loaded under
                ' the old version number before any upgrade is written.
                For k = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                    ' dv is called for each index of the filtered gameList with False and True, so
                    ' only entries that survived the filters are passed.
                    Call dv(k, False, True)
                Next
                ' When the stored version is below 2, version 2 is written, flushed and re-read,
                ' then flushed again with è set. ku is set to 2 so the rest of this run sees the
                ' new version.
                If ku < 2 Then
                    iniStatistics.Write("General", "Version", 2)
                    iniStatistics.Flush()
                    iniStatistics.ReadDB()
                    iniStatistics.è = True
                    iniStatistics.Flush()
                    ku = 2
                Else
                    iniStatistics.Flush()
                End If
                ' hp takes li as it stands after all the argument filters above, so later calls
                ' start from that filtered set. bd is cleared on the hp entries.
                Array.Copy(gameList, hp, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                ' This loop walks gameList's index range, which equals hp's because hp was sized
                ' from gameList just above.
                For k = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                    hp(k).bd = False
                Next
            End If
        End If
        ' Without a list filter, entries carrying an af value are dropped. This runs after the hp
        ' snapshot, so hp keeps them for later list filters.
        If listFilter = "" Then
            ' An entry with any af value disappears from the unfiltered view. It stays reachable
            ' through a list filter, which keeps entries whose af names that list.
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim source() As GameEntry
                ReDim source(StringHelper.detectVarOccurranceFromString(gameList))
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                For k = 0 To top Step 1
                    If source(k).af = "" Then
                        kept += 1
                        gameList(kept) = source(k)
                    End If
                Next
                If kept >= 0 Then
                    ReDim Preserve gameList(kept)
                Else
                    ReDim gameList(-1)
                End If
            End If
        End If
        ' When anx is True, entries with an empty e are dropped. If none remain, ReDim Preserve to
        ' -1 leaves gameList empty.
        If anx = True Then
            If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
                Dim source() As GameEntry
                ReDim source(StringHelper.detectVarOccurranceFromString(gameList))
                Array.Copy(gameList, source, StringHelper.detectVarOccurranceFromString(gameList) + 1)
                Dim kept As Integer = -1
                ReDim gameList(StringHelper.detectVarOccurranceFromString(gameList))
                Dim top As Integer = StringHelper.detectVarOccurranceFromString(source)
                For k = 0 To top Step 1
                    If source(k).e <> "" Then
                        kept += 1
                        gameList(kept) = source(k)
                    End If
                Next
                ReDim Preserve gameList(kept)
            End If
        End If
        ' aom counts the real entries before any padding, so padding does not inflate it.
        aom = StringHelper.detectVarOccurranceFromString(gameList) + 1
        ' The check uses aom before padding. A single real entry therefore counts once here, even
        ' though padding copies it hundreds of times.
        If aom = 1 Then
            lp += lk
        End If
        ' Sorting and padding are skipped for an empty list, so lj below gets zero length.
        If StringHelper.detectVarOccurranceFromString(gameList) >= 0 Then
            Dim lastIndex As Integer
            lastIndex = StringHelper.detectVarOccurranceFromString(gameList)
            ' Sorting happens before padding, so every repeated block keeps the sorted order.
            Call SortGameList()
            ' The list is doubled until its last index reaches 180, then doubled once more so the
            ' wheel always has enough entries. For example, 7 entries have last index 6, which
            ' grows to 13, 27, 55, 111 and 223, and the extra pass makes 447, or 448 entries.
            Do While StringHelper.detectVarOccurranceFromString(gameList) < 180
                lastIndex = StringHelper.detectVarOccurranceFromString(gameList)
                ' Each pass copies indexes 0 to lastIndex after the old end, so n entries become
                ' 2n. For one entry the last index goes 0, 1, 3, 7, 15, 31, 63, 127, 255, then 511
                ' after the extra pass.
                ReDim Preserve gameList(StringHelper.detectVarOccurranceFromString(gameList) + 1 + StringHelper.detectVarOccurranceFromString(gameList))
                Dim copyIndex As Integer
                For copyIndex = 0 To lastIndex Step 1
                    ' The target index lastIndex + copyIndex + 1 starts right after the old last
                    ' entry, so the copies keep the sorted order.
                    gameList(lastIndex + copyIndex + 1) = gameList(copyIndex)
                Next
            Loop
            ' This For runs exactly once. A list already at 181 or more entries skips the loop
            ' above but is still doubled here: for example, 200 entries become 400.
            For pass = 1 To 1 Step 1
                lastIndex = StringHelper.detectVarOccurranceFromString(gameList)
                ReDim Preserve gameList(StringHelper.detectVarOccurranceFromString(gameList) + 1 + StringHelper.detectVarOccurranceFromString(gameList))
                Dim copyIndex As Integer
                For copyIndex = 0 To lastIndex Step 1
                    gameList(lastIndex + copyIndex + 1) = gameList(copyIndex)
                Next
            Next
            Dim clearIndex As Integer
            ' Padding repeats entries, so each j is set to Nothing on every slot, including the
            ' copies.
            For clearIndex = 0 To StringHelper.detectVarOccurranceFromString(gameList) Step 1
                gameList(clearIndex).j = Nothing
            Next
        End If
        ' lj is sized to the padded list, one slot per wheel position.
        ReDim lj(StringHelper.detectVarOccurranceFromString(gameList))
    End Sub
End Class
