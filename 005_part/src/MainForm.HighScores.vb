Imports System.IO

Partial Public Class MainForm

    ' Saves the specified high score to the database.
    Private Sub SaveHighScores(ByVal strScore As String)
        Dim dayOfYear As String

        ' An empty score changes nothing, not even the entry refresh.
        If strScore = "" Then
            Exit Sub
        End If

        Dim bIsVPX As Boolean = False
        Dim bIsFuturePin As Boolean = False

        Select Case jr.GetInt(gameList(selectedIndex).t, "SystemType", 0)
            Case 1
                bIsVPX = True
            Case 2
                bIsFuturePin = True
        End Select
        Dim sSysName As String = gameList(selectedIndex).t
        If StringHelper.ab(sSysName) = StringHelper.ab("Pinball FX2") Then
            sSysName = "PinballFX2"
        End If
        If StringHelper.ab(sSysName) = StringHelper.ab("Pinball FX3") Then
            sSysName = "PinballFX3"
        End If
        If StringHelper.ab(sSysName) = StringHelper.ab("Pinball Arcade") Then
            sSysName = "PinballArcade"
        End If
        Dim strFile As String = AppState.av(StringHelper.ag(gameList(selectedIndex).t & "_" & gameList(selectedIndex).w, " ", "_"))
        Dim strPath As String = ""
        ' Every system that is not "visualpinball" or SystemType 1 writes into the Future Pinball
        ' folder.
        If StringHelper.ab(gameList(selectedIndex).t) = "visualpinball" OrElse bIsVPX Then
            strPath = AppState.amt & "\High Scores\Visual Pinball"
        Else
            strPath = AppState.amt & "\High Scores\Future Pinball"
        End If
        strPath = strPath & "\" & AppState.SanitizeFileName(gameList(selectedIndex).w) & ".txt"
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
            Dim s() As String = StringHelper.ai(strScore, StringHelper.aqe)
            Dim HSA As New ArrayList() 'High score arraylist
            For Each SL As String In s
                ' Lines of four characters or fewer cannot hold a name and a score and are
                ' skipped.
                If StringHelper.aa(SL) <= 4 Then
                    Continue For
                End If
                Dim st2() As String = StringHelper.ai(SL, " ")
                If StringHelper.ar(st2) <= 0 Then Continue For
                Dim value As String = StringHelper.ag(st2(StringHelper.ar(st2)), ",", "")
                If StringHelper.detectUNDEFINED(value) And value <> "" Then
                    Dim n As Long = 0
                    Try
                        n = Long.Parse(value)
                        Dim sTemp2 As String = ""
                        Dim iStartIndex As Integer = 0
                        'Check the first word to make sure it is real and not something like (#)
                        If StringHelper.af(SL, 2, 1) = ")" Or StringHelper.af(SL, 1, 1) = "#" Then
                            iStartIndex = 1
                        End If
                        'Name is between the first and last words
                        For i As Integer = iStartIndex To StringHelper.ar(st2) - 1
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
                            HSA.Add(StringHelper.ah("00000000000000000000000000" & n.ToString, 21) & "|||" & sTemp2)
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
                    Dim sTemp3() As String = StringHelper.ai(HSA(n).ToString, "|||")
                    'Set the key and value!
                    dayOfYear = sTemp3(1) & "|" & Long.Parse(sTemp3(0)).ToString
                    iniStatistics.SetValue(strFile, "HighScore_" & i.ToString, dayOfYear)
                Next
                iniStatistics.Save()
            Else
                'Get the first highscore from the file
                If StringHelper.ar(s) > 0 Then 'array exists but could be empty if only had blank lines
                    Try
                        Dim value As String = StringHelper.ag(s(1), ",", "")
                        Dim n As Long = 0
                        If StringHelper.detectUNDEFINED(value) And value <> "" Then
                            n = Long.Parse(value)
                            iniStatistics.SetValue(strFile, "HighScore_1", "|" & n.ToString)
                            iniStatistics.Save()
                        End If
                    Catch
                    End Try
                Else
                    If StringHelper.ar(s) = 0 Then
                        Try
                            Dim value As String = StringHelper.ag(s(0), ",", "")
                            Dim n As Long = 0

                            If StringHelper.detectUNDEFINED(value) And value <> "" Then
                                n = Long.Parse(value)
                                iniStatistics.SetValue(strFile, "HighScore_1", "|" & n.ToString)
                                iniStatistics.Save()
                            End If
                        Catch
                        End Try
                    End If

                End If
            End If
        Catch
        End Try

        'Now save the high score to the system table or database (fullsave)
        RefreshEntry(selectedIndex, False)
    End Sub

    Private Sub RefreshEntry(ByVal index As Integer, ByVal forceUpdate As Boolean)
        dv(index, forceUpdate, False)
    End Sub

    Private Function LookupRomList(ByVal a As String) As String

        Dim s As String
        Dim x As New IniFile(AppState.AppPath + "\PinEmHi.ini")

        ' Writes the current Visual Pinball and Future Pinball paths into PinEmHi.ini on every
        ' call. A missing FPRamPath becomes "C:\".
        x.bca("Paths", "vp", visualPinballPath + "\")
        x.bca("Paths", "fp", SettingStore.ReadValue("FuturePinball", "FPRamPath", "C:") + "\")

        Dim d As String = ""
        ' A .txt high score file is read directly; any other extension runs pinemhi.exe with a as
        ' its arguments.
        If LCase(Replace(Path.GetExtension(highScoreFile), ".", "")) = "txt" Then
            If dr(highScoreFile) = True Then
                Dim t1 As StreamReader = File.OpenText(highScoreFile)
                Dim name As String = ""
                Dim temp() As String = Split(t1.ReadToEnd(), vbCrLf)
                t1.Close()
                t1.Dispose()
                t1 = Nothing
                Dim ub0 As Integer = UBound(temp)
                Dim st As Integer = ub0 - 10
                Dim en As Integer = 5
                ' Files with fewer than 11 lines are accepted only with 5 or 6 lines. These yield
                ' at most the first line's score, without a name.
                If st < 0 Then
                    If ub0 <= 5 And ub0 >= 4 Then
                        st = 0
                    Else
                        Return ""
                    End If
                End If
                If ub0 = 4 Then en = 4

                Dim i As Integer = 0
                Dim id(-1) As String
                Dim c(-1) As String

                Dim cnt As Integer = -1

                For Each s2 As String In temp

                    If s2 <> "" Then
                        If IsNumeric(s2) = True And st >= 0 And i + en <= ub0 And i >= st Then
                            Dim l As Long = -1000
                            Try
                                l = Long.Parse(s2)
                                cnt += 1
                                ReDim Preserve id(cnt)
                                ReDim Preserve c(cnt)
                                id(cnt) = l.ToString
                                c(cnt) = "---"
                                If Not i + 5 > ub0 And ub0 - 10 >= 0 Then c(cnt) = temp(i + 5)
                            Catch ex As Exception
                                WriteLog(ex.Message)
                            End Try
                        End If
                    End If
                    i += 1

                Next

                If UBound(id) >= 0 Then

                    Dim st1 As String = ""
                    Dim run As Integer = 0
                    For Each s2 As String In id
                        run += 1
                        If ub0 - 10 >= 0 Then

                            ' With 11 or more lines each entry reads like "1) ABC      12345".
                            ' Shorter files give bare scores.
                            st1 += run.ToString + ") " + c(run - 1) + "      " + s2 + vbCrLf
                        Else
                            st1 += s2 + vbCrLf
                        End If
                    Next

                    d = st1

                Else
                    d = ""
                End If
            Else
                d = ""
            End If
        Else

            Dim i As New Process()
            i.StartInfo.WorkingDirectory = AppState.AppPath
            i.StartInfo.FileName = "pinemhi.exe"
            i.StartInfo.Arguments = a
            i.StartInfo.UseShellExecute = False
            i.StartInfo.RedirectStandardOutput = True
            i.StartInfo.CreateNoWindow = True

            Try
                i.Start()

                s = i.StandardOutput.ReadToEnd()

                ' Output reporting an invalid command or an unsupported rom, in any letter case,
                ' yields an empty string, as does a failure to start the tool.
                If InStr(LCase(s), LCase("Not a valid command/usage")) > 0 Then
                    Return ""
                End If

                If InStr(LCase(s), LCase("Not supported rom")) > 0 Then
                    Return ""
                End If

                d = s

            Catch
                d = ""
            End Try

        End If

        Return d

    End Function

    ''' <summary>
    ''' After a table was played: its section of the statistics file gets LastPlayed, TimesPlayed one
    ''' up, SecondsPlayed with the play's seconds added and the ROM; the file is saved and read back
    ''' into the entry, then PINemHi's scores for the ROM are stored; the sub-screens show the
    ''' table's media again in place of the loading media.
    ''' </summary>
    Private Sub SavePlayStatistics(ByVal started As Date)
        Dim entry As GameEntry = gameList(selectedIndex)
        SelectedIndex2 = -1
        Dim section As String = StatisticsSection(entry)
        iniStatistics.SetValue(section, "LastPlayed", Now.ToString())
        iniStatistics.SetLong(section, "TimesPlayed", iniStatistics.GetLong(section, "TimesPlayed", 0L) + 1)
        iniStatistics.SetLong(section, "SecondsPlayed", iniStatistics.GetLong(section, "SecondsPlayed", 0L) + CLng((Now - started).TotalSeconds))
        iniStatistics.SetValue(section, "ROM", entry.Rom & "")
        iniStatistics.Save()
        dv(selectedIndex, False, False)
        WriteLog("Played: " & entry.Description & ", times played " & gameList(selectedIndex).am.ToString())
        ' PINemHi's lines end as its platform's do; the scores are read line by line on Windows ends.
        If entry.Rom <> "" Then SaveHighScores(LookupRomList(entry.Rom).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
    End Sub

    ''' <summary>
    ''' Once the selection has settled on another entry (SelectedIndex2 is the one the sub-screens
    ''' show), each open sub-screen window plays its media as the loader resolved it (backglass k,
    ''' DMD m, topper o), else the settings' defaults (ano, anm, anp); the apron shows the default
    ''' apron image anq. In attract mode with its high scores on, the DMD shows the table's scores.
    ''' </summary>
    Private Sub ShowTableMedia()
        If SelectedIndex2 = selectedIndex OrElse ScrollPosition <> 0 OrElse selectedIndex > UBound(gameList) Then Return
        SelectedIndex2 = selectedIndex
        Dim entry As GameEntry = gameList(selectedIndex)
        Dim media As String() = {If(entry.k <> "", entry.k, CStr(ano)), If(entry.m <> "", entry.m, CStr(anm)), If(entry.o <> "", entry.o, CStr(anp)), CStr(anq)}
        If screensaverActive AndAlso aih = True Then media(1) = HighScoreImage()
        WriteLog("Table media: " & String.Join(", ", media))
        If media(0) <> "" AndAlso My.Forms.BackGlassForm.Visible Then My.Forms.BackGlassForm.Play(media(0))
        If media(1) <> "" AndAlso My.Forms.DmdForm.Visible Then My.Forms.DmdForm.PlayFile(media(1))
        If media(2) <> "" AndAlso My.Forms.TopperForm.Visible Then My.Forms.TopperForm.PlayFile(media(2))
        If media(3) <> "" AndAlso My.Forms.ApronForm.Visible Then My.Forms.ApronForm.StartPlayback(media(3))
    End Sub

    ''' <summary>
    ''' The selected table's high scores as RenderHighScores draws them, saved as an image for the
    ''' DMD window. Its font strip is the 58 glyphs from space to "Y" in cells of 6 by 8 pixels.
    ''' </summary>
    Private Function HighScoreImage() As String
        Dim strip As New Bitmap(58 * 6, 8)
        Using g As Graphics = Graphics.FromImage(strip), glyphs As New Font(FontFamily.GenericMonospace, 7, GraphicsUnit.Pixel)
            For c As Integer = 0 To 57
                g.DrawString(Chr(c + 32), glyphs, Brushes.White, c * 6 - 1, 0)
            Next
        End Using
        Dim imageFile As String = Path.Combine(Path.GetTempPath(), "highscores.png")
        Using scores As Bitmap = RenderHighScores(strip)
            scores.Save(imageFile, Imaging.ImageFormat.Png)
        End Using
        strip.Dispose()
        Return imageFile
    End Function
End Class
