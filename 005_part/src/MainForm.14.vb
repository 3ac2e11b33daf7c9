Partial Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole online session in one call, in this order. It reads the stored account from
    ''' the registry and requests a key. It logs in with hardware details, uploads the game list as
    ''' gzip plus Base64, and confirms the upload. It then polls the server until shutdown or
    ''' repeated failure, and finally asks the server to delete the session. Any failure sets
    ''' OnlineStatus to 4. Reaching the polling loop sets it to 3. The returns before the loop and
    ''' the outer Catch skip the final delete request.
    ''' </summary>
    Private Sub RunStatusSession()
        Dim device As Integer
        ' Buffer for media-folder scans. The "filelist" branch allocates a fresh 100001-slot array
        ' before each scan and empties it afterwards.
        Dim gamexml() As MediaFileEntry = New MediaFileEntry(100000) {}

        Try

            Dim s_instance As String = "PinballX"
            ' Runs before any other StringHelper call in this method.
            StringHelper.Initialize()

            ' The user id is read from the current-user hive and defaults to an empty string. An
            ' empty id or one without "@" is rejected a few lines below.
            UserId = RegistryAccess.GetValue(
                RegistryAccess2.RegistryRoots.CurrentUser _
              , "Software\PinballX", "U", "").ToString()

            ' One cipher instance serves three uses: decrypting the stored password, decrypting
            ' the server's first reply, and encrypting the password for login.
            Dim ab As New PasswordCipher
            ab.Configure(1)

            Dim tFlag As String = ""
            Try
                ' Only the part before the first "|||EE" of the stored value is decrypted, using a
                ' fixed key. Any exception here stops the session before any network call is made.
                tFlag = ab.Decrypt(StringHelper.SplitText(RegistryAccess.GetValue(RegistryAccess2.RegistryRoots.CurrentUser _
              , "Software\PinballX", "pass", "").ToString(), "|||EE")(0), "2468")
            Catch
                OnlineStatus = 4
                Exit Sub
            End Try

            Dim text As String = ""

            ' FindText returns a 1-based position, with 0 meaning not found. So "a@b" gives 2 and
            ' passes, while "@b" gives 1 and is rejected, like an id with no "@". An empty
            ' decrypted password is also rejected.
            If StringHelper.FindText(UserId, "@") <= 1 Or tFlag = "" Then
                OnlineStatus = 4
                Return
            End If

            ' The same sock variable goes to every PostToServer call in this method. The failure
            ' paths dispose it when it is not Nothing.
            Dim sock As HttpSession = Nothing
            System.Threading.Thread.Sleep(50)

            ' First request, which sends only the id. A swallowed exception leaves text empty, so
            ' the "||" check below treats it as a failed reply.
            Dim b64get As String = "id=" & StringHelper.UrlEncode(UserId) & "&requestk=1"
            Try
                text = PostToServer(sock, "https://online.example/pinballxpublish3.aspx", b64get)

            Catch

            End Try

            System.Threading.Thread.Sleep(50)

            ' Every reply in this method must contain "||" to count as a success. Otherwise the
            ' session is abandoned with status 4.
            If StringHelper.FindText(text, "||") <= 0 Then
                If sock IsNot Nothing Then
                    sock.Dispose()
                End If
                OnlineStatus = 4
                Return
            End If
            ' Field 1 of the reply is decrypted with a second fixed key, parsed as an integer and
            ' increased by 49. For example, a decrypted "100" becomes 149. That number, as text,
            ' is the key used to encrypt the password at login. A parse failure falls through to
            ' the outer Catch.
            Dim aElapsed As Integer = Integer.Parse(ab.Decrypt(StringHelper.SplitText(text, "||")(1), "48785"))
            aElapsed += 49

            text = ""

            ' Returning here skips the delete-session request at the end of the method.
            If AppState.ShuttingDown Then
                Return
            End If

            Dim tDateTime As Date = StringHelper.CurrentDate()
            ' Builds "yyyy-MM-dd HH:mm:ss" by prefixing "0" and keeping the right two characters.
            ' Month 9 gives "09", and hour 12 gives "012", which becomes "12". The same pattern is
            ' repeated for every timestamp sent later.
            Dim timstr As String = tDateTime.Year.ToString & "-" & StringHelper.RightText("0" & tDateTime.Month.ToString, 2) & "-" & StringHelper.RightText("0" & tDateTime.Day.ToString, 2) & " " & StringHelper.RightText("0" & tDateTime.Hour.ToString, 2) & ":" & StringHelper.RightText("0" & tDateTime.Minute.ToString, 2) & ":" & StringHelper.RightText("0" & tDateTime.Second.ToString, 2)


            ' Login request: app name, instance, id, local time, and the password encrypted with
            ' the key derived from the first reply.
            b64get = "app=" & s_instance & "&instance=" & StringHelper.UrlEncode(InstanceId) & "&id=" & StringHelper.UrlEncode(UserId) & "&ldate=" & StringHelper.UrlEncode(timstr) & "&auth=1&pp=" & StringHelper.UrlEncode(ab.Encrypt(tFlag, aElapsed.ToString()))
            b64get = b64get & "&cpu=" & StringHelper.UrlEncode(HardwareInfo.CpuName)
            b64get = b64get & "&ram=" & HardwareInfo.MemorySize.ToString
            b64get = b64get & "&displays=" & HardwareInfo.DisplayCount.ToString
            ' If the GPU array is empty, its upper bound is -1 and the loop adds nothing. The loop
            ' stops after gpu_4, so at most four GPU parameters are sent.
            Dim agLen As Integer = StringHelper.UpperBound(HardwareInfo.GpuNames)

            Dim a As Integer
            For a = 0 To agLen
                If a + 1 > 4 Then
                    Exit For
                End If
                b64get = b64get & "&gpu_" & (a + 1).ToString & "=" & StringHelper.UrlEncode(HardwareInfo.GpuNames(a))
            Next

            Try
                text = PostToServer(sock, "https://online.example/pinballxpublish3.aspx", b64get)

            Catch

            End Try

            System.Threading.Thread.Sleep(50)

            If StringHelper.FindText(text, "||") <= 0 Then
                If sock IsNot Nothing Then
                    sock.Dispose()
                End If
                OnlineStatus = 4
                Return
            End If

            ' The session key is URL-encoded once here, so later queries insert it without further
            ' encoding. Field 2 is an hour offset added to every last-played time sent afterwards.
            ' A reply with fewer than three fields, or a non-numeric offset, ends up in the outer
            ' Catch.
            SessionKey = StringHelper.UrlEncode(StringHelper.SplitText(text, "||")(1))
            TimeOffsetHours = Integer.Parse(StringHelper.SplitText(text, "||")(2))


            If Not AppState.ShuttingDown Then
                ' The loops iterate a copy of the GameList array with the same element count, not
                ' GameList itself.
                Dim datary(StringHelper.UpperBound(GameList)) As GameEntry
                Array.Copy(GameList, datary, StringHelper.UpperBound(datary) + 1)
                Dim dsep As String = "|[S]|"
                Dim sb As New System.Text.StringBuilder
                Dim scnCnt As Integer = -1
                Dim varCheck As Integer = -1
                ' Holds one lower-case "system-description" key for each top-level entry. It is
                ' later trimmed, sorted and binary-searched.
                Dim checkAry() As String = New String((StringHelper.UpperBound(datary))) {}
                Dim gname As String = ""
                Dim sname As String = ""

                ' First pass over the list. scnCnt counts every entry, including skipped ones, so
                ' the number sent with each record is that entry's index in the list.
                For Each w In datary
                    scnCnt = scnCnt + 1

                    ' Entries without a file name are never sent. In this pass, entries that have
                    ' a parent are left for the second pass.
                    If w.FileName = "" Then
                        Continue For
                    End If
                    If w.ParentName <> "" Then
                        Continue For
                    End If


                    sname = w.SystemName
                    ' System names are compared with spaces removed and in lower case, then folded
                    ' into one of three fixed lower-case labels. The first test is the longer
                    ' substring, and it contains the second, so it must be checked first. With
                    ' "Pinball FX 3", only the first branch runs.
                    If StringHelper.FindText(StringHelper.LowerText(StringHelper.ReplaceText(sname, " ", "")), "pinballfx3") > 0 Then
                        sname = StringHelper.LowerText("Pinball FX3")
                    ElseIf StringHelper.FindText(StringHelper.LowerText(StringHelper.ReplaceText(sname, " ", "")), "pinballfx") > 0 Then
                        sname = StringHelper.LowerText("Pinball FX2")
                    End If
                    If StringHelper.FindText(StringHelper.LowerText(StringHelper.ReplaceText(sname, " ", "")), "pinballarcade") > 0 Then
                        sname = StringHelper.LowerText("Pinball Arcade")
                    End If

                    Dim lw As String = ""
                    ' Last-played text that TryParse cannot read leaves lw empty, so that field
                    ' goes out blank. tDateTime is reused here; the login timestamp is no longer
                    ' needed.
                    If w.LastPlayed <> "" Then
                        Try
                            Dim outdate As DateTime
                            If DateTime.TryParse(w.LastPlayed, outdate) Then
                                tDateTime = outdate
                                If TimeOffsetHours <> 0 Then
                                    tDateTime = StringHelper.AddDate(DateInterval.Hour, TimeOffsetHours, tDateTime)
                                End If
                                lw = tDateTime.Year.ToString & "-" & StringHelper.RightText("0" & tDateTime.Month.ToString, 2) & "-" & StringHelper.RightText("0" & tDateTime.Day.ToString, 2) & " " & StringHelper.RightText("0" & tDateTime.Hour.ToString, 2) & ":" & StringHelper.RightText("0" & tDateTime.Minute.ToString, 2) & ":" & StringHelper.RightText("0" & tDateTime.Second.ToString, 2)
                            End If

                        Catch

                        End Try
                    End If


                    ' varCheck counts the top-level entries appended so far and is the index of
                    ' the last key in checkAry.
                    varCheck = varCheck + 1
                    ReDim Preserve checkAry(varCheck)
                    checkAry(varCheck) = StringHelper.LowerText(sname) & "-" & StringHelper.LowerText(w.Description) & "|-----|"
                    ' Each record has 14 fields joined by "|[S]|": index, file, description,
                    ' system, manufacturer, year, type, rom, players, rating, last played, play
                    ' count, play seconds, and favourite as 1 or 0. Each record ends with
                    ' StringHelper.Separator.
                    sb.Append(scnCnt.ToString & dsep & w.FileName & dsep & w.Description & dsep & sname & dsep & w.Manufacturer & dsep & w.Year & dsep & w.TableType & dsep & w.Rom & dsep & w.Players & dsep & w.Rating & dsep & lw & dsep & w.PlayCount.ToString & dsep & w.PlaySeconds.ToString & dsep & StringHelper.IfValue(w.Favorite, 1, 0).ToString & StringHelper.Separator)

                Next

                ' A single record is far longer than 5 characters, so this branch is taken only
                ' when no top-level entry was appended at all.
                If sb.Length < 5 Then
                    sock.Dispose()
                    OnlineStatus = 4
                Else
                    ' Trimming and sorting with the default comparer matters: BinarySearch below
                    ' uses the same comparer and needs a sorted array.
                    ReDim Preserve checkAry(varCheck)
                    Array.Sort(checkAry)
                    scnCnt = -1
                    varCheck = varCheck - 1
                    text = ""

                    ' Second pass, over child entries only. A child is sent only if its
                    ' "system-description" key matches no top-level entry. A child with the same
                    ' system and description as a top-level table is dropped; one with a different
                    ' description is appended.
                    For Each w In datary
                        scnCnt = scnCnt + 1
                        If w.FileName = "" Then
                            Continue For
                        End If
                        If w.ParentName = "" Then
                            Continue For
                        End If

                        sname = w.SystemName
                        If StringHelper.FindText(StringHelper.LowerText(StringHelper.ReplaceText(sname, " ", "")), "pinballfx3") > 0 Then
                            sname = StringHelper.LowerText("Pinball FX3")
                        ElseIf StringHelper.FindText(StringHelper.LowerText(StringHelper.ReplaceText(sname, " ", "")), "pinballfx") > 0 Then
                            sname = StringHelper.LowerText("Pinball FX2")
                        End If
                        If StringHelper.FindText(StringHelper.LowerText(StringHelper.ReplaceText(sname, " ", "")), "pinballarcade") > 0 Then
                            sname = StringHelper.LowerText("Pinball Arcade")
                        End If

                        Dim lw As String = ""
                        If w.LastPlayed <> "" Then
                            Try
                                Dim outdate As DateTime
                                If DateTime.TryParse(w.LastPlayed, outdate) Then
                                    tDateTime = outdate
                                    If TimeOffsetHours <> 0 Then
                                        tDateTime = StringHelper.AddDate(DateInterval.Hour, TimeOffsetHours, tDateTime)
                                    End If
                                    lw = tDateTime.Year.ToString & "-" & StringHelper.RightText("0" & tDateTime.Month.ToString, 2) & "-" & StringHelper.RightText("0" & tDateTime.Day.ToString, 2) & " " & StringHelper.RightText("0" & tDateTime.Hour.ToString, 2) & ":" & StringHelper.RightText("0" & tDateTime.Minute.ToString, 2) & ":" & StringHelper.RightText("0" & tDateTime.Second.ToString, 2)
                                End If

                            Catch

                            End Try
                        End If
                        varCheck = varCheck + 1

                        ' BinarySearch returns a negative value when the key is absent, and only
                        ' then is the record appended.
                        device = Array.BinarySearch(checkAry, StringHelper.LowerText(sname) & "-" & StringHelper.LowerText(w.Description) & "|-----|")
                        If Not device >= 0 Then
                            sb.Append(scnCnt.ToString & dsep & w.FileName & dsep & w.Description & dsep & sname & dsep & w.Manufacturer & dsep & w.Year & dsep & w.TableType & dsep & w.Rom & dsep & w.Players & dsep & w.Rating & dsep & lw & dsep & w.PlayCount.ToString & dsep & w.PlaySeconds.ToString & dsep & StringHelper.IfValue(w.Favorite, 1, 0).ToString & StringHelper.Separator)
                        End If

                    Next
                    ' Appends 20001 separators after the last record, before compression.
                    For W = 0 To 20000
                        sb.Append(StringHelper.Separator)
                    Next

                    Dim gamelist As String = sb.ToString()
                    sb.Length = 0
                    sb = Nothing

                    If Not AppState.ShuttingDown Then

                        System.Threading.Thread.Sleep(50)

                        ' The text is encoded as UTF-8 bytes, gzip-compressed, Base64-encoded and
                        ' finally URL-encoded in the query.
                        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(gamelist)

                        Dim compressed As Byte()
                        Using str As New IO.MemoryStream()
                            ' The GZipStream must be disposed before str.ToArray. Disposing
                            ' flushes the remaining compressed data and the gzip trailer; reading
                            ' the buffer earlier would give an incomplete stream.
                            Using compressor As New IO.Compression.GZipStream(str, IO.Compression.CompressionMode.Compress)
                                compressor.Write(bytes, 0, bytes.Length)
                            End Using

                            compressed = str.ToArray()
                        End Using

                        System.Threading.Thread.Sleep(100)

                        gamelist = System.Convert.ToBase64String(compressed)
                        ' Replaces the compressed buffer with a one-byte array so the large array
                        ' is no longer referenced here.
                        compressed = New Byte(0) {}

                        If Not AppState.ShuttingDown Then
                            ' Upload request: the session key, the encoded list and format marker
                            ' v=2.
                            b64get = "s=" & SessionKey & "&gl=" & StringHelper.UrlEncode(gamelist) & "&v=2"

                            Try
                                text = PostToServer(sock, "https://online.example/pinballxpublish3.aspx", b64get)

                            Catch

                            End Try

                            If StringHelper.FindText(text, "||") <= 0 Then
                                If sock IsNot Nothing Then
                                    sock.Dispose()
                                End If
                                OnlineStatus = 4
                            Else
                                gamelist = Nothing

                                If Not AppState.ShuttingDown Then
                                    ' A False result from ConfirmUpload ends the session with
                                    ' status 4, without entering the polling loop.
                                    Dim tryi As Boolean = ConfirmUpload(sock)
                                    If tryi = False Then
                                        If sock IsNot Nothing Then
                                            sock.Dispose()
                                        End If
                                        OnlineStatus = 4
                                    Else

                                        ' Status 3 marks the session as live. The first status
                                        ' sent is "In Menu".
                                        OnlineStatus = 3
                                        gamelist = Nothing

                                        b64get = "s=" & SessionKey & "&status=" & StringHelper.UrlEncode("In Menu")
                                        Try
                                            text = PostToServer(sock, "https://online.example/pinballxpublish3.aspx", b64get)

                                        Catch

                                        End Try
                                        If StringHelper.FindText(text, "||") <= 0 Then
                                            sock.Dispose()
                                            OnlineStatus = 4
                                            Exit Sub
                                        End If

                                        ' Polling loop. Each pass sleeps ucsleep and then resets
                                        ' it to 3000. Any activity in the pass lowers it to 750,
                                        ' which shortens the next pause. An idle pass followed by
                                        ' a queued command waits 3000 ms, then 750 ms.
                                        Dim ucsleep As Integer = 3000
                                        While AppState.ShuttingDown = False

                                            System.Threading.Thread.Sleep(ucsleep)
                                            ucsleep = 3000
                                            text = ""
                                            b64get = ""
                                            Dim tnow As PendingCommand
                                            tnow.Status = ""

                                            Dim dat() As String
                                            Dim gp As PendingCommand
                                            ' PendingCommands is consumed first-in first-out, one
                                            ' item per pass. The item is copied field by field
                                            ' into tnow and then removed. With nothing queued,
                                            ' tnow.Status stays empty and the pass sends a ping.
                                            If PendingCommands.Count > 0 Then
                                                gp = CType(PendingCommands(0), PendingCommand)
                                                tnow.GameId = gp.GameId
                                                tnow.IsActiveGame = gp.IsActiveGame
                                                tnow.LastPlayed = gp.LastPlayed
                                                tnow.SecondsPlayed = gp.SecondsPlayed
                                                tnow.Status = gp.Status
                                                tnow.SkipGameInfo = gp.SkipGameInfo
                                                tnow.TimesPlayed = gp.TimesPlayed
                                                tnow.ClearCommand = gp.ClearCommand
                                                tnow.MediaFolder = gp.MediaFolder
                                                PendingCommands.RemoveAt(0)
                                                ucsleep = 750
                                            End If

                                            If tnow.Status <> "" Then
                                                ucsleep = 750
                                                b64get = "s=" & SessionKey & "&status=" & StringHelper.UrlEncode(tnow.Status)
                                                Dim checkok As Boolean = False
                                                Dim trycount As Integer = 0

                                                ' Clear commands and items marked SkipGameInfo send
                                                ' only the status. Otherwise the item carries either
                                                ' a media-folder listing or game statistics.
                                                If tnow.SkipGameInfo = False And tnow.ClearCommand = False Then
                                                    ' FindText returning 1 means the lower-cased folder
                                                    ' starts with "gameextender". Such folders, and an
                                                    ' empty folder, take the game-statistics branch
                                                    ' instead.
                                                    If tnow.MediaFolder <> "" And StringHelper.FindText(StringHelper.LowerText(tnow.MediaFolder), "gameextender") <> 1 Then
                                                        ' "root" is how the filelist command marks the top
                                                        ' folder. It is turned back into an empty path for
                                                        ' ScanMediaFolder.
                                                        If tnow.MediaFolder = "root" Then
                                                            tnow.MediaFolder = ""
                                                        End If
                                                        Dim strDirs As New System.Text.StringBuilder
                                                        gamexml = New MediaFileEntry(100000) {}
                                                        Dim varc As Integer
                                                        ScanMediaFolder(tnow.MediaFolder, gamexml)

                                                        varc = StringHelper.UpperBound(gamexml)
                                                        ' The listing starts at index 1, so slot 0 of the
                                                        ' scan array is never sent. Entries are
                                                        ' "Kind-||-FullPath-||-DisplayName", with
                                                        ' StringHelper.Separator between entries.
                                                        For f = 1 To varc
                                                            If f > 1 Then
                                                                strDirs.Append(StringHelper.Separator)
                                                            End If
                                                            strDirs.Append(gamexml(f).Kind & "-||-" & gamexml(f).FullPath & "-||-" & gamexml(f).DisplayName)
                                                        Next
                                                        b64get = b64get & "&mediapath=" & StringHelper.UrlEncode(strDirs.ToString)
                                                        gamexml = New MediaFileEntry(-1) {}
                                                        strDirs.Length = 0
                                                        strDirs = Nothing

                                                        ' Clearing the action lets the next server command
                                                        ' be accepted, since commands are ignored while an
                                                        ' action is set. Any running media thread is told to
                                                        ' stop and is polled every 10 ms until it ends.
                                                        activeCommand.Action = ""
                                                        If MediaThread IsNot Nothing Then
                                                            While MediaThread.IsAlive = True
                                                                StopStreaming = True
                                                                System.Threading.Thread.Sleep(10)
                                                            End While
                                                        End If
                                                        MediaThread = Nothing

                                                    Else
                                                        ' Game statistics: id, active flag as 1 or 0,
                                                        ' offset-adjusted last-played time, seconds played
                                                        ' and times played.
                                                        b64get = b64get & "&gameid=" & tnow.GameId.ToString
                                                        If tnow.IsActiveGame Then
                                                            b64get = b64get & "&isactivegame=1"
                                                        Else
                                                            b64get = b64get & "&isactivegame=0"
                                                        End If
                                                        ' If converting or formatting LastPlayed throws,
                                                        ' only the lastplayed parameter is left out.
                                                        Try
                                                            Dim tdTime As DateTime = tnow.LastPlayed
                                                            If TimeOffsetHours <> 0 Then
                                                                tdTime = StringHelper.AddDate(DateInterval.Hour, TimeOffsetHours, tdTime)
                                                            End If
                                                            Dim lpTime As String = tdTime.Year.ToString & "-" & StringHelper.RightText("0" & tdTime.Month.ToString, 2) & "-" & StringHelper.RightText("0" & tdTime.Day.ToString, 2) & " " & StringHelper.RightText("0" & tdTime.Hour.ToString, 2) & ":" & StringHelper.RightText("0" & tdTime.Minute.ToString, 2) & ":" & StringHelper.RightText("0" & tdTime.Second.ToString, 2)
                                                            b64get = b64get & "&lastplayed=" & StringHelper.UrlEncode(lpTime)
                                                        Catch

                                                        End Try
                                                        b64get = b64get & "&secondsplayed=" & tnow.SecondsPlayed.ToString
                                                        b64get = b64get & "&timesplayed=" & tnow.TimesPlayed.ToString

                                                    End If
                                                End If

                                                ' A clear command skips the game fields above but
                                                ' still sends its status with clearcmd=1.
                                                If tnow.ClearCommand = True Then
                                                    b64get = b64get & "&clearcmd=1"
                                                    ucsleep = 750
                                                End If

                                                ' Up to 10 attempts, with 3 s after each failed
                                                ' reply, stopping early on shutdown. If the server
                                                ' stays unreachable for about 30 s, all attempts
                                                ' fail and the polling loop exits to the
                                                ' delete-session request.
                                                Do While trycount < 10 And checkok = False

                                                    Try
                                                        text = PostToServer(sock, "https://online.example/pinballxpublish3.aspx", b64get)

                                                    Catch

                                                    End Try
                                                    If StringHelper.FindText(text, "||") <= 0 Then
                                                        trycount = trycount + 1
                                                        System.Threading.Thread.Sleep(3000)
                                                    Else
                                                        checkok = True
                                                    End If
                                                    If AppState.ShuttingDown Then
                                                        Exit Do
                                                    End If
                                                Loop
                                                If checkok = False Then
                                                    Exit While
                                                End If
                                            Else

                                                ' With nothing queued, the pass sends a ping status,
                                                ' using the same retry rule as a status update.
                                                b64get = "s=" & SessionKey & "&status=ping"
                                                b64get = b64get & "&ping=1"
                                                Dim trycount As Integer = 0
                                                Dim checkok As Boolean = False
                                                Do While trycount < 10 And checkok = False
                                                    Try
                                                        text = PostToServer(sock, "https://online.example/pinballxpublish3.aspx", b64get)

                                                    Catch

                                                    End Try
                                                    If StringHelper.FindText(text, "||") <= 0 Then
                                                        trycount = trycount + 1
                                                        System.Threading.Thread.Sleep(3000)
                                                    Else
                                                        checkok = True
                                                    End If
                                                    If AppState.ShuttingDown Then
                                                        Exit Do
                                                    End If
                                                Loop
                                                If checkok = False Then
                                                    Exit While
                                                End If
                                            End If

                                            ' A reply containing "cleared", in any case, releases
                                            ' the current action so a new command can be accepted.
                                            If StringHelper.FindText(StringHelper.LowerText(text), "cleared") > 0 Then
                                                activeCommand.Action = ""
                                            End If
                                            ' A command reply needs at least four "||" fields:
                                            ' field 2 is the command name and field 3 its
                                            ' argument. Shorter replies, an empty command, or a
                                            ' command arriving while another is active are ignored
                                            ' for this pass.
                                            dat = StringHelper.SplitText(text, "||")
                                            If StringHelper.UpperBound(dat) > 2 Then
                                                If dat(2) = "" Then
                                                    Continue While
                                                End If
                                                If activeCommand.Action <> "" Then
                                                    Continue While
                                                End If
                                                ' applysettings raises the exit and remote-action
                                                ' flags and stores field 3 in strSelfRestart. It
                                                ' then tells the server to clear the command.
                                                ' Continue While skips the action checks at the end
                                                ' of the pass.
                                                If StringHelper.LowerText(dat(2)) = "applysettings" Then
                                                    ucsleep = 750
                                                    ExitRequested = True
                                                    RemoteActionPending = True
                                                    strSelfRestart = dat(3)
                                                    activeCommand.Action = dat(2)
                                                    Me.QueueClear()
                                                    b64get = "s=" & SessionKey
                                                    b64get = b64get & "&clearcmd=1"
                                                    Try
                                                        text = PostToServer(sock, "https://online.example/pinballxpublish3.aspx", b64get)

                                                    Catch

                                                    End Try
                                                    Continue While
                                                End If
                                                ' filelist queues a "Scanning Folders" item. The
                                                ' next pass scans the folder, posts the listing and
                                                ' clears the action there. An empty folder argument
                                                ' is stored as "root" so the item still takes the
                                                ' listing branch.
                                                If StringHelper.LowerText(dat(2)) = "filelist" Then
                                                    ucsleep = 750
                                                    Dim cmd As PendingCommand
                                                    cmd = Nothing
                                                    cmd.Status = "Scanning Folders"
                                                    cmd.MediaFolder = dat(3)
                                                    If cmd.MediaFolder = "" Then
                                                        cmd.MediaFolder = "root"
                                                    End If
                                                    PendingCommands.Add(cmd)
                                                    activeCommand.Action = dat(2)
                                                ElseIf StringHelper.LowerText(dat(2)) = "volume" Then
                                                    Dim vol As Integer = 0
                                                    ucsleep = 750
                                                    Try
                                                        vol = System.Convert.ToInt32(2.55 * Integer.Parse(dat(3)))
                                                        If vol < 0 Then
                                                            vol = 0
                                                        End If
                                                        If vol > 255 Then
                                                            vol = 255
                                                        End If
                                                        AudioEngine.BASS_SetVolume(vol)
                                                    Catch

                                                    End Try
                                                    Me.QueueClear()
                                                ElseIf StringHelper.LowerText(dat(2)) = "playmedia" Then
                                                    ucsleep = 750
                                                    Dim dll As String
                                                    If MediaThread IsNot Nothing Then
                                                        While MediaThread.IsAlive = True
                                                            StopStreaming = True
                                                            System.Threading.Thread.Sleep(10)
                                                        End While
                                                    End If
                                                    MediaThread = Nothing
                                                    StopStreaming = False
                                                    StreamAborted = False
                                                    StreamSessionId = SessionKey
                                                    dll = dat(3)
                                                    Dim dlsp() As String = StringHelper.SplitText(dll, "@@-@@")
                                                    StreamSource = dlsp(0)
                                                    StreamType = dlsp(1)
                                                    MediaThread = Nothing

                                                    ' EncodeAndUpload runs as a background thread at the
                                                    ' lowest priority. It reads StreamSource,
                                                    ' StreamType, StreamSessionId and the stop flag set
                                                    ' just above.
                                                    MediaThread = New System.Threading.Thread(AddressOf EncodeAndUpload)
                                                    MediaThread.IsBackground = True
                                                    MediaThread.Priority = System.Threading.ThreadPriority.Lowest
                                                    MediaThread.Start()
                                                    activeCommand.Action = dat(2)
                                                    Me.QueueClear()
                                                    DelayForm1(500)
                                                Else

                                                    ' Any other command is stored for other code to
                                                    ' carry out, with the game index from field 3, or -1
                                                    ' when it is empty. A non-numeric index reaches the
                                                    ' outer Catch and ends the session.
                                                    activeCommand.Pending = True
                                                    activeCommand.Action = dat(2)
                                                    If dat(3) <> "" Then
                                                        activeCommand.GameIndex = Integer.Parse(dat(3))
                                                    Else
                                                        activeCommand.GameIndex = -1
                                                    End If

                                                End If

                                                ' These checks read activeCommand.Action, which was
                                                ' empty before this pass. So they only fire for a
                                                ' command just stored by the filelist, playmedia or
                                                ' fallback branches. They set flags that other code
                                                ' acts on.
                                                If StringHelper.LowerText(activeCommand.Action) = "shutdown" Then
                                                    ucsleep = 750
                                                    ShutdownRequested = True
                                                    ShutdownOnExit = True
                                                    RemoteActionPending = True
                                                ElseIf StringHelper.LowerText(activeCommand.Action) = "exitapp" Then
                                                    ucsleep = 750
                                                    ExitRequested = True
                                                    RemoteActionPending = True
                                                ElseIf StringHelper.LowerText(activeCommand.Action) = "exitgame" OrElse StringHelper.LowerText(activeCommand.Action) = "playgame" Then
                                                    ucsleep = 750
                                                    RemoteActionPending = True
                                                End If

                                            End If

                                        End While

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If


            End If

            ' Reached after the polling loop ends, and after the upload or confirmation failure
            ' paths. It asks the server to drop the session, ignoring any error.
            b64get = "s=" & SessionKey & "&delses=1"
            Try
                text = PostToServer(sock, "https://online.example/pinballxpublish3.aspx", b64get)

            Catch

            End Try

        Catch
            ' Any exception not caught above, including parse and index errors, sets status 4 and
            ' skips the delete-session request.
            OnlineStatus = 4
        End Try

    End Sub


    ''' <summary>
    ''' Reports the cursor in the left quarter of the selected monitor, between 25% and 80% of its
    ''' height, with axes swapped when rotated. The latch is set as soon as the method gets past the
    ''' latch check, whether or not the cursor is in the zone. So only the first call after edge
    ''' input is enabled tests the position. Later calls return False until EdgeInputEnabled turns
    ''' false and resets the latch.
    ''' </summary>
    Public Function IsLeftEdgeActivated() As Boolean
        Dim cposx, ltx, rbx As Integer
        Dim cposy, lty, rby As Integer

        cposx = Cursor.Position.X
        ltx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.X
        rbx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
        cposy = Cursor.Position.Y
        lty = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Y
        rby = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height


        ' Any non-zero rotation swaps the axes: the cursor's Y becomes the horizontal coordinate
        ' and the monitor height becomes the width. The offsets are zeroed, so absolute cursor
        ' coordinates are used.
        If DisplaySettings.Rotation <> 0 Then
            cposx = Cursor.Position.Y
            rbx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
            ltx = 0

            cposy = Cursor.Position.X
            rby = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
            lty = 0
        End If

        ' At 90 degrees the vertical axis is flipped. With a swapped height of 1920 and a cursor X
        ' of 100, cposy becomes 1820.
        If DisplaySettings.Rotation = 90 Then
            cposy = rby - cposy
        End If

        cposx = cposx - ltx
        cposy = cposy - lty

        If InputState.EdgeInputEnabled() = False Then
            LeftEdgeLatched = False
            Return False
        End If
        If LeftEdgeLatched Then
            Return False
        End If

        ' The latch is set before the lock and position checks, so a locked or out-of-zone call
        ' still uses up the single activation.
        LeftEdgeLatched = True
        If DisplaySettings.InputLocked Then
            Return False
        End If

        If cposx < 0 Then
            Return False
        End If
        If cposy < 0 Then
            Return False
        End If

        ' "/" gives a Double here. With a height of 1080, positions from 270 to 864 pass.
        If cposy < rby / 4 Or cposy > rby * 0.8 Then
            Return False
        End If

        ' At 270 degrees the horizontal sense is mirrored. With a width of 1080, the zone is cposx
        ' > 810 instead of cposx < 270.
        If DisplaySettings.Rotation = 270 Then
            If cposx > rbx - (rbx / 4) Then
                Return True
            End If
        Else

            If cposx < rbx / 4 Then
                Return True

            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Reports the cursor in the right quarter of the monitor, between 25% and 80% of its height.
    ''' At 270 degrees it uses the left quarter. The latch follows the same once-per-enable rule as
    ''' the left edge, but here it is checked before the cursor is read. Raw cursor coordinates are
    ''' first checked against the monitor's unrotated bounds.
    ''' </summary>
    Public Function IsRightEdgeActivated() As Boolean
        Dim cposx, ltx, rbx As Integer

        If InputState.EdgeInputEnabled() = False Then
            RightEdgeLatched = False
            Return False
        End If
        If RightEdgeLatched Then
            Return False
        End If
        RightEdgeLatched = True

        If DisplaySettings.InputLocked Then
            Return False
        End If

        cposx = Cursor.Position.X
        ltx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.X
        rbx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
        ' These bounds checks use the unrotated monitor rectangle, before the axes are swapped
        ' below.
        If cposx > ltx + rbx Then
            Return False
        End If
        If cposx < ltx Then
            Return False
        End If
        Dim cposy As Integer
        Dim lty As Integer
        Dim rby As Integer

        cposy = Cursor.Position.Y
        lty = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Y
        rby = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
        If cposy < lty Then
            Return False
        End If


        If DisplaySettings.Rotation <> 0 Then
            cposx = Cursor.Position.Y
            rbx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
            ltx = 0

            cposy = Cursor.Position.X
            rby = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
            lty = 0
        End If

        If DisplaySettings.Rotation = 90 Then
            cposy = rby - cposy
        End If

        cposx = cposx - ltx
        cposy = cposy - lty

        If cposy < rby / 4 Or cposy > rby * 0.8 Then
            Return False
        End If

        ' Mirror of the left-edge test: at 270 degrees the right edge lies in the low quarter of
        ' the swapped width.
        If DisplaySettings.Rotation = 270 Then
            If cposx < rbx / 4 Then
                Return True

            End If
        Else


            If cposx > rbx - (rbx / 4) Then
                Return True

            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Tests the same rotated coordinates as the left edge, but requires the lower 20% of the
    ''' height (above 80%) instead of the middle band. Horizontally it uses the left quarter, or the
    ''' right quarter at 270 degrees. The latch is set once per enabled period, whatever the result.
    ''' </summary>
    Public Function IsBottomEdgeActivated() As Boolean
        Dim cposx, ltx, rbx As Integer
        Dim cposy, lty, rby As Integer

        cposx = Cursor.Position.X
        ltx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.X
        rbx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
        cposy = Cursor.Position.Y
        lty = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Y
        rby = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height


        If DisplaySettings.Rotation <> 0 Then
            cposx = Cursor.Position.Y
            rbx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
            ltx = 0

            cposy = Cursor.Position.X
            rby = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
            lty = 0
        End If

        If DisplaySettings.Rotation = 90 Then
            cposy = rby - cposy
        End If

        cposx = cposx - ltx
        cposy = cposy - lty

        If InputState.EdgeInputEnabled() = False Then
            BottomEdgeLatched = False
            Return False
        End If
        If BottomEdgeLatched Then
            Return False
        End If

        BottomEdgeLatched = True

        If DisplaySettings.InputLocked Then
            Return False
        End If

        If cposx < 0 Then
            Return False
        End If


        If cposy < 0 Then
            Return False
        End If


        ' With a height of 1080, only positions above 864 pass.
        If Not cposy > rby * 0.8 Then
            Return False
        End If

        If DisplaySettings.Rotation = 270 Then
            If cposx > rbx - (rbx / 4) Then
                Return True
            End If
        Else

            If cposx < rbx / 4 Then
                Return True

            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Applies the same latch and unrotated bounds checks as the right edge. After rotation it
    ''' requires cposy above 80% of the height, in the right quarter, or the left quarter at 270
    ''' degrees. With a width of 1920 and height 1080 at rotation 0, the cursor must be beyond x
    ''' 1440 and below y 864.
    ''' </summary>
    Public Function IsTopEdgeActivated() As Boolean
        Dim cposx, ltx, rbx As Integer

        If InputState.EdgeInputEnabled() = False Then
            TopEdgeLatched = False
            Return False
        End If
        If TopEdgeLatched Then
            Return False
        End If

        TopEdgeLatched = True
        If DisplaySettings.InputLocked Then
            Return False
        End If


        cposx = Cursor.Position.X

        ltx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.X

        rbx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width

        If cposx > ltx + rbx Then
            Return False
        End If
        If cposx < ltx Then
            Return False
        End If
        Dim cposy As Integer
        Dim lty As Integer
        Dim rby As Integer

        cposy = Cursor.Position.Y

        lty = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Y

        rby = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height

        If cposy < lty Then
            Return False
        End If

        If DisplaySettings.Rotation <> 0 Then
            cposx = Cursor.Position.Y
            rbx = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Height
            ltx = 0

            cposy = Cursor.Position.X
            rby = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds.Width
            lty = 0
        End If

        If DisplaySettings.Rotation = 90 Then
            cposy = rby - cposy
        End If

        cposx = cposx - ltx
        cposy = cposy - lty
        ' The vertical test is the same "above 80%" comparison used by IsBottomEdgeActivated.
        If Not cposy > rby * 0.8 Then
            Return False
        End If

        ' At 270 degrees the horizontal sense is mirrored, as in the other edge tests.
        If DisplaySettings.Rotation = 270 Then

            If cposx < rbx / 4 Then
                Return True
            End If
        Else

            If cposx > rbx - (rbx / 4) Then
                Return True

            End If
        End If

        Return False

    End Function

End Class
