' Builds the game list panel for one system. It removes the previous scrollbar, then either shows
' the Form4 dialog for an existing .ini database or reads the system's .xml database line by line
' into the shared GameList array and sorts it. When auto-adding is on and Sys equals File, it
' scans the system's table folder, asks once, appends files that have no matching entry and tries
' to fill their details from IPDBListByRating. It then looks up a wheel image for each entry and
' creates one UserControl1 row per game in PanelList, plus a hidden copy in PanelHidden, and adds
' a scrollbar if the rows overflow. GameList, Timer1, y, ctheight, LastGoodY and the ChangesMade
' flags are shared with the rest of Form1, and with JustList set only GameList is filled.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sys and File name the database files Databases\Sys\File.ini and .xml under
    ''' ApplicationStartupPath. IniSysName is the INI section whose TablePath is scanned, and it is
    ''' stored as System on each parsed entry. JustList skips ClearPanel, the .ini dialog, the
    ''' folder scan and the row building. Folder scanning also needs Sys and File to be equal
    ''' ignoring case; for example, Sys "Arcade" with File "arcade" qualifies.
    ''' </summary>
    Public Sub LoadSystem(ByVal Sys As String, ByVal File As String, ByVal IniSysName As String, ByVal JustList As Boolean)

        ' Removes the scrollbar left by the previous call. Value is set to 0 while the
        ' ValueChanged handler is still attached, so VSCROLLEvent gets the reset if the value
        ' changes. Timer1 is off during DoEvents so no tick runs while those messages are pumped.
        ' The handler is detached before Dispose so the disposed bar raises nothing more.
        If vScrollBar1 IsNot Nothing Then
            Timer1.Enabled = False
            vScrollBar1.Value = 0
            Application.DoEvents()
            Timer1.Enabled = True
            RemoveHandler vScrollBar1.ValueChanged, AddressOf VSCROLLEvent
            PanelList.Controls.Remove(vScrollBar1)
            vScrollBar1.Dispose()
            vScrollBar1 = Nothing
        End If

        ' Becomes True when the first scan's prompt is answered Yes, or when the second scan shows
        ' its prompt. While it is True, the second scan appends files without asking.
        Dim ActuallyAddedRomsToList As Boolean = False
        If JustList = False Then
            ' The panel is cleared only for interactive loads; with JustList the existing rows
            ' stay in place.
            ClearPanel()
        End If

        ' Preallocates indexes 0 to 30000 for the parser, which writes entries from index 0 upward
        ' and trims the array to the real count after the last line. An .xml with more than 30001
        ' game lines does not fit this buffer.
        ReDim GameList(30000)

        ' Index of the first entry appended by the folder scan; it is set only once, when the
        ' first file is appended.
        Dim startat As Integer = 0

        Dim xmlpath As String = ""
        Dim temp As String = ApplicationStartupPath & "\Databases\" & Sys & "\" & File & ".ini"
        ' An existing .ini database takes precedence over the .xml only for interactive loads. In
        ' that case the Form4 dialog opens and no list is built afterwards. With JustList the .ini
        ' is ignored and the .xml branch runs.
        If System.IO.File.Exists(temp) And JustList = False Then
            Form4.LoadForm(ApplicationStartupPath & "\Databases\" & Sys & "\" & File & ".ini")
            Form4.ShowDialog()
            ' If the dialog reports the database deleted, the system list is refreshed through
            ' AddSystems and nothing else happens.
            If Form4.Deleted Then
                AddSystems()
                Exit Sub
            End If
        Else

            Dim CurrentSystem As String = ""
            Dim IsaMESSSystem As Boolean = False

            ' Works out which INI section describes the current system. The "mfme", "visual
            ' pinball" and "future pinball" sections map to their own name with spaces removed and
            ' case kept; for example, "Visual Pinball" becomes "VisualPinball". Any other name is
            ' looked up among System_1 to System_40 by exact, case-sensitive Name, and the first
            ' hit wins. A SystemType of 4 in that section sets IsaMESSSystem. If nothing matches,
            ' CurrentSystem stays empty and IsaMESSSystem stays False.
            If LCase(LastSysSection) = "mfme" Then
                CurrentSystem = Replace(LastSysSection, " ", "")
            ElseIf LCase(LastSysSection) = "visual pinball" Then
                CurrentSystem = Replace(LastSysSection, " ", "")
            ElseIf LCase(LastSysSection) = "future pinball" Then
                CurrentSystem = Replace(LastSysSection, " ", "")
            Else
                For I As Integer = 1 To 40
                    If INI.ReadString("System_" & I.ToString, "Name", "") = LastSysSection Then
                        CurrentSystem = "System_" & I.ToString
                        If INI.ReadInteger(CurrentSystem, "SystemType", -1) = 4 Then
                            IsaMESSSystem = True
                        End If

                        Exit For
                    End If
                Next
            End If
            xmlpath = ApplicationStartupPath & "\Databases\" & Sys & "\" & File & ".xml"

            ' Index of the entry currently being filled; -1 means none yet.
            Dim A As Integer = -1

            ' With no .xml, GameList becomes empty (UBound -1), and the scan below only decides
            ' whether to prompt; it appends nothing. Against an empty list, every .vpt, .vpx or
            ' .fpt file counts as missing. So do .gam, .zip, .rar and .7z files for "mfme" and
            ' .exe files for MESS systems. All other files count as present. A Yes jumps to
            ' TryAgain, which does the appending.
            If Not System.IO.File.Exists(xmlpath) Then
                ReDim GameList(-1)
                If IsON(INI.ReadString("GameManager", "AutoAddTables", "true")) = True And JustList = False Then
                    'Need to auto add tables here without xml file
                    If LCase(Sys) = LCase(File) Then
                        If SafeDirectoryExists(INI.ReadString(IniSysName, "TablePath", "")) = True Then
                            Dim filelist() As String
                            If LCase(LastSysSection) = "mfme" Then
                                filelist = GetAllFiles(INI.ReadString(IniSysName, "TablePath", ""), "*.gam")
                            Else
                                If INI.ReadInteger(CurrentSystem, "SystemType", -1) = 4 Then
                                    filelist = GetAllFiles(INI.ReadString(IniSysName, "TablePath", ""), "*.exe")
                                Else
                                    ' Other systems take every file directly inside TablePath
                                    ' regardless of extension; the extension checks below decide
                                    ' which of them are compared.
                                    filelist = Directory.GetFiles(INI.ReadString(IniSysName, "TablePath", ""))
                                End If
                            End If

                            For Each FoundFile As String In filelist
                                ' A file matches an entry whose trimmed, lowercased RomName equals
                                ' the lowercase full path or the lowercase name with all dots
                                ' removed. For example, "My.Table.vpx" is compared as "mytable".
                                Dim ext As String = LCase(Replace(Path.GetExtension(FoundFile), ".", ""))
                                Dim nameonly As String = LCase(Replace(Path.GetFileNameWithoutExtension(FoundFile), ".", ""))
                                Dim nameonly2 As String = Path.GetFileNameWithoutExtension(FoundFile)
                                Dim fullpath As String = LCase(FoundFile)
                                Dim exists As Boolean = False
                                If ext = "vpt" Or ext = "vpx" Or ext = "fpt" Then
                                    For I = 0 To Ubound(GameList)
                                        Dim rom As String = LCase(Trim(GameList(I).RomName))
                                        If rom = fullpath Or rom = nameonly Then
                                            exists = True
                                            Exit For
                                        End If
                                    Next
                                Else
                                    exists = True
                                    If LCase(LastSysSection) = "mfme" Then
                                        If ext = "zip" Or ext = "rar" Or ext = "7z" Or ext = "gam" Then
                                            exists = False
                                            For I = 0 To Ubound(GameList)
                                                Dim rom As String = LCase(Trim(GameList(I).RomName))
                                                If rom = fullpath Or rom = nameonly Then
                                                    exists = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Else
                                        If IsaMESSSystem = True Then
                                            If ext = "exe" Then
                                                exists = False
                                                For I = 0 To Ubound(GameList)
                                                    Dim rom As String = LCase(Trim(GameList(I).RomName))
                                                    If rom = fullpath Or rom = nameonly Then
                                                        exists = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                End If

                                ' The scan stops at the first missing file, and Timer1 is paused
                                ' while the modal box is open. No leaves the method with an empty
                                ' list and no rows. Yes sets ActuallyAddedRomsToList and jumps
                                ' into the second scan.
                                If exists = False Then
                                    Timer1.Enabled = False
                                    If MsgBox("New or missing tables have been detected." & vbNewLine & "Do you wish to add them?", MsgBoxStyle.YesNo, "Add new tables") <> MsgBoxResult.Yes Then
                                        Timer1.Enabled = True
                                        Exit Sub
                                    End If
                                    Timer1.Enabled = True
                                    ActuallyAddedRomsToList = True
                                    GoTo TryAgain 'Only show for 1 missing file
                                End If
                            Next
                        End If

                    End If
                End If
                ' Reached when auto-adding is off, JustList is set, Sys differs from File,
                ' TablePath does not exist or no file was missing. The method ends with GameList
                ' empty and no rows built.
                Exit Sub
            Else
                Dim x As System.IO.StreamReader
                ' File.OpenText reads the database as UTF-8 text, one line at a time.
                x = System.IO.File.OpenText(xmlpath)

                ' These lookup collections and arrays are emptied on every .xml load, so nothing
                ' from a previously loaded system stays in them; nothing in this method refills
                ' them.
                ArrFileMatchFiles.Clear()
                ArrFileMatchFilesForSearching.Clear()
                ArrFileMatchNames.Clear()
                ArrFileMatchNamesStrDictionaryDir.Clear()
                ArrFileMatchNamesStrDictionaryDirNoExt.Clear()
                ArrFileMatchNamesStrDictionary.Clear()
                ArrFileMatchNamesStrDictionaryNoExt.Clear()
                ArrFileMatchFilesForSearching.Clear()

                ReDim ArrFileMatchNamesStr(-1)
                ReDim ArrFileMatchNamesStrIndex(-1)
                ReDim ArrFileMatchNamesIndex(-1)

                Dim StartPos As Integer
                Dim EndPos As Integer
                A = -1
                Dim lineoftext As String
                Dim lineoftextlcase As String = ""

                ' Each line is scanned on its own rather than parsed as a document, and a line is
                ' examined only if it holds both "<" and ">". A field's opening tag, value and
                ' closing tag must therefore sit on one line. Tags are located in the lowercased
                ' copy so they match in any case, while values are cut from the original line to
                ' keep their case. Every tag test runs against every examined line.
                While Not x.EndOfStream
                    lineoftext = x.ReadLine
                    If lineoftext <> "" Then
                        If lineoftext.Contains("<") = True Then
                            If lineoftext.Contains(">") = True Then
                                lineoftextlcase = LCase(lineoftext)
                                ' A game line starts a new entry, so A advances here and every
                                ' later field tag writes into GameList(A); field tags therefore
                                ' have to follow the first game line. The name is the text between
                                ' the first two quotes at or after the tag position. For example,
                                ' <game name="Space Ace (1990)"> yields Space Ace (1990), which is
                                ' then passed through DecodeXML. The three Hide flags and Enabled
                                ' default to True until their tags say otherwise.
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<game name=""")
                                If StartPos > 0 Then
                                    A += 1
                                    StartPos = InStr(StartPos, lineoftext, """") + 1
                                    EndPos = InStr(StartPos, lineoftext, """")
                                    GameList(A).RomName = DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos))
                                    GameList(A).System = IniSysName
                                    GameList(A).HideBackglass = True
                                    GameList(A).HideDMD = True
                                    GameList(A).HideTopper = True
                                    GameList(A).Enabled = True
                                    GameList(A).StrippedRomName = GameList(A).RomName
                                    ' The stripped name is cut before the first "(" and then
                                    ' before the first "[", but only when that bracket is at
                                    ' position 3 or later, and the result is trimmed. For example,
                                    ' "Space Ace (1990) [v2]" becomes "Space Ace". "(x) Game" is
                                    ' left whole because its "(" is at position 1.
                                    If InStr(GameList(A).StrippedRomName, "(") > 2 Then
                                        GameList(A).StrippedRomName = Trim(Mid(GameList(A).StrippedRomName, 1, InStr(GameList(A).StrippedRomName, "(") - 1))
                                    End If
                                    If InStr(GameList(A).StrippedRomName, "[") > 2 Then
                                        GameList(A).StrippedRomName = Trim(Mid(GameList(A).StrippedRomName, 1, InStr(GameList(A).StrippedRomName, "[") - 1))
                                    End If
                                    ' Each parsed entry starts with an empty Flyer array.
                                    ReDim GameList(A).Flyer(-1)
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<description>")
                                If StartPos > 0 Then
                                    ' Each simple field takes the text from just after the first
                                    ' ">" at or past the tag position up to the next "<". For
                                    ' example, <manufacturer>Maker</manufacturer> gives "Maker",
                                    ' which then goes through DecodeXML.
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    ' The description fills GameName, and its stripped form
                                    ' follows the same "(" and "[" rule as the rom name.
                                    GameList(A).GameName = DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos))
                                    GameList(A).StrippedGameName = GameList(A).GameName
                                    If InStr(GameList(A).StrippedGameName, "(") > 2 Then
                                        GameList(A).StrippedGameName = Trim(Mid(GameList(A).StrippedGameName, 1, InStr(GameList(A).StrippedGameName, "(") - 1))
                                    End If
                                    If InStr(GameList(A).StrippedGameName, "[") > 2 Then
                                        GameList(A).StrippedGameName = Trim(Mid(GameList(A).StrippedGameName, 1, InStr(GameList(A).StrippedGameName, "[") - 1))
                                    End If
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<manufacturer>")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    GameList(A).Manufacturer = DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos))
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<gridposition>")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    ' Grid is stored lowercased with all spaces removed; for
                                    ' example, "3 X 4" becomes "3x4", the same form as the
                                    ' DropGrid items it is matched against later.
                                    GameList(A).Grid = Replace(LCase(DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos))), " ", "")
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<year>")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    GameList(A).year = DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos))
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<rom>")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    GameList(A).ROM = DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos))
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<hidedmd>")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    ' The Hide flags and Enabled go through IsON, and a tag
                                    ' overrides the True default set on the game line.
                                    GameList(A).HideDMD = IsON(DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos)))
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<hidetopper>")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    GameList(A).HideTopper = IsON(DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos)))
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<hidebackglass>")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    GameList(A).HideBackglass = IsON(DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos)))
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<type>")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    GameList(A).Type = DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos))
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<rating>")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    ' Rating is read without DecodeXML. A non-numeric value leaves
                                    ' 0. A numeric one goes through cSafeDbl and CInt, where CInt
                                    ' rounds halves to even, so 2.5 gives 2. Any exception there
                                    ' is swallowed and leaves 0. Only -1 to 5 is kept; for
                                    ' example, 7 or -3 become 0.
                                    Dim rating As String = Mid(lineoftext, StartPos, EndPos - StartPos)
                                    Dim numrating As Integer = 0
                                    If IsNumeric(rating) = True Then
                                        Try
                                            numrating = CInt(cSafeDbl(rating))
                                        Catch

                                        End Try
                                    End If
                                    If numrating < -1 Then numrating = 0
                                    If numrating > 5 Then numrating = 0
                                    GameList(A).Rating = numrating
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "<enabled>")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    ' Unlike the other fields, Enabled is passed to IsON without
                                    ' DecodeXML.
                                    GameList(A).Enabled = IsON(Mid(lineoftext, StartPos, EndPos - StartPos))
                                End If
                                ' This tag, SendKeysOnExit and alternateexe are searched by their
                                ' bare lowercase name without angle brackets. The value is still
                                ' cut between the following ">" and the next "<".
                                StartPos = GetXMLTagPosition(lineoftextlcase, "SendKeysOnStart".ToLower)
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    GameList(A).SendKeysOnStart = DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos))
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "SendKeysOnExit".ToLower)
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    GameList(A).SendKeysOnExit = DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos))
                                End If
                                StartPos = GetXMLTagPosition(lineoftextlcase, "alternateexe")
                                If StartPos > 0 Then
                                    StartPos = InStr(StartPos, lineoftext, ">") + 1
                                    EndPos = InStr(StartPos, lineoftext, "<")
                                    GameList(A).AlternateExe = DecodeXML(Mid(lineoftext, StartPos, EndPos - StartPos))
                                    ' AlternateExe is kept only when ".exe" occurs after its first
                                    ' character. For example, "run.exe" (".exe" at position 4)
                                    ' stays, while ".exe" alone or "run.bat" is cleared.
                                    If InStr(LCase(GameList(A).AlternateExe), ".exe") <= 1 Then
                                        GameList(A).AlternateExe = ""
                                    End If
                                End If
                            End If
                        End If
                    End If
                End While

                ' After closing the reader, the array is trimmed to the entries actually read. A
                ' is the last filled index, so a file with no game lines leaves an empty array.
                x.Close()
                ReDim Preserve GameList(A)
                A = -1

                ' Sorting happens before the folder scan, so entries appended by the scan stay at
                ' the end in the order the file list returns them and are not sorted here.
                SortGameList()

                ' With JustList the call ends here, with GameList filled and sorted and no rows
                ' touched.
                If JustList Then Exit Sub
            End If

' Entered either after an .xml load or from the no-.xml prompt with an empty GameList. This scan
' appends every file that has no matching entry.
TryAgain:


            Dim HasAutoAdded As Boolean = False

            A = -1


            ' Same conditions as the first scan: AutoAddTables on in the GameManager section, Sys
            ' equal to File ignoring case, and an existing TablePath.
            If IsON(INI.ReadString("GameManager", "AutoAddTables", "true")) = True Then
                If LCase(Sys) = LCase(File) Then
                    If SafeDirectoryExists(INI.ReadString(IniSysName, "TablePath", "")) = True Then
                        Dim filelist() As String
                        If LCase(LastSysSection) = "mfme" Then
                            filelist = GetAllFiles(INI.ReadString(IniSysName, "TablePath", ""), "*.gam")
                        Else
                            ' The MESS choice here uses IsaMESSSystem, which was worked out from
                            ' the same SystemType value.
                            If IsaMESSSystem = True Then
                                filelist = GetAllFiles(INI.ReadString(IniSysName, "TablePath", ""), "*.exe")
                            Else
                                filelist = Directory.GetFiles(INI.ReadString(IniSysName, "TablePath", ""))
                            End If
                        End If

                        For Each FoundFile As String In filelist
                            ' Per file this keeps the lowercase extension, the lowercase name
                            ' without extension, the lowercase file name with extension, the
                            ' lowercase full path, and the original-case name used for new
                            ' entries.
                            Dim thefile As String = Trim(LCase(Replace(Path.GetExtension(FoundFile), ".", "")))
                            Dim filenameonly As String = Trim(LCase(Path.GetFileNameWithoutExtension(FoundFile)))
                            Dim filenameonly2 As String = Trim(Path.GetFileNameWithoutExtension(FoundFile))
                            Dim filenameonly3 As String = Trim(LCase(Path.GetFileName(FoundFile)))
                            Dim fullfilename As String = Trim(LCase(FoundFile))
                            Dim exists As Boolean = False
                            ' A table file matches an entry whose trimmed, lowercased RomName
                            ' equals the file name with or without extension, or ShortVersion. The
                            ' comparison is made directly or after DecodeXML of those forms, and
                            ' the first match ends the search.
                            If thefile = "vpt" Or thefile = "vpx" Or thefile = "fpt" Then
                                Dim rom As String
                                Dim x As Integer
                                Dim HasVersion As String
                                Dim ShortVersion As String
                                For I As Integer = 0 To Ubound(GameList)
                                    rom = LCase(Trim(GameList(I).RomName))
                                    ' ShortVersion is the file name up to its last dot, provided
                                    ' that dot is neither the first nor the last character. For
                                    ' example, "space.vpx" gives "space", while ".vpx" stays
                                    ' ".vpx".
                                    x = InStrRev(filenameonly3, ".")
                                    ShortVersion = filenameonly3
                                    If x > 1 And x < Len(filenameonly3) Then
                                        ShortVersion = Mid(ShortVersion, 1, x - 1)
                                    End If
                                    HasVersion = Mid(LCase(rom), 1, 1)
                                    Dim Compare As Boolean = HasVersion = "x" And Mid(LCase(ShortVersion), 1, 1) = "x"
                                    If rom = filenameonly3 Or rom = filenameonly Or rom = ShortVersion Then
                                        exists = True
                                        Exit For
                                    ElseIf rom = DecodeXML(filenameonly3) OrElse rom = DecodeXML(filenameonly) OrElse rom = DecodeXML(ShortVersion) Then
                                        exists = True
                                        Exit For
                                    End If

                                Next
                            Else
                                ' Other extensions count as present, with two exceptions: .zip,
                                ' .rar, .7z and .gam files for "mfme", and .exe files for MESS
                                ' systems. Those also accept a RomName equal to the full path,
                                ' which is how such entries are stored when appended below.
                                exists = True
                                If LCase(LastSysSection) = "mfme" Then
                                    If thefile = "zip" Or thefile = "rar" Or thefile = "7z" Or thefile = "gam" Then
                                        exists = False
                                        Dim rom As String
                                        Dim x As Integer
                                        Dim HasVersion As String
                                        Dim ShortVersion As String
                                        For I As Integer = 0 To Ubound(GameList)
                                            rom = LCase(Trim(GameList(I).RomName))
                                            x = InStrRev(filenameonly3, ".")
                                            ShortVersion = filenameonly3
                                            If x > 1 And x < Len(filenameonly3) Then
                                                ShortVersion = Mid(ShortVersion, 1, x - 1)
                                            End If
                                            HasVersion = Mid(LCase(rom), 1, 1)
                                            Dim Compare As Boolean = HasVersion = "x" And Mid(LCase(ShortVersion), 1, 1) = "x"
                                            If rom = filenameonly3 Or rom = fullfilename Or rom = filenameonly Or rom = ShortVersion Then
                                                exists = True
                                                Exit For
                                            ElseIf rom = DecodeXML(filenameonly3) OrElse rom = DecodeXML(filenameonly) OrElse rom = DecodeXML(ShortVersion) Then
                                                exists = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Else
                                    If IsaMESSSystem = True Then
                                        If thefile = "exe" Then
                                            exists = False
                                            Dim rom As String
                                            Dim x As Integer
                                            Dim HasVersion As String
                                            Dim ShortVersion As String
                                            For I As Integer = 0 To Ubound(GameList)
                                                rom = LCase(Trim(GameList(I).RomName))
                                                x = InStrRev(filenameonly3, ".")
                                                ShortVersion = filenameonly3
                                                If x > 1 And x < Len(filenameonly3) Then
                                                    ShortVersion = Mid(ShortVersion, 1, x - 1)
                                                End If
                                                HasVersion = Mid(LCase(rom), 1, 1)
                                                Dim Compare As Boolean = HasVersion = "x" And Mid(LCase(ShortVersion), 1, 1) = "x"
                                                If rom = filenameonly3 Or rom = fullfilename Or rom = filenameonly Or rom = ShortVersion Then
                                                    exists = True
                                                    Exit For
                                                ElseIf rom = DecodeXML(filenameonly3) OrElse rom = DecodeXML(filenameonly) OrElse rom = DecodeXML(ShortVersion) Then
                                                    exists = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            End If

                            ' Any file still unmatched is appended. The prompt appears at most
                            ' once per call. No stops the scan with nothing appended, but the
                            ' method still goes on to build rows for the existing list.
                            If exists = False Then
                                If ActuallyAddedRomsToList = False Then
                                    ActuallyAddedRomsToList = True
                                    Timer1.Enabled = False
                                    If MsgBox("New or missing tables have been detected." & vbNewLine & "Do you wish to add them?", MsgBoxStyle.YesNo, "Add new tables") <> MsgBoxResult.Yes Then
                                        Timer1.Enabled = True
                                        Exit For
                                    End If
                                    Timer1.Enabled = True
                                End If

                                ' startat keeps where the appended block begins; only the first
                                ' append sets it.
                                If HasAutoAdded = False Then
                                    startat = Ubound(GameList) + 1
                                End If
                                HasAutoAdded = True

                                ' Grows the array by one. GameName and RomName start as the file
                                ' name without extension in its original case, and the Hide flags
                                ' and Enabled default to True as for parsed entries. System is
                                ' left unset on these entries.
                                ReDim Preserve GameList(UBound(GameList) + 1)
                                GameList(UBound(GameList)).GameName = filenameonly2
                                GameList(UBound(GameList)).RomName = filenameonly2
                                GameList(UBound(GameList)).Enabled = True
                                GameList(UBound(GameList)).HideBackglass = True
                                GameList(UBound(GameList)).HideDMD = True
                                GameList(UBound(GameList)).HideTopper = True

                                ' X3 collects candidate titles for the IPDB lookup: the raw name,
                                ' then the name with underscores as spaces. For systems that are
                                ' neither "mfme" nor MESS, X2 is cut before "(" or "[" and then
                                ' before each listed marker in turn, and every cut form is added.
                                ' Each test works on X2 as already cut, so the cuts accumulate.
                                ' For example, "Space_Ace_VPX_1.2" adds "Space Ace" because "vpx"
                                ' is found at position 11.
                                Dim X As String = filenameonly2
                                Dim X3 As New ArrayList
                                X3.Add(X)
                                X3.Add(Trim(Replace(X, "_", " ")))
                                Dim X2 As String = X
                                If LCase(LastSysSection) <> "mfme" And IsaMESSSystem = False Then
                                    If InStr(X2, "(") > 1 Then
                                        X2 = Trim(Mid(X2, 1, InStr(X2, "(") - 1))
                                    End If
                                    If InStr(X2, "[") > 1 Then
                                        X2 = Trim(Mid(X2, 1, InStr(X2, "[") - 1))
                                    End If
                                    X3.Add(X2)
                                    X3.Add(Trim(Replace(X2, "_", " ")))
                                    ' A marker must be found after the first character, and once a
                                    ' cut happens X2 holds spaces instead of underscores. Markers
                                    ' without a leading space, such as "dof", "v1" or "9.", also
                                    ' match inside words; for example, "Endofworld" is cut to
                                    ' "En".
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), " fs") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), " fs") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), " nightmod") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), " nightmod") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), "vpx") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), "vpx") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), "vp9") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), "vp9") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), " hd") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), " hd") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), " night") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), " night") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), " mod ") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), " mod ") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), "dof") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), "dof") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), "vp10") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), "vp10") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), "b2s") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), "b2s") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), "v0") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), "v0") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), "v1") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), "v1") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), "v2") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), "v2") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), "9.") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), "9.") - 1))
                                        X3.Add(X2)
                                    End If
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), "10.") > 1 Then
                                        X2 = Trim(Mid(Trim(Replace(X2, "_", " ")), 1, InStr(Trim(Replace(LCase(X2), "_", " ")), "10.") - 1))
                                        X3.Add(X2)
                                    End If
                                End If

                                If LCase(LastSysSection) <> "mfme" And IsaMESSSystem = False Then
                                    ' If X2 has ", the" after its first character, each candidate
                                    ' present when the loop starts that contains ", the" gets two
                                    ' added forms: one without it and one starting with "the ".
                                    ' Otherwise, if "the " appears anywhere, each such candidate
                                    ' gets a form without it and one ending in ", the". The loop
                                    ' bound is fixed when the loop starts, so added forms are not
                                    ' revisited, and all added forms are lowercase. For example,
                                    ' "The Machine" adds "machine" and "machine, the".
                                    If InStr(LCase(Trim(Replace(X2, "_", " "))), ", the") > 1 Then
                                        For I As Integer = 0 To X3.Count - 1

                                            Dim strtocom As String = X3(I).ToString
                                            If InStr(LCase(Trim(Replace(strtocom, "_", " "))), ", the") > 1 Then
                                                X3.Add(Trim(Replace(LCase(strtocom), ", the", "")))
                                                X3.Add(Trim("the " & (Trim(Replace(LCase(strtocom), ", the", "")))))
                                            End If
                                        Next
                                    ElseIf InStr(LCase(Trim(Replace(X2, "_", " "))), "the ") > 0 Then
                                        For I As Integer = 0 To X3.Count - 1

                                            Dim strtocom As String = X3(I).ToString
                                            If InStr(LCase(Trim(Replace(strtocom, "_", " "))), "the ") > 0 Then
                                                X3.Add(Trim(Replace(LCase(strtocom), "the ", "")))
                                                X3.Add(Trim(Trim(Replace(LCase(strtocom), "the ", "")) & ", the"))
                                            End If
                                        Next
                                    End If
                                End If


                                ' The last cut form with underscores as spaces is added at the
                                ' end. For "mfme" and MESS systems X2 is still the raw name, so
                                ' this adds the underscore-free name again.
                                X3.Add(Trim(Replace(X2, "_", " ")))

                                ' Passes over IPDBListByRating are tried in order until one finds
                                ' a match. Entries with an empty Name are skipped, and the first
                                ' entry in array order that equals any candidate wins. The first
                                ' pass compares against "Name (Manufacturer Year)" ignoring case,
                                ' so a file named after that exact form matches directly.
                                Dim FoundReal As Boolean = False
                                ' Each search loop exits right after FoundReal becomes True, so vn
                                ' then holds the matched entry. It is read only when FoundReal is
                                ' True.
                                Dim vn As IPDBGameInfo
                                If LCase(LastSysSection) <> "mfme" And IsaMESSSystem = False Then
                                    For J As Integer = 0 To Ubound(IPDBListByRating)
                                        If IPDBListByRating(J).Name <> "" Then
                                            vn = IPDBListByRating(J)
                                            For Each z As String In X3
                                                If LCase(z) = LCase(vn.Name & " (" & vn.Manufacturer & " " & vn.Year & ")") Then
                                                    FoundReal = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        If FoundReal = True Then Exit For
                                    Next


                                    ' This pass compares candidates with the bare Name, ignoring
                                    ' case.
                                    If FoundReal = False Then
                                        For J As Integer = 0 To Ubound(IPDBListByRating)
                                            If IPDBListByRating(J).Name <> "" Then
                                                vn = IPDBListByRating(J)
                                                For Each z As String In X3
                                                    If LCase(z) = LCase(vn.Name) Then
                                                        FoundReal = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            If FoundReal = True Then Exit For
                                        Next
                                    End If

                                    If FoundReal = False Then
                                        For J As Integer = 0 To Ubound(IPDBListByRating)
                                            If IPDBListByRating(J).Name <> "" Then
                                                vn = IPDBListByRating(J)
                                                For Each z As String In X3
                                                    If LCase(z) = LCase(vn.Name) Then
                                                        FoundReal = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            If FoundReal = True Then Exit For
                                        Next
                                    End If

                                    ' This pass removes spaces and the characters - : , . ' / \ !
                                    ' from both sides before comparing, ignoring case. For
                                    ' example, "Space-Ace!" and "space ace" both become
                                    ' "spaceace".
                                    If FoundReal = False Then
                                        For J As Integer = 0 To Ubound(IPDBListByRating)
                                            If IPDBListByRating(J).Name <> "" Then
                                                vn = IPDBListByRating(J)
                                                For Each z As String In X3
                                                    If LCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(z, " ", ""), "-", ""), ":", ""), ",", ""), ".", ""), "'", ""), "/", ""), "\", ""), "!", "")) = LCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(vn.Name, " ", ""), "-", ""), ":", ""), ",", ""), ".", ""), "'", ""), "/", ""), "\", ""), "!", "")) Then
                                                        FoundReal = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            If FoundReal = True Then Exit For
                                        Next
                                    End If

                                    ' The last pass puts "the" in front of the stripped candidate,
                                    ' so a file called "Machine" matches an IPDB name "The
                                    ' Machine" ("themachine").
                                    If FoundReal = False Then
                                        For J As Integer = 0 To Ubound(IPDBListByRating)
                                            If IPDBListByRating(J).Name <> "" Then
                                                vn = IPDBListByRating(J)
                                                For Each z As String In X3
                                                    If "the" & LCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(z, " ", ""), "-", ""), ":", ""), ",", ""), ".", ""), "'", ""), "/", ""), "\", ""), "!", "")) = LCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(vn.Name, " ", ""), "-", ""), ":", ""), ",", ""), ".", ""), "'", ""), "/", ""), "\", ""), "!", "")) Then
                                                        FoundReal = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            If FoundReal = True Then Exit For
                                        Next
                                    End If

                                    ' A match replaces the display name with "Name (Manufacturer
                                    ' Year)" and copies the manufacturer, type and year. RomName
                                    ' keeps the file name.
                                    If FoundReal = True Then
                                        GameList(UBound(GameList)).GameName = vn.Name & " (" & vn.Manufacturer & " " & vn.Year & ")"
                                        GameList(UBound(GameList)).Manufacturer = vn.Manufacturer
                                        GameList(UBound(GameList)).Type = vn.GameType
                                        GameList(UBound(GameList)).year = vn.Year
                                    End If

                                End If


                                ' Stripped names follow the parser's "(" and "[" rule. For "mfme",
                                ' underscores in GameName become spaces and the text inside the
                                ' first parentheses becomes Manufacturer. For example,
                                ' "Fruit_Machine_(Maker)" gives GameName "Fruit Machine (Maker)",
                                ' Manufacturer "Maker" and StrippedGameName "Fruit Machine".
                                A = UBound(GameList)
                                GameList(A).StrippedRomName = GameList(A).RomName
                                If InStr(GameList(A).StrippedRomName, "(") > 2 Then
                                    GameList(A).StrippedRomName = Trim(Mid(GameList(A).StrippedRomName, 1, InStr(GameList(A).StrippedRomName, "(") - 1))
                                End If
                                If InStr(GameList(A).StrippedRomName, "[") > 2 Then
                                    GameList(A).StrippedRomName = Trim(Mid(GameList(A).StrippedRomName, 1, InStr(GameList(A).StrippedRomName, "[") - 1))
                                End If
                                If LCase(LastSysSection) = "mfme" Then
                                    GameList(A).GameName = Replace(GameList(A).GameName, "_", " ")
                                End If
                                GameList(A).StrippedGameName = GameList(A).GameName
                                If InStr(GameList(A).StrippedGameName, "(") > 2 Then
                                    If LCase(LastSysSection) = "mfme" Then
                                        Dim st As Integer = InStr(GameList(A).StrippedGameName, "(")
                                        If st < Len(GameList(A).StrippedGameName) Then
                                            st += 1
                                            Dim en As Integer = InStr(st, GameList(A).StrippedGameName, ")")
                                            If en > st Then
                                                GameList(A).Manufacturer = Mid(GameList(A).StrippedGameName, st, en - st)
                                            End If
                                        End If
                                    End If
                                    GameList(A).StrippedGameName = Trim(Mid(GameList(A).StrippedGameName, 1, InStr(GameList(A).StrippedGameName, "(") - 1))
                                End If
                                If InStr(GameList(A).StrippedGameName, "[") > 2 Then
                                    GameList(A).StrippedGameName = Trim(Mid(GameList(A).StrippedGameName, 1, InStr(GameList(A).StrippedGameName, "[") - 1))
                                End If

                                ' "mfme" and MESS entries store the full file path as RomName.
                                ' This happens after the stripped rom name was taken from the bare
                                ' name, and the scans above match these entries by that full path.
                                If LCase(LastSysSection) = "mfme" Or IsaMESSSystem = True Then
                                    GameList(A).RomName = FoundFile
                                End If


                            End If

                        Next
                    End If

                End If


            End If

            ' Wheel images are looked up under media\Sys\wheel images, stopping at the first
            ' non-empty result. The order is the rom names as .gif, then as .png, then the game
            ' names as .gif, then as .png. Rom names go through SafeGetFilename first; game names
            ' are passed as they are.
            Dim imagepath As String = ApplicationStartupPath & "\media\" & Sys & "\wheel images\"
            For I As Integer = 0 To UBound(GameList)
                GameList(I).Wheel = FindFile(imagepath, SafeGetFilename(GameList(I).RomName), SafeGetFilename(GameList(I).StrippedRomName), ".gif")
                If GameList(I).Wheel = "" Then
                    GameList(I).Wheel = FindFile(imagepath, SafeGetFilename(GameList(I).RomName), SafeGetFilename(GameList(I).StrippedRomName), ".png")
                End If
                If GameList(I).Wheel = "" Then
                    GameList(I).Wheel = FindFile(imagepath, GameList(I).GameName, GameList(I).StrippedGameName, ".gif")
                End If
                If GameList(I).Wheel = "" Then
                    GameList(I).Wheel = FindFile(imagepath, GameList(I).GameName, GameList(I).StrippedGameName, ".png")
                End If
            Next

            ' Layout on both panels is suspended until every row has been added.
            Dim CTLCOunt As Integer
            PanelList.SuspendLayout()
            PanelHidden.SuspendLayout()
            ' y starts at 12 here, and each row placed below advances it by that row's height
            ' minus one.
            y = 12

            CTLCOunt = 0
            A = -1

            For I As Integer = 0 To UBound(GameList)


                A += 1
                CTLCOunt += 1

                ' Each row is named "n" plus its GameList index; the end of the method finds the
                ' last row by that name.
                Dim cu As New UserControl1
                cu.Name = "n" & I.ToString
                cu.AlternateEXE = GameList(I).AlternateExe
                cu.SendKeysOnStart = GameList(I).SendKeysOnStart
                cu.SendKeysOnExit = GameList(I).SendKeysOnExit
                cu.txtDesc.Text = GameList(I).GameName
                cu.txtGame.Text = GameList(I).RomName
                cu.txtManu.Text = GameList(I).Manufacturer
                cu.txtType.Text = GameList(I).Type
                cu.txtYear.Text = GameList(I).year

                ' Rows whose System is "pinball fx3" or "pinball fx2", or "pinball arcade" with
                ' interface version 2 to 4, get a "JxK" grid dropdown instead of the ROM button.
                ' The list is 12 by 34 (408 items) for "pinball arcade" and 15 by 15 (225 items)
                ' otherwise. The first number runs fastest, so "3x2" sits at index 15 + 2 = 17 in
                ' the 15 by 15 list. Entries appended by the folder scan have no System, so they
                ' take the last branch.
                If LCase(GameList(I).System) = "pinball fx3" Or LCase(GameList(I).System) = "pinball fx2" Or ((PinballArcadeInterfaceVersion = 2 Or PinballArcadeInterfaceVersion = 3 Or PinballArcadeInterfaceVersion = 4) And LCase(GameList(I).System) = "pinball arcade") Then
                    cu.DropGrid.Visible = True
                    cu.cmdROM.Visible = False
                    'pinball fx3, pinball fx2, pinball arcade (interface 2 to 4 only)
                    If LCase(GameList(I).System) = "pinball arcade" Then
                        For K As Integer = 1 To 34
                            For J As Integer = 1 To 12
                                cu.DropGrid.Items.Add(J.ToString & "x" & K.ToString)
                            Next
                        Next
                    Else
                        For K As Integer = 1 To 15
                            For J As Integer = 1 To 15
                                cu.DropGrid.Items.Add(J.ToString & "x" & K.ToString)
                            Next
                        Next
                    End If

                    ' The item whose text equals the stored Grid is selected; an unknown or empty
                    ' Grid leaves index 0, "1x1".
                    cu.DropGrid.SelectedIndex = 0
                    For J As Integer = 0 To cu.DropGrid.Items.Count - 1
                        If cu.DropGrid.Items(J).ToString = GameList(I).Grid Then
                            cu.DropGrid.SelectedIndex = J
                            Exit For
                        End If
                    Next
                    cu.cmdImportB2S.Visible = False
                    cu.CmdImpRom.Visible = False
                ElseIf LCase(GameList(I).System) = "pinball arcade" Then
                    ' "pinball arcade" under any other interface version gets plain numbers 1 to
                    ' 99, matched against Grid the same way.
                    cu.DropGrid.Visible = True
                    cu.cmdROM.Visible = False
                    'pinball arcade for all others
                    For J As Integer = 1 To 99
                        cu.DropGrid.Items.Add(J.ToString)
                    Next

                    cu.DropGrid.SelectedIndex = 0
                    For J As Integer = 0 To cu.DropGrid.Items.Count - 1
                        If cu.DropGrid.Items(J).ToString = GameList(I).Grid Then
                            cu.DropGrid.SelectedIndex = J
                            Exit For
                        End If
                    Next
                    cu.cmdImportB2S.Visible = False
                    cu.CmdImpRom.Visible = False
                Else
                    ' Other systems keep the grid hidden. cmdROM shows the stored ROM as its text
                    ' and is made visible only when VPinMAMERomPath is set; otherwise its
                    ' visibility is left as it is. CmdImpRom is hidden when VPinMAMERomPath2 is
                    ' empty, and "future pinball" rows lose both import buttons.
                    cu.DropGrid.Visible = False

                    'pinmame and others
                    If GameList(I).ROM <> "" Then
                        cu.cmdROM.Text = GameList(I).ROM
                    End If

                    If VPinMAMERomPath <> "" Then
                        cu.cmdROM.Visible = True
                    End If


                    If LCase(GameList(I).System) <> "future pinball" And LCase(GameList(I).System) <> "futurepinball" Then 'all others



                        If VPinMAMERomPath2 = "" Then
                            cu.CmdImpRom.Visible = False
                        End If
                    Else
                        'fp tables
                        cu.cmdImportB2S.Visible = False
                        cu.CmdImpRom.Visible = False
                    End If


                End If

                ' Enabled follows Visible for the grid and the ROM button. When cmdImportB2S is
                ' still visible, cmdImportTable is shown too and CmdImpRom reappears if
                ' VPinMAMERomPath2 is set. Otherwise all three import buttons are hidden.
                If cu.DropGrid.Visible = True Then
                    cu.DropGrid.Enabled = True
                Else
                    cu.DropGrid.Enabled = False
                End If

                If cu.cmdROM.Visible = True Then
                    cu.cmdROM.Enabled = True
                Else
                    cu.cmdROM.Enabled = False
                End If

                If cu.cmdImportB2S.Visible = True Then
                    cu.cmdImportB2S.Enabled = True
                    cu.cmdImportB2S.Visible = True
                    cu.cmdImportTable.Visible = True

                    If VPinMAMERomPath2 <> "" Then
                        cu.CmdImpRom.Visible = True
                    End If

                Else
                    cu.cmdImportB2S.Enabled = False
                    cu.cmdImportB2S.Visible = False
                    cu.cmdImportTable.Visible = False
                    cu.CmdImpRom.Visible = False
                End If

                ' Rating maps to a dropdown index: 0 goes to index 0, -1 to index 1, and 1 to 5 to
                ' indexes 2 to 6. For example, a rating of 3 selects index 4.
                Select Case GameList(I).Rating
                    Case -1
                        cu.DropRating.SelectedIndex = 1
                    Case 0
                        cu.DropRating.SelectedIndex = 0
                    Case Else
                        cu.DropRating.SelectedIndex = GameList(I).Rating + 1
                End Select

                cu.chkHideDMD.Checked = GameList(I).HideDMD
                cu.chkHideTopper.Checked = GameList(I).HideTopper
                cu.chkHideBackGlass.Checked = GameList(I).HideBackglass
                cu.chkEnabled.Checked = GameList(I).Enabled
                cu.Left = 10
                ' Rows are made at least as wide as the panel minus 38 pixels.
                If cu.Width < PanelList.Width - 38 Then cu.Width = PanelList.Width - 38

                ' The wheel file is read fully into memory before decoding, so the file itself is
                ' not held open. The image is shown at 1/4.2 of its size; for example, 420 by 210
                ' becomes 100 by 50. Any failure leaves the row without a picture.
                If GameList(I).Wheel <> "" Then
                    If FindFileExists(GameList(I).Wheel) = True Then
                        Try
                            Dim newbmp As Bitmap = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(GameList(I).Wheel)))
                            Dim themx As Integer = CInt(newbmp.Width / 4.2)
                            Dim themy As Integer = CInt(newbmp.Height / 4.2)
                            Dim resized As New Bitmap(themx, themy)
                            Dim g As Graphics = Graphics.FromImage(resized)
                            g.DrawImage(newbmp, New Rectangle(0, 0, resized.Width, resized.Height))
                            cu.PictureBox1.Image = resized
                            g.Dispose()
                            newbmp.Dispose()
                            newbmp = Nothing
                        Catch

                        End Try
                    End If
                End If

                ' Only rows whose y is within the panel height plus one row step are placed now,
                ' and LastGoodY records the last such position. The rest are hidden at Top -200
                ' and Timer1 is restarted. ValidateGame runs for every row either way. ctheight
                ' here is the step measured on the previous row.
                If y <= PanelList.Height + (ctheight + 12) Then
                    cu.Top = y
                    LastGoodY = y
                    ValidateGame(SafeGetFilename(GameList(I).RomName), GameList(I).GameName, cu)
                Else
                    ValidateGame(SafeGetFilename(GameList(I).RomName), GameList(I).GameName, cu)
                    cu.Top = -200
                    cu.Visible = False
                    Timer1.Enabled = False
                    Timer1.Enabled = True
                End If

                ' Every row gets an invisible copy, named with "copy" appended, made through
                ' CreateCopy and kept in PanelHidden.
                Dim cu2 As New UserControl1

                cu.CreateCopy(cu2, cu.Name & "copy")

                cu2.Visible = False

                PanelHidden.Controls.Add(cu2)

                ' If adding the row to the panel throws, the row is disposed and the loop stops,
                ' so later games get no row. The hidden copy has already been added by then.
                Try
                    PanelList.Controls.Add(cu)
                Catch
                    Try
                        cu.Dispose()
                    Catch

                    End Try
                    Exit For
                End Try

                ' The next row starts one pixel above the bottom of this one, so neighbouring rows
                ' overlap by one pixel; ctheight keeps that step.
                y += cu.Height
                y -= 1
                ctheight = cu.Height - 1
            Next

            ' A scrollbar is added only when the rows plus two row steps exceed the panel height,
            ' and Maximum is that overflow. For example, y 1000, ctheight 60 and a 500-pixel panel
            ' give 618. Dragging reaches at most Maximum - LargeChange + 1, which is 539 here,
            ' while code can set Maximum itself.
            If y + ((ctheight - 1) * 2) - PanelList.Height > 0 Then
                vScrollBar1 = New VScrollBar
                vScrollBar1.Dock = DockStyle.Right
                vScrollBar1.Minimum = 0
                vScrollBar1.Maximum = (y + ((ctheight - 1) * 2)) - PanelList.Height
                vScrollBar1.SmallChange = 40
                vScrollBar1.LargeChange = 80
                AddHandler vScrollBar1.ValueChanged, AddressOf VSCROLLEvent
                PanelList.Controls.Add(vScrollBar1)
            End If

            ' Building the rows does not count as an edit, so ChangesMade is cleared before layout
            ' resumes.
            ChangesMade = False
            PanelList.ResumeLayout()
            PanelHidden.ResumeLayout()

            ' After the folder scan appended entries, the view is moved to the last row, and then
            ' ChangesMade is set so the new entries count as unsaved. L is always True, so this
            ' runs whenever something was appended.
            If HasAutoAdded = True Then
                Timer1.Enabled = False
                Timer1.Enabled = True
                ChangesMade = False
                ChangesMadeNotComplete = False
                ChangesMade = False
                ChangesMadeNotComplete = False

                Dim L As Boolean = startat > UBound(GameList) - 40 Or 1 = 1
                If L = True Then
                    Timer1.Enabled = False
                    Application.DoEvents()

                    ' Controls that are not UserControl1, such as the scrollbar, fail the CType
                    ' and are skipped through the empty Catch.
                    For Each C As Control In PanelList.Controls
                        Try
                            If CType(C, UserControl1).Name = "n" & UBound(GameList).ToString Then
                                PanelList.ScrollControlIntoView(C)
                                Exit For
                            End If
                        Catch

                        End Try
                    Next

                    Application.DoEvents()


                    If vScrollBar1 IsNot Nothing Then
                        ' Setting Value raises ValueChanged to VSCROLLEvent, and the DoEvents
                        ' calls let that take effect before the flags below are set.
                        vScrollBar1.Value = vScrollBar1.Maximum
                        Application.DoEvents()
                    End If
                    Application.DoEvents()

                    ' ChangesMade is set only after the message pumping above, and Timer1 resumes.
                    ChangesMade = True
                    Timer1.Enabled = True

                End If
            End If

        End If
    End Sub

End Class
