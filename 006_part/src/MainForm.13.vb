Imports System.IO
Imports System.Threading

Partial Public Class MainForm

#Region "PinupPlayer Operations"

    ' Loads the group files and links each group to the databases it lists
    Public Sub LoadGroups()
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
        ReDim aji(60)
        Dim tmp_GroupList() As GroupInfo
        ReDim tmp_GroupList(60)
        i2 = -1 'Next array value to use
        Dim files() As String = Directory.GetFiles(AppPaths.amt & "\Databases\Groups", "*.xml")
        For Each FF As String In files
            ' Each file adds at most one group, so at most 52 groups (indexes 0 to 51) are taken.
            ' tmp_GroupList has 61 slots.
            If i2 > 50 Then
                Exit For
            End If
            rdr = File.OpenText(FF)
            Do While rdr.EndOfStream = False
                s1 = rdr.ReadLine
                x = TextHelper.z(TextHelper.ab(s1), "<group")
                If x > 0 Then
                    'Split the name field
                    x = TextHelper.y(x, TextHelper.ab(s1), "name")
                    If x > 0 Then
                        x = TextHelper.y(x, TextHelper.ab(s1), "=")
                        If x > 0 Then
                            x = TextHelper.y(x, TextHelper.ab(s1), """") 'Start of value
                            If x > 0 Then
                                x += 1
                                x2 = TextHelper.y(x, TextHelper.ab(s1), """") 'End of value
                                If x2 > 0 Then
                                    i2 += 1
                                    s2 = TextHelper.af(s1, x, x2 - x)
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
        t = New String(aja.Count - 1) {}
        For i = 0 To aja.Count - 1
            t(i) = TextHelper.ab(aja(i).ToString)
        Next
        Array.Sort(t) 'Need to sort for "BinarySearch"

        'Each group file lists databases we need to add to the group array
        'Step through each group file and add its databases to the group's array
        For i = 0 To i2
            'Read database file into string array
            rdr = File.OpenText(tmp_GroupList(i).a)
            array_temp = TextHelper.ai(rdr.ReadToEnd, TextHelper.aqe)
            rdr.Close()

            ' x counts the matches for this group only and restarts at -1 for each group file.
            x = -1
            For Each s3 In array_temp
                x2 = TextHelper.z(TextHelper.ab(s3), "<database>")
                If x2 > 0 Then
                    'Split the name field
                    x2 = TextHelper.y(x2, TextHelper.ab(s3), ">") 'Start of value
                    n = TextHelper.y(x2, TextHelper.ab(s3), "<") 'End of value
                    ' There must be at least one character between ">" and "<"; an empty database
                    ' tag is ignored.
                    If n > x2 + 1 Then
                        x2 += 1
                        s1 = TextHelper.af(s3, x2, n - x2)
                        s1 = TextHelper.ag(TextHelper.ak(s1), "/", "\")
                        'Strip a leading backslash
                        If TextHelper.aa(s1) > 1 Then If TextHelper.af(s1, 1, 1) = "\" Then s1 = TextHelper.ae(s1, 2)
                        'Make sure we trimmed any trailing ".xml" (just in case)
                        If TextHelper.aa(s1) > 4 Then If TextHelper.ab(TextHelper.ah(s1, 4)) = ".xml" Then s1 = TextHelper.af(s1, 1, TextHelper.aa(s1) - 4)

                        ' s2 keeps the bare name stored in the group. s1 becomes a full path used
                        ' only for the lookup, e.g. "Full Tilt" is looked up as AppPaths.amt &
                        ' "\Databases\Full Tilt.xml".
                        s2 = s1
                        'Should be just a filename like "Full Tilt"
                        'Add databases path+filename
                        s1 = TextHelper.ab(AppPaths.amt & "\Databases\" & s1 & ".xml")
                        Dim bDidMatch As Boolean = False
                        ' The key goes through TextHelper.ab just as the entries of t did, so both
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
            If TextHelper.ar(tmp_GroupList(i).c) >= 0 Then
                q += 1
                aji(q).b = tmp_GroupList(i).b
                aji(q).a = tmp_GroupList(i).a
                ReDim aji(q).c(TextHelper.ar(tmp_GroupList(i).c))
                sAdd = ""
                Array.Copy(tmp_GroupList(i).c, aji(q).c, TextHelper.ar(tmp_GroupList(i).c) + 1)
                ' Reusing i2 here is harmless to the outer loop: a VB For loop reads its end value
                ' (i2) once, before the first pass, so the group count it walks is fixed.
                For i2 = 0 To TextHelper.ar(aji(q).c)
                    sAdd = TextHelper.ab(aji(q).c(i2).a)
                    For x = 0 To TextHelper.ar(kh)
                        'Find all database names and add the group
                        If kh(x).af <> "" Then
                            If TextHelper.ab(kh(x).a) = sAdd Then
                                kh(x).af = tmp_GroupList(i).b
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
            ReDim tmp((TextHelper.ar(kh)) + (q + 1))
            For i = 0 To TextHelper.ar(kh)
                tmp(i) = kh(i).af
            Next
            For i = 0 To q
                tmp((TextHelper.ar(kh)) + (i + 1)) = aji(i).b
            Next
            ' Sorting puts equal names next to each other, so comparing with the previous name
            ' removes duplicates. Empty names are dropped.
            Array.Sort(tmp)
            Dim lstCount As Integer = -1
            ' At most 501 distinct names fit here.
            ReDim akv(500)
            Dim lastName As String = ""
            For i = 0 To TextHelper.ar(tmp)
                If tmp(i) <> "" AndAlso tmp(i) <> lastName Then
                    lstCount += 1
                    akv(lstCount) = tmp(i)
                    lastName = tmp(i)
                End If
            Next
            ' With no names, lstCount stays -1 and akv becomes empty.
            ReDim Preserve akv(lstCount)
        End If
        ' With no linked group, q is -1 and aji ends up empty.
        ReDim Preserve aji(q)
    End Sub

    ' Saves the specified high score to the database.
    Private Sub SaveHighScores(ByVal strScore As String)
        Dim dayOfYear As String

        ' An empty score changes nothing, not even the entry refresh.
        If strScore = "" Then
            Exit Sub
        End If

        Dim bIsVPX As Boolean = False
        Dim bIsFuturePin As Boolean = False

        Select Case jr.GetInt(kh(lg).t, "SystemType", 0)
            Case 1
                bIsVPX = True
            Case 2
                bIsFuturePin = True
        End Select
        Dim sSysName As String = kh(lg).t
        If TextHelper.ab(sSysName) = TextHelper.ab("Pinball FX2") Then
            sSysName = "PinballFX2"
        End If
        If TextHelper.ab(sSysName) = TextHelper.ab("Pinball FX3") Then
            sSysName = "PinballFX3"
        End If
        If TextHelper.ab(sSysName) = TextHelper.ab("Pinball Arcade") Then
            sSysName = "PinballArcade"
        End If
        Dim strFile As String = AppPaths.av(TextHelper.ag(kh(lg).t & "_" & kh(lg).w, " ", "_"))
        Dim strPath As String = ""
        ' Every system that is not "visualpinball" or SystemType 1 writes into the Future Pinball
        ' folder.
        If TextHelper.ab(kh(lg).t) = "visualpinball" OrElse bIsVPX Then
            strPath = AppPaths.amt & "\High Scores\Visual Pinball"
        Else
            strPath = AppPaths.amt & "\High Scores\Future Pinball"
        End If
        strPath = strPath & "\" & AppPaths.au(kh(lg).w) & ".txt"
        Try
            ' CreateText replaces any earlier score file for this table.
            Dim strWriter As StreamWriter = File.CreateText(strPath)
            strWriter.Write(strScore)
            strWriter.Flush()
            strWriter.Close()
            Try
                strWriter.Dispose()
                strWriter = Nothing
            Catch
            End Try

            'Look for a high score or multiple high scores
            Dim s() As String = TextHelper.ai(strScore, TextHelper.aqe)
            Dim HSA As New ArrayList() 'High score arraylist
            For Each SL As String In s
                ' Lines of four characters or fewer cannot hold a name and a score and are
                ' skipped.
                If TextHelper.aa(SL) <= 4 Then
                    Continue For
                End If
                Dim st2() As String = TextHelper.ai(SL, " ")
                If TextHelper.ar(st2) <= 0 Then Continue For
                Dim value As String = TextHelper.ag(st2(TextHelper.ar(st2)), ",", "")
                If TextHelper.aj(value) And value <> "" Then
                    Dim n As Long = 0
                    Try
                        n = Long.Parse(value)
                        Dim sTemp2 As String = ""
                        Dim iStartIndex As Integer = 0
                        'Check the first word to make sure it is real and not something like (#)
                        If TextHelper.af(SL, 2, 1) = ")" Or TextHelper.af(SL, 1, 1) = "#" Then
                            iStartIndex = 1
                        End If
                        'Name is between the first and last words
                        For i As Integer = iStartIndex To TextHelper.ar(st2) - 1
                            If st2(i) <> "" Then
                                If sTemp2 <> "" Then
                                    sTemp2 = sTemp2 & " "
                                End If
                                sTemp2 = sTemp2 & st2(i)
                            End If
                        Next
                        If sTemp2 <> "" Then
                            ' The score is zero-padded to a fixed width so ArrayList.Sort, which
                            ' compares strings, orders entries by score. Equal scores then order
                            ' by name. Example: 1250000 becomes "000000000000001250000|||name".
                            HSA.Add(TextHelper.ah("00000000000000000000000000" & n.ToString, 21) & "|||" & sTemp2)
                        End If
                    Catch
                    End Try
                End If
                'This is limited to 3 entries
                If HSA.Count > 3 Then
                    Exit For
                End If

            Next
            If HSA.Count > 0 Then
                HSA.Sort()
                Dim i As Integer = 0
                ' HSA is sorted ascending, so walking it backwards makes HighScore_1 the highest
                ' score.
                For n As Integer = HSA.Count - 1 To 0 Step -1
                    i += 1
                    If i > 3 Then
                        Exit For
                    End If
                    Dim sTemp3() As String = TextHelper.ai(HSA(n).ToString, "|||")
                    'Set the key and value!
                    dayOfYear = sTemp3(1) & "|" & Long.Parse(sTemp3(0)).ToString
                    js.SetValue(strFile, "HighScore_" & i.ToString, dayOfYear)
                Next
                js.Save()
            Else
                'Get the first highscore from the file
                If TextHelper.ar(s) > 0 Then 'array exists but could be empty if only had blank lines
                    Try
                        Dim value As String = TextHelper.ag(s(1), ",", "")
                        Dim n As Long = 0
                        If TextHelper.aj(value) And value <> "" Then
                            n = Long.Parse(value)
                            js.SetValue(strFile, "HighScore_1", "|" & n.ToString)
                            js.Save()
                        End If
                    Catch
                    End Try
                Else
                    If TextHelper.ar(s) = 0 Then
                        Try
                            Dim value As String = TextHelper.ag(s(0), ",", "")
                            Dim n As Long = 0

                            If TextHelper.aj(value) And value <> "" Then
                                n = Long.Parse(value)
                                js.SetValue(strFile, "HighScore_1", "|" & n.ToString)
                                js.Save()
                            End If
                        Catch
                        End Try
                    End If

                End If
            End If
        Catch
        End Try

        'Now save the high score to the system table or database (fullsave)
        RefreshEntry(lg, False)
    End Sub

    ' Gather information about how many times a game has been played, high scores and so forth
    Private Sub RefreshEntry(ByVal index As Integer, ByVal forceUpdate As Boolean)
        LoadEntryDetails(index, forceUpdate, False)
    End Sub

    ' Gather information about how many times a game has been played, high scores and so forth
    Private Sub LoadEntryDetails(ByVal index As Integer, ByVal forceUpdate As Boolean, ByVal isNewGame As Boolean)
        ' An index out of range returns without touching any record.
        If index > TextHelper.ar(kh) Or index < 0 Then Exit Sub

        Dim sTheme As String = kh(index).t

        ' These three system names are normalized before the section key is built.
        Select Case TextHelper.ab(sTheme)
            Case "pinball fx2", "pinball fx3", "pinball arcade"
                sTheme = TextHelper.ag(sTheme, " ", "")
        End Select

        'Use same file as the wheel and game info stuff!
        Dim strFile As String = AppPaths.av(TextHelper.ag(sTheme & "_" & kh(index).w, " ", "_"))

        Dim bHasStats As Boolean = js.HasSection(strFile)
        Dim sLastPlayed As String = ""

        If bHasStats Then
            sLastPlayed = js.GetString(strFile, "LastPlayed", "")
        End If

        Dim bIsVPX As Boolean = False
        Dim bIsFuturePin As Boolean = False
        If bHasStats Then
            Dim myVar As String = TextHelper.ab(sTheme)
            Select Case myVar
                Case "visualpinball", "futurepinball", "pinballarcade", "pinballfx3", "pinballfx2"
                Case Else
                    Select Case jr.GetInt(kh(index).t, "SystemType", 0)
                        Case 1
                            bIsVPX = True
                        Case 2
                            bIsFuturePin = True
                    End Select
            End Select
        End If

        'Favorite      ' True if marked as a favorite
        If bHasStats Then
            kh(index).aj = IsSettingOff(js.GetString(strFile, "Favorite", "False"))
        Else
            kh(index).aj = False
        End If

        Dim tmpDate As Date = Date.MinValue, tmpExists As Boolean = False

        If isNewGame Then
            If jt < 2 Then
                Dim x5 As Date = TextHelper.at(8, 1.0, TextHelper.at(0, -2.0, New Date(TextHelper.av().Year, TextHelper.av().Month, TextHelper.av().Day)))
                js.SetValue(strFile, "DateAdded", x5.ToString)
                tmpDate = x5
                kh(index).be = tmpDate

            Else
                If TextHelper.k(kh(index).be) = False Then
                    Dim DateAdded As String = js.GetString(strFile, "DateAdded", "")
                    If DateAdded <> "" Then
                        If TextHelper.j(DateAdded) Then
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
                        tmpDate = TextHelper.av()
                        js.SetValue(strFile, "DateAdded", tmpDate.ToString)
                    End If
                    kh(index).be = tmpDate
                End If
            End If

        End If
        'Last Played
        kh(index).al = Date.MinValue
        Dim lastPlay As Boolean = False

        ' Times played, seconds played, the ROM and high scores are read only when LastPlayed is
        ' set. Otherwise those fields keep whatever they held before.
        If sLastPlayed <> "" Then 'If there's more than 0 chars then the played date for the game is valid, otherwise assume this game was never played
            If TextHelper.j(sLastPlayed) Then
                lastPlay = True
                kh(index).ak = sLastPlayed
                Try
                    Dim t2 As Date
                    If Date.TryParse(sLastPlayed, t2) Then kh(index).al = t2
                Catch
                    ' If the "LastPlayed" value is invalid, then we don't have a value
                End Try

                'SecondsPlayed ' Total seconds the player has spent in the game
                kh(index).an = js.GetLong(strFile, "SecondsPlayed", 0L)
                'TimesPlayed   ' Total number of times the player launched the game. Even Partial plays are counted.
                kh(index).am = js.GetLong(strFile, "TimesPlayed", 0L)
                'ROM           ' Name of the ROM file that was being played when the database was created.
                kh(index).at = js.GetString(strFile, "ROM", "")
                If TextHelper.ab(kh(index).t) = TextHelper.ab("visualpinball") Or TextHelper.ab(kh(index).t) = TextHelper.ab("futurepinball") Or bIsFuturePin Or bIsVPX Then
                    'High Scores
                    kh(index).ao = js.GetString(strFile, "HighScore_1", "")
                    kh(index).ap = js.GetString(strFile, "HighScore_2", "")
                    kh(index).aq = js.GetString(strFile, "HighScore_3", "")
                End If

                If Not isNewGame Then 'Only when not adding a new game
                    ' Equal upper bounds are taken to mean go is the same set as kh, so the entry
                    ' is copied by index. Otherwise matches are found by an exact t and by w and v
                    ' compared through TextHelper.ab.
                    If Not TextHelper.ar(kh) = TextHelper.ar(go) Then
                        'Find the matching entries in the current set
                        For i As Integer = 0 To TextHelper.ar(go)
                            If go(i).t = kh(index).t AndAlso TextHelper.ab(go(i).w) = TextHelper.ab(kh(index).w) AndAlso TextHelper.ab(go(i).v) = TextHelper.ab(kh(index).v) Then
                                go(i).aj = kh(index).aj
                                go(i).ak = kh(index).ak
                                go(i).al = kh(index).al
                                go(i).an = kh(index).an
                                go(i).am = kh(index).am
                                go(i).ao = kh(index).ao
                                go(i).ap = kh(index).ap
                                go(i).aq = kh(index).aq
                                go(i).at = kh(index).at
                            End If
                        Next
                    Else
                        'This is current set/table
                        go(index).aj = kh(index).aj
                        go(index).al = kh(index).al
                        go(index).ak = kh(index).ak
                        go(index).an = kh(index).an
                        go(index).am = kh(index).am
                        go(index).ao = kh(index).ao
                        go(index).ap = kh(index).ap
                        go(index).aq = kh(index).aq
                        go(index).at = kh(index).at
                    End If

                End If

            End If
        End If
        If Not isNewGame Then
            ' A never-played entry is still copied to go when it is a favorite or an update is
            ' forced, so the favorite flag reaches the shown set.
            If lastPlay = False And (kh(index).aj = True OrElse forceUpdate) Then
                If Not TextHelper.ar(kh) = TextHelper.ar(go) Then
                    'Find the matching entries in the current set
                    For i As Integer = 0 To TextHelper.ar(go)
                        If go(i).t = kh(index).t AndAlso TextHelper.ab(go(i).w) = TextHelper.ab(kh(index).w) AndAlso TextHelper.ab(go(i).v) = TextHelper.ab(kh(index).v) Then
                            go(i).aj = kh(index).aj
                            go(i).ak = kh(index).ak
                            go(i).al = kh(index).al
                            go(i).an = kh(index).an
                            go(i).am = kh(index).am
                            go(i).ao = kh(index).ao
                            go(i).ap = kh(index).ap
                            go(i).aq = kh(index).aq
                            go(i).at = kh(index).at
                        End If
                    Next
                Else
                    'This is current set/table
                    go(index).aj = kh(index).aj
                    go(index).al = kh(index).al
                    go(index).ak = kh(index).ak
                    go(index).an = kh(index).an
                    go(index).am = kh(index).am
                    go(index).ao = kh(index).ao
                    go(index).ap = kh(index).ap
                    go(index).aq = kh(index).aq
                    go(index).at = kh(index).at
                End If
            End If
        End If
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
    Private Sub OnUploadProgressChanged(ByVal sender As Object, ByVal e As System.Net.UploadProgressChangedEventArgs)

    End Sub

    ' Uploads a string to the specified URI and waits for the reply.
    Public Function UploadStringAndWait(ByVal client As ExtendedWebClient, ByVal address As String, ByVal data As String) As String
        Dim s As String = ""
        ' These fields are shared by every call, so only one upload can be in flight at a time.
        oe = ""
        [of] = False
        og = False
        If client Is Nothing Then
            ' Handlers are attached only to a client made here. A passed-in client needs
            ' OnUploadStringCompleted attached already, or the loop below ends only through aio,
            ' agt or AppPaths.ans.
            client = New ExtendedWebClient(118500)
            AddHandler client.UploadProgressChanged, AddressOf OnUploadProgressChanged
            AddHandler client.UploadStringCompleted, AddressOf OnUploadStringCompleted
        End If

        client.Headers("Content-Type") = "application/x-www-form-urlencoded"
        Dim uri As Uri = New Uri(address)

        Try
            client.UploadStringAsync(uri, data)
            ' The loop polls every 5 ms. If it leaves early through aio, agt or AppPaths.ans, the
            ' return value is "" unless a reply has already arrived.
            Do Until [of]
                If Not (aio = False AndAlso agt = False) OrElse AppPaths.ans Then
                    Exit Do
                End If
                Thread.Sleep(5)
            Loop

        Catch
        End Try
        If og Then
            ' Details of e.Error are not passed on; every failure surfaces as this one message.
            Throw New Exception("Upload Exception")
        End If
        s = oe

        Return s
    End Function
#End Region

#Region "File/Directory Stuff"

    ' Sorts the records by their joined field values.
    Private Sub SortRecords(ByRef files As GameRecord())
        Dim temp(TextHelper.ar(files) + 3) As GameRecord
        Dim stepper As Integer = 1
        Dim x As Integer = 1
        Dim start_point As Integer = 1
        Dim i As Integer = 1
        Dim this_index As Integer = 1
        Dim fValue() As String 'filename value
        ReDim fValue(TextHelper.ar(files))
        Dim fArray() As String 'Filename Array of components
        ' Records start at index 1. Index 0 is never read, and records with an empty c are
        ' dropped.
        For i = 1 To TextHelper.ar(files)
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
        ReDim files(TextHelper.ar(files))
        this_index = 1
        For i = 1 To TextHelper.ar(fValue)
            If fValue(i) <> "" Then
                fArray = TextHelper.ai(fValue(i), "|--|||--|")
                ' The read-back order differs from the join order: c is column 7 and r is column
                ' 0. c was joined with an extra space before its separator and is read back
                ' through TextHelper.ak.
                files(this_index).c = TextHelper.ak(fArray(7))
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

    ' Sorts the filled records by their joined field values.
    Private Sub SortRecordsDelimited(ByRef files() As GameRecord)
        Dim stepper As Integer = 0
        Dim i As Integer

        Dim splitter() As String = New String(0) {}
        splitter(0) = " |-&-|"
        Dim x As Integer = 1
        'Check
        For i = 1 To TextHelper.ar(files)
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
        For stepper = 0 To TextHelper.ar(fValue)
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
        If TextHelper.ax(TextHelper.ab(dirPattern), "*ystem volume*") Then
        Else
            ' A folder whose path matches is still searched, but its subfolders are not.
            If TextHelper.ax(TextHelper.ab(dir.FullName), "*ystem volume*") Then recurse = False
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
        If TextHelper.ax(TextHelper.ab(dirPattern), "*ystem volume*") Then
        Else
            If TextHelper.ax(TextHelper.ab(dir.FullName), "*ystem volume*") Then recurse = False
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

#End Region

End Class
