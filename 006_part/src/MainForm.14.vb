Imports System.Threading
Imports System.IO.Compression
Imports System.Text
Imports System.IO


Partial Public Class MainForm
    Inherits Form


    Private Sub RunPublishSession()

        Dim ipage As CommandEntry

        Dim di(0 To 100000) As GameRecord
        Try

            Dim sharedappname As String = "PinballX"


            TextHelper.Initialize()
            'check account status
            vaddsteam = RegistryAccess.ReadValue(GlobalData.RegistryContext.CurrentUser, "Software\" & sharedappname & "", "U", "").ToString

            Dim vzpassobj As New PassCipher
            vzpassobj.Init(1)

            Dim pass As String = ""
            Try
                pass = vzpassobj.Decrypt(TextHelper.SplitText(RegistryAccess.ReadValue(GlobalData.RegistryContext.CurrentUser, "Software\" & sharedappname & "", "pass", "").ToString, "|||EE")(0), "PASS_KEY_PLACEHOLDER")
            Catch
                AppStartupExitCode = 4
                Exit Sub
            End Try

            Dim vloaded As String = ""

            If TextHelper.IndexOfText(vaddsteam, "@") <= 1 Or pass = "" Then
                AppStartupExitCode = 4
                Exit Sub
            End If

            Dim vwebtemp As ExtendedWebClient = Nothing

            System.Threading.Thread.Sleep(50)
            Dim vk As String = "id=" & TextHelper.UrlEncode(vaddsteam) & "&requestk=1"

            Try
                vloaded = UploadStringAndWait(vwebtemp, "https://publish.example/pinballxpublish3.aspx", vk)
            Catch
            End Try

            System.Threading.Thread.Sleep(50)


            If TextHelper.IndexOfText(vloaded, "||") <= 0 Then
                If vwebtemp Is Nothing = False Then vwebtemp.Dispose()

                AppStartupExitCode = 4

                Exit Sub
            End If

            Dim vzip1 As Integer = Integer.Parse(vzpassobj.Decrypt(TextHelper.SplitText(vloaded, "||")(1), "SERVER_KEY_PLACEHOLDER").ToString)
            vzip1 = vzip1 + 49
            vloaded = ""

            If AppPaths.ExitRequested = True Then Exit Sub

            Dim vdatetime As DateTime = TextHelper.GetNow

            Dim vdatestring As String = ""

            vdatestring = vdatetime.Year.ToString & "-" & TextHelper.RightText("0" & vdatetime.Month.ToString, 2) & "-" & TextHelper.RightText("0" & vdatetime.Day.ToString, 2) & " " & TextHelper.RightText("0" & vdatetime.Hour.ToString, 2) & ":" & TextHelper.RightText("0" & vdatetime.Minute.ToString, 2) & ":" & TextHelper.RightText("0" & vdatetime.Second.ToString, 2)

            vk = "app=" + sharedappname + "&instance=" + TextHelper.UrlEncode(sCODE_INSTANCE) + "&id=" + TextHelper.UrlEncode(vaddsteam) + "&ldate=" + TextHelper.UrlEncode(vdatestring) + "&auth=1&pp=" & TextHelper.UrlEncode(vzpassobj.Encrypt(pass, vzip1.ToString))
            vk = vk + "&cpu=" & TextHelper.UrlEncode(vSystemInfo.Cpu)
            vk = vk + "&ram=" & vSystemInfo.Ram.ToString

            vk = vk + "&displays=" & vSystemInfo.Displays.ToString

            For vui = 0 To TextHelper.UpperBound(vSystemInfo.Gpus)
                If vui + 1 > 4 Then Exit For

                vk = vk + "&gpu_" & (vui + 1).ToString & "=" & TextHelper.UrlEncode(vSystemInfo.Gpus(vui))
            Next

            Try
                vloaded = UploadStringAndWait(vwebtemp, "https://publish.example/pinballxpublish3.aspx", vk)
            Catch
            End Try

            System.Threading.Thread.Sleep(50)

            If TextHelper.IndexOfText(vloaded, "||") <= 0 Then
                If vwebtemp Is Nothing = False Then vwebtemp.Dispose()

                AppStartupExitCode = 4

                Exit Sub
            End If

            sCODE_STEAM_VERIF = TextHelper.UrlEncode(TextHelper.SplitText(vloaded, "||")(1))
            sCode_TimeOffset_Sec = Integer.Parse(TextHelper.SplitText(vloaded, "||")(2))

            If AppPaths.ExitRequested = False Then

                Dim t() As GameEntry

                ReDim t(0 To TextHelper.UpperBound(vGameList))
                Array.Copy(vGameList, t, TextHelper.UpperBound(t) + 1)

                Dim mseparator As String = "|[S]|"
                Dim data As StringBuilder = New StringBuilder

                Dim iurun As Integer = -1
                Dim encrypudx2 As Integer = -1
                Dim IHolder(TextHelper.UpperBound(t)) As String

                Dim strContentType As String = ""
                Dim strPFriendlyName As String = ""
                For Each item As GameEntry In t
                    iurun += 1

                    If item.FileName <> "" AndAlso item.LinkedSystem = "" Then

                        strPFriendlyName = item.SystemName
                        If TextHelper.IndexOfText(TextHelper.ToLower(TextHelper.ReplaceText(strPFriendlyName, " ", "")), "pinballfx3") > 0 Then
                            strPFriendlyName = TextHelper.ToLower("Pinball FX3")
                        ElseIf TextHelper.IndexOfText(TextHelper.ToLower(TextHelper.ReplaceText(strPFriendlyName, " ", "")), "pinballfx") > 0 Then
                            strPFriendlyName = TextHelper.ToLower("Pinball FX2")
                        End If

                        If TextHelper.IndexOfText(TextHelper.ToLower(TextHelper.ReplaceText(strPFriendlyName, " ", "")), "pinballarcade") > 0 Then strPFriendlyName = TextHelper.ToLower("Pinball Arcade")
                        strContentType = ""
                        If item.LastPlayedText <> "" Then
                            Try
                                Dim vdt2 As DateTime
                                If DateTime.TryParse(item.LastPlayedText, vdt2) = True Then
                                    vdatetime = vdt2

                                    If sCode_TimeOffset_Sec <> 0 Then
                                        vdatetime = TextHelper.AddInterval(7, sCode_TimeOffset_Sec, vdatetime)
                                    End If

                                    strContentType = vdatetime.Year.ToString & "-" & TextHelper.RightText("0" & vdatetime.Month.ToString, 2) & "-" & TextHelper.RightText("0" & vdatetime.Day.ToString, 2) & " " & TextHelper.RightText("0" & vdatetime.Hour.ToString, 2) & ":" & TextHelper.RightText("0" & vdatetime.Minute.ToString, 2) & ":" & TextHelper.RightText("0" & vdatetime.Second.ToString, 2)

                                End If
                            Catch
                            End Try
                        End If
                        encrypudx2 += 1

                        ReDim Preserve IHolder(encrypudx2)
                        IHolder(encrypudx2) = TextHelper.ToLower(strPFriendlyName) & "-" & TextHelper.ToLower(item.Description) & "|-----|"
                        '
                        data.Append(iurun.ToString & mseparator & item.FileName & mseparator & item.Description & mseparator & strPFriendlyName & mseparator & item.Manufacturer & mseparator & item.Year & mseparator & item.TableType & mseparator & item.Rom & mseparator & item.Author & mseparator & item.Version & mseparator & strContentType & mseparator & item.TimesPlayed.ToString & mseparator & item.SecondsPlayed.ToString & mseparator & TextHelper.IfThen(item.IsFavorite, 1, 0).ToString & TextHelper.NewLine)

                    End If

                Next

                If data.Length < 5 Then
                    If vwebtemp Is Nothing = False Then vwebtemp.Dispose()
                    AppStartupExitCode = 4
                Else

                    ReDim Preserve IHolder(encrypudx2)
                    Array.Sort(Of String)(IHolder)


                    iurun = -1
                    encrypudx2 -= 1

                    vloaded = ""
                    For Each item As GameEntry In t
                        iurun += 1

                        If item.FileName <> "" AndAlso item.LinkedSystem <> "" Then

                            strPFriendlyName = item.SystemName

                            If TextHelper.IndexOfText(TextHelper.ToLower(TextHelper.ReplaceText(strPFriendlyName, " ", "")), "pinballfx3") > 0 Then
                                strPFriendlyName = TextHelper.ToLower("Pinball FX3")
                            ElseIf TextHelper.IndexOfText(TextHelper.ToLower(TextHelper.ReplaceText(strPFriendlyName, " ", "")), "pinballfx") > 0 Then
                                strPFriendlyName = TextHelper.ToLower("Pinball FX2")
                            End If

                            If TextHelper.IndexOfText(TextHelper.ToLower(TextHelper.ReplaceText(strPFriendlyName, " ", "")), "pinballarcade") > 0 Then strPFriendlyName = TextHelper.ToLower("Pinball Arcade")
                            strContentType = ""
                            If item.LastPlayedText <> "" Then
                                Try

                                    Dim vdt2 As DateTime
                                    If DateTime.TryParse(item.LastPlayedText, vdt2) = True Then
                                        vdatetime = vdt2

                                        If sCode_TimeOffset_Sec <> 0 Then
                                            vdatetime = TextHelper.AddInterval(7, sCode_TimeOffset_Sec, vdatetime)
                                        End If

                                        strContentType = vdatetime.Year.ToString & "-" & TextHelper.RightText("0" & vdatetime.Month.ToString, 2) & "-" & TextHelper.RightText("0" & vdatetime.Day.ToString, 2) & " " & TextHelper.RightText("0" & vdatetime.Hour.ToString, 2) & ":" & TextHelper.RightText("0" & vdatetime.Minute.ToString, 2) & ":" & TextHelper.RightText("0" & vdatetime.Second.ToString, 2)

                                    End If

                                Catch
                                End Try
                            End If

                            encrypudx2 += 1
                            If Array.BinarySearch(IHolder, TextHelper.ToLower(strPFriendlyName) & "-" & TextHelper.ToLower(item.Description) & "|-----|") < 0 Then
                                data.Append(iurun.ToString & mseparator & item.FileName & mseparator & item.Description & mseparator & strPFriendlyName & mseparator & item.Manufacturer & mseparator & item.Year & mseparator & item.TableType & mseparator & item.Rom & mseparator & item.Author & mseparator & item.Version & mseparator & strContentType & mseparator & item.TimesPlayed.ToString & mseparator & item.SecondsPlayed.ToString & mseparator & TextHelper.IfThen(item.IsFavorite, 1, 0).ToString & TextHelper.NewLine)
                            End If


                        End If

                    Next

                    For X = 0 To 20000
                        data.Append(TextHelper.NewLine)
                    Next
                    Dim stringtodata As String = data.ToString
                    data.Length = 0
                    data = Nothing

                    If AppPaths.ExitRequested = False Then

                        Thread.Sleep(50)

                        Dim bytes As Byte() = Encoding.UTF8.GetBytes(stringtodata)
                        Using msi As New MemoryStream()
                            Using gss As New GZipStream(msi, CompressionMode.Compress)
                                gss.Write(bytes, 0, bytes.Length)
                            End Using
                            Dim compressedBytes = msi.ToArray()
                            Thread.Sleep(100)
                            stringtodata = Convert.ToBase64String(compressedBytes)
                            ReDim compressedBytes(0)
                        End Using


                        If AppPaths.ExitRequested = False Then

                            vk = "s=" & sCODE_STEAM_VERIF & "&gl=" & TextHelper.UrlEncode(stringtodata) & "&v=2"

                            Try
                                vloaded = UploadStringAndWait(vwebtemp, "https://publish.example/pinballxpublish3.aspx", vk)
                            Catch
                            End Try

                            If TextHelper.IndexOfText(vloaded, "||") <= 0 Then
                                If vwebtemp Is Nothing = False Then vwebtemp.Dispose()

                                AppStartupExitCode = 4
                            Else

                                stringtodata = Nothing

                                If AppPaths.ExitRequested = False Then

                                    If UploadSetupWizardSettings(vwebtemp) = False Then
                                        If vwebtemp Is Nothing = False Then vwebtemp.Dispose()
                                        AppStartupExitCode = 4
                                    Else

                                        AppStartupExitCode = 3

                                        stringtodata = Nothing
                                        vk = "s=" & sCODE_STEAM_VERIF & "&status=" & TextHelper.UrlEncode("In Menu")

                                        Try
                                            vloaded = UploadStringAndWait(vwebtemp, "https://publish.example/pinballxpublish3.aspx", vk)
                                        Catch
                                        End Try

                                        If TextHelper.IndexOfText(vloaded, "||") <= 0 Then
                                            If vwebtemp Is Nothing = False Then vwebtemp.Dispose()
                                            AppStartupExitCode = 4
                                            Exit Sub
                                        End If

                                        Dim vslp As Integer = 3000
                                        Do While AppPaths.ExitRequested = False
                                            Thread.Sleep(vslp)
                                            vslp = 3000


                                            vloaded = ""
                                            vk = ""
                                            ipage.Status = ""

                                            If vCommandQueue.Count > 0 Then
                                                Dim as32x As CommandEntry
                                                as32x = DirectCast(vCommandQueue(0), CommandEntry)
                                                ipage.Status = as32x.Status
                                                ipage.GameId = as32x.GameId
                                                ipage.LastPlayed = as32x.LastPlayed
                                                ipage.TimesPlayed = as32x.TimesPlayed
                                                ipage.SecondsPlayed = as32x.SecondsPlayed
                                                ipage.IsActiveGame = as32x.IsActiveGame
                                                ipage.SkipDetails = as32x.SkipDetails
                                                ipage.ClearCommand = as32x.ClearCommand
                                                ipage.MediaPath = as32x.MediaPath

                                                vCommandQueue.RemoveAt(0)
                                                vslp = 750

                                            End If

                                            If ipage.Status <> "" Then

                                                vslp = 750
                                                vk = "s=" & sCODE_STEAM_VERIF & "&status=" & TextHelper.UrlEncode(ipage.Status)

                                                Dim bok As Boolean = False
                                                Dim vcount As Integer = 0

                                                If Not ipage.SkipDetails And Not ipage.ClearCommand Then
                                                    If ipage.MediaPath <> "" And Not (TextHelper.IndexOfText(TextHelper.ToLower(ipage.MediaPath), "gameextender") = 1) Then

                                                        If ipage.MediaPath = "root" Then ipage.MediaPath = ""
                                                        Dim datars As StringBuilder = New StringBuilder
                                                        Dim bfirst As Boolean = False

                                                        ReDim di(0 To 100000)
                                                        Dim ggc As Boolean = False
                                                        BuildMediaEntries(ipage.MediaPath, di)
                                                        For x = 1 To TextHelper.UpperBound(di)
                                                            If x > 1 Then datars.Append(TextHelper.NewLine)
                                                            datars.Append(di(x).Title & "-||-" & di(x).FilePath & "-||-" & di(x).MediaType)
                                                        Next
                                                        vk = vk & "&mediapath=" & TextHelper.UrlEncode(datars.ToString)
                                                        ReDim di(-1)
                                                        datars.Length = 0
                                                        datars = Nothing

                                                        vCurrent_ClientCommand.Command = ""

                                                        If vGameWatcherThread Is Nothing = False Then
                                                            Do While vGameWatcherThread.IsAlive = True
                                                                CloseThreadNow = True
                                                                Thread.Sleep(10)
                                                            Loop
                                                        End If


                                                        vGameWatcherThread = Nothing

                                                    Else


                                                        vk = vk & "&gameid=" & ipage.GameId.ToString

                                                        If ipage.IsActiveGame = True Then
                                                            vk = vk & "&isactivegame=1"
                                                        Else
                                                            vk = vk & "&isactivegame=0"
                                                        End If


                                                        Try

                                                            vdatetime = ipage.LastPlayed
                                                            If sCode_TimeOffset_Sec <> 0 Then
                                                                vdatetime = TextHelper.AddInterval(7, sCode_TimeOffset_Sec, vdatetime)
                                                            End If
                                                            strContentType = vdatetime.Year.ToString & "-" & TextHelper.RightText("0" & vdatetime.Month.ToString, 2) & "-" & TextHelper.RightText("0" & vdatetime.Day.ToString, 2) & " " & TextHelper.RightText("0" & vdatetime.Hour.ToString, 2) & ":" & TextHelper.RightText("0" & vdatetime.Minute.ToString, 2) & ":" & TextHelper.RightText("0" & vdatetime.Second.ToString, 2)

                                                            vk = vk & "&lastplayed=" & TextHelper.UrlEncode(strContentType)
                                                        Catch
                                                        End Try

                                                        vk = vk & "&secondsplayed=" & ipage.SecondsPlayed.ToString
                                                        vk = vk & "&timesplayed=" & ipage.TimesPlayed.ToString

                                                    End If
                                                End If


                                                If ipage.ClearCommand = True Then
                                                    vk = vk & "&clearcmd=1"
                                                    vslp = 750

                                                End If


                                                Do While vcount < 10 And bok = False
                                                    Try
                                                        vloaded = UploadStringAndWait(vwebtemp, "https://publish.example/pinballxpublish3.aspx", vk)
                                                    Catch
                                                    End Try

                                                    If TextHelper.IndexOfText(vloaded, "||") <= 0 Then
                                                        vcount = vcount + 1
                                                        Thread.Sleep(3000)
                                                    Else
                                                        bok = True
                                                    End If
                                                    If AppPaths.ExitRequested Then Exit Do

                                                Loop

                                                If bok = False Then
                                                    Exit Do
                                                End If

                                            Else
                                                vk = "s=" & sCODE_STEAM_VERIF & "&status=ping"

                                                vk = vk & "&ping=1"


                                                Dim vcount As Integer = 0
                                                Dim bok As Boolean = False
                                                Do While vcount < 10 And bok = False
                                                    Try
                                                        vloaded = UploadStringAndWait(vwebtemp, "https://publish.example/pinballxpublish3.aspx", vk)
                                                    Catch
                                                    End Try

                                                    If TextHelper.IndexOfText(vloaded, "||") <= 0 Then
                                                        vcount = vcount + 1
                                                        Thread.Sleep(3000)
                                                    Else
                                                        bok = True
                                                    End If
                                                    If AppPaths.ExitRequested Then Exit Do
                                                Loop

                                                If bok = False Then
                                                    Exit Do
                                                End If


                                            End If


                                            If TextHelper.IndexOfText(TextHelper.ToLower(vloaded), "cleared") > 0 Then
                                                vCurrent_ClientCommand.Command = ""
                                            End If

                                            Dim vloaded2() As String = TextHelper.SplitText(vloaded, "||")

                                            If TextHelper.UpperBound(vloaded2) > 2 Then
                                                If vloaded2(2) <> "" And vCurrent_ClientCommand.Command = "" Then
                                                    If TextHelper.ToLower(vloaded2(2)) = "applysettings" Then
                                                        vslp = 750
                                                        vDoExitApp = True
                                                        bLast_Implement_Extended_Settings = True
                                                        sCODE_EXTGDB_SUB_MEDIAID = vloaded2(3)
                                                        vCurrent_ClientCommand.Command = vloaded2(2)


                                                        Me.QueueClear()
                                                        vk = "s=" & sCODE_STEAM_VERIF

                                                        vk = vk & "&clearcmd=1"

                                                        Try
                                                            vloaded = UploadStringAndWait(vwebtemp, "https://publish.example/pinballxpublish3.aspx", vk)
                                                        Catch
                                                        End Try


                                                    ElseIf TextHelper.ToLower(vloaded2(2)) = "filelist" Then

                                                        vslp = 750
                                                        Dim iaddil As New CommandEntry
                                                        iaddil.Status = "Scanning Folders"
                                                        iaddil.MediaPath = vloaded2(3)

                                                        If iaddil.MediaPath = "" Then
                                                            iaddil.MediaPath = "root"
                                                        Else
                                                        End If

                                                        vCommandQueue.Add(iaddil)

                                                        vCurrent_ClientCommand.Command = vloaded2(2)


                                                    ElseIf TextHelper.ToLower(vloaded2(2)) = "volume" Then
                                                        Dim iamount As Integer = 0
                                                        vslp = 750
                                                        QueueClear()
                                                    ElseIf TextHelper.ToLower(vloaded2(2)) = "playmedia" Then
                                                        vslp = 750

                                                        If vGameWatcherThread Is Nothing = False Then
                                                            Do While vGameWatcherThread.IsAlive = True
                                                                CloseThreadNow = True
                                                                Thread.Sleep(10)
                                                            Loop
                                                        End If

                                                        vGameWatcherThread = Nothing
                                                        CloseThreadNow = False
                                                        threadCloseFlag = False

                                                        vGameWatcherThreadSession = sCODE_STEAM_VERIF

                                                        Dim idattempt() As String = TextHelper.SplitText(vloaded2(3), "@@-@@")
                                                        vGameWatcherThreadGameInfo = idattempt(0)
                                                        vGameWatcherThreadInstanceInfo = idattempt(1)


                                                        vGameWatcherThread = Nothing
                                                        vGameWatcherThread = New Thread(AddressOf ProcessAndUploadMedia)
                                                        vGameWatcherThread.IsBackground = True
                                                        vGameWatcherThread.Priority = ThreadPriority.Lowest
                                                        vGameWatcherThread.Start()
                                                        vCurrent_ClientCommand.Command = vloaded2(2)
                                                        Me.QueueClear()
                                                        Pause(500)

                                                    Else
                                                        vCurrent_ClientCommand.Pending = True
                                                        vCurrent_ClientCommand.Command = vloaded2(2)
                                                        If vloaded2(3) <> "" Then

                                                            vCurrent_ClientCommand.Argument = Integer.Parse(vloaded2(3))
                                                        Else

                                                            vCurrent_ClientCommand.Argument = -1

                                                        End If
                                                    End If

                                                    If TextHelper.ToLower(vCurrent_ClientCommand.Command) = "shutdown" Then
                                                        vslp = 750
                                                        vDoShutdown = True
                                                        bLast_Implement_Extended_Settings = True
                                                    End If

                                                    If TextHelper.ToLower(vCurrent_ClientCommand.Command) = "exitapp" Then
                                                        vslp = 750
                                                        vDoExitApp = True
                                                        bLast_Implement_Extended_Settings = True
                                                    End If

                                                    If TextHelper.ToLower(vCurrent_ClientCommand.Command) = "exitgame" OrElse TextHelper.ToLower(vCurrent_ClientCommand.Command) = "playgame" Then
                                                        vslp = 750
                                                        bLast_Implement_Extended_Settings = True
                                                    End If

                                                End If
                                            End If

                                        Loop

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If


            vk = "s=" & sCODE_STEAM_VERIF & "&delses=1"
            Try
                vloaded = UploadStringAndWait(vwebtemp, "https://publish.example/pinballxpublish3.aspx", vk)
            Catch
            End Try

        Catch
            AppStartupExitCode = 4
        End Try
    End Sub

    Public Function LeftEdgeTriggered() As Boolean
        Dim dir1 = System.Windows.Forms.Cursor.Position.X
        Dim dir1l = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.X
        Dim dir1w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Width

        Dim dir2 = System.Windows.Forms.Cursor.Position.Y
        Dim dir2l = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Y
        Dim dir2w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Height

        If DisplaySettings.Rotation <> 0 Then
            dir1 = System.Windows.Forms.Cursor.Position.Y
            dir1w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Height
            dir1l = 0
            dir2 = System.Windows.Forms.Cursor.Position.X
            dir2w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Width
            dir2l = 0
        End If

        If DisplaySettings.Rotation = 90 Then
            dir2 = dir2w - dir2
        End If

        dir1 = dir1 - dir1l
        dir2 = dir2 - dir2l

        If InputState.IsMouseDown() = False Then

            FM_GestureProtection = False
            Return False
        End If

        If FM_GestureProtection = True Then
            Return False
        Else
            FM_GestureProtection = True

            If DisplaySettings.RemoteDelay = True OrElse dir1 < 0 OrElse dir2 < 0 _
        OrElse dir2 < dir2w / 4 OrElse dir2 > dir2w * 0.8 Then Return False


            If DisplaySettings.Rotation <> 270 Then

                If dir1 < dir1w / 4 Then

                    Return True
                End If

            Else
                If dir1 > dir1w - (dir1w / 4) Then

                    Return True
                End If
            End If
        End If

        Return False

    End Function

    Public Function RightEdgeTriggered() As Boolean
        If InputState.IsMouseDown() = False Then

            FM_GestureProtectionLAST = False

            Return False
        End If

        If FM_GestureProtectionLAST = True Then

            Return False
        Else
            FM_GestureProtectionLAST = True

        End If

        If DisplaySettings.RemoteDelay = True Then Return False

        Dim dir1 = System.Windows.Forms.Cursor.Position.X
        Dim dir1l = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.X
        Dim dir1w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Width

        If dir1 > dir1l + dir1w Then Return False
        If dir1 < dir1l Then Return False


        Dim dir2 = System.Windows.Forms.Cursor.Position.Y
        Dim dir2l = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Y
        Dim dir2w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Height

        If dir2 < dir2l Then Return False


        If DisplaySettings.Rotation <> 0 Then
            dir1 = System.Windows.Forms.Cursor.Position.Y
            dir1w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Height
            dir1l = 0
            dir2 = System.Windows.Forms.Cursor.Position.X
            dir2w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Width
            dir2l = 0
        End If

        If DisplaySettings.Rotation = 90 Then
            dir2 = dir2w - dir2
        End If

        dir1 = dir1 - dir1l
        dir2 = dir2 - dir2l

        If dir2 < dir2w / 4 OrElse dir2 > (dir2w * 0.8) Then Return False


        If DisplaySettings.Rotation <> 270 Then
            If dir1 > dir1w - (dir1w / 4) Then

                Return True
            End If

        Else
            If dir1 < dir1w / 4 Then

                Return True
            End If
        End If

        Return False
    End Function

    Public Function BottomEdgeTriggered() As Boolean
        Dim dir1 = System.Windows.Forms.Cursor.Position.X
        Dim dir1l = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.X
        Dim dir1w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Width

        Dim dir2 = System.Windows.Forms.Cursor.Position.Y
        Dim dir2l = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Y
        Dim dir2w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Height

        If DisplaySettings.Rotation <> 0 Then
            dir1 = System.Windows.Forms.Cursor.Position.Y
            dir1w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Height
            dir1l = 0
            dir2 = System.Windows.Forms.Cursor.Position.X
            dir2w = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Width
            dir2l = 0
        End If

        If DisplaySettings.Rotation = 90 Then
            dir2 = dir2w - dir2
        End If

        dir1 = dir1 - dir1l
        dir2 = dir2 - dir2l

        If InputState.IsMouseDown() = False Then

            FM_GestureProtectionA = False

            Return False
        End If

        If FM_GestureProtectionA = True Then
            Return False
        Else
            FM_GestureProtectionA = True

            If DisplaySettings.RemoteDelay = True OrElse dir1 < 0 OrElse dir2 < 0 _
           OrElse Not (dir2 > dir2w * 0.8) Then Return False


            If DisplaySettings.Rotation <> 270 Then
                If dir1 < dir1w / 4 Then


                    Return True
                End If
            Else
                If dir1 > dir1w - (dir1w / 4) Then


                    Return True
                End If
            End If
        End If

        Return False

    End Function

End Class
