' Finds recently written video files, draws a game's high-score text onto a new bitmap using a
' strip of character glyphs, and runs one background worker thread at a time over `Controller`.
' `GetRecentVideoFiles` recurses through subfolders and merges each level's matches into one
' array. `RenderHighScores` takes its text from a per-game file under `AppPaths.BasePath` when
' there is one, or else from the three stored scores. `StartScan` and `ResetScan` set `EMURunning`
' and `fullFilterPartialResultRefresh` only after any running worker has ended. They then call
' `StartBackgroundThread`, whose worker reads those fields and keeps `pintaracome` True while it
' works.
Imports System.IO
Imports System.Threading

Partial Public Class MainForm
    Inherits Form

    ''' <summary>Returns video files in a path and its subfolders that were written close to the given time</summary>
    Public Function GetRecentVideoFiles(path As String, date1 As Date) As String()
        Dim afiles As New ArrayList
        Dim files As String() = Directory.GetFiles(path)

        ' Only .mp4, .m4v and .avi files are kept, compared in lower case, so ".MP4" also matches.
        For Each file As String In files
            Dim MyExt As String = LCase(IO.Path.GetExtension(file))
            If MyExt <> ".mp4" AndAlso MyExt <> ".m4v" AndAlso MyExt <> ".avi" Then
                Continue For
            End If
            Dim MyFileInfo As New FileInfo(file)
            If MyFileInfo.LastWriteTime <> Nothing Then
                ' Whenever the seconds test passes, the day and hour tests pass too, so a file is
                ' kept only if it was written within 60 seconds of date1. For example, a write at
                ' 10:00:30 against 10:01:20 gives 50 seconds and is kept.
                If Math.Abs(DateDiff(DateInterval.Day, MyFileInfo.LastWriteTime, date1)) <= 2 Then
                    If Math.Abs(DateDiff(DateInterval.Hour, MyFileInfo.LastWriteTime, date1)) <= 2 Then
                        If Math.Abs(DateDiff(DateInterval.Second, MyFileInfo.LastWriteTime, date1)) <= 60 Then
                            afiles.Add(file)
                        End If
                    End If
                End If
            End If
        Next

        Dim sDirectories() As String
        sDirectories = Directory.GetDirectories(path)
        For x As Integer = 0 To sDirectories.Length - 1
            Dim sDirectory As String = sDirectories(x)
            ' Each subfolder's matches are appended after the files of the current folder, so the
            ' result lists parent files before deeper ones.
            afiles.AddRange(GetRecentVideoFiles(sDirectory, date1))
        Next

        Return CType(afiles.ToArray(GetType(String)), String())
    End Function


    ''' <summary>Merge scores bitmaps into one image</summary>
    Public Function RenderHighScores(ByVal iCurrent As Bitmap) As Bitmap

        Dim sFile As String
        Dim iCon As Integer
        Dim iCon2 As Integer
        Dim iSpaceX As Integer
        Dim iSpaceY As Integer
        Dim iEndY As Integer
        Dim iWidthX As Integer
        Dim iEndX As Integer
        Dim iWidthY As Integer
        Dim iBMP As Bitmap
        Dim iGR1 As Graphics
        Dim sArr(3) As String
        Dim x As Integer
        Dim EngineFolder As String = ""
        Dim isPinMAME As Boolean = False
        Dim isFuture As Boolean = False

        ' A system whose SystemType setting is 1 is handled like Visual Pinball and one set to 2
        ' like Future Pinball, whatever its name.
        Select Case IniReader.ReadInteger(GameList(CurrentGameIndex).System, "SystemType", 0)
            Case 1
                isPinMAME = True
            Case 2
                isFuture = True
        End Select

        sFile = ""
        'accepting VPM and FP tables only
        If LCase(GameList(CurrentGameIndex).System) = "visualpinball" OrElse LCase(GameList(CurrentGameIndex).System) = "futurepinball" OrElse isPinMAME OrElse isFuture Then

            If LCase(GameList(CurrentGameIndex).System) = "visualpinball" OrElse isPinMAME Then
                EngineFolder = AppPaths.BasePath & "\High Scores\Visual Pinball"

            Else
                EngineFolder = AppPaths.BasePath & "\High Scores\Future Pinball"
            End If

            ' The score file path is the engine folder plus the cleaned game name with ".txt".
            ' When that file is absent or unreadable, sFile stays empty and the stored scores are
            ' used instead.
            EngineFolder &= "\" & AppPaths.CleanFileName(GameList(CurrentGameIndex).Name) & ".txt"

            Try
                If File.Exists(EngineFolder) Then
                    Dim objR As StreamReader = File.OpenText(EngineFolder)
                    Dim strS As String = objR.ReadToEnd
                    objR.Close()
                    objR.Dispose()
                    If Len(strS) > 3 Then
                        ' Trailing CRLF pairs are stripped so that Split does not count empty
                        ' trailing lines when the bitmap height is sized.
                        Do While Len(strS) > 3 And Strings.Right(strS, 2) = vbCrLf
                            strS = Mid(strS, 1, Len(strS) - 2)
                        Loop
                    End If
                    sFile &= strS
                End If
            Catch
            End Try
        End If

        ' iCurrent is treated as one row of 58 equal glyphs, so a 580-pixel-wide strip gives
        ' glyphs 10 pixels wide, each as tall as the strip.
        iCon = CInt(CDbl(iCurrent.Width) / 58)
        iCon2 = iCurrent.Height
        iWidthY = CInt(iCon * 0.5)
        iWidthX = CInt(iCon * 0.2)
        If iCon2 < 10 Then
            iWidthY = 2
            iWidthX = 1
        End If
        ' The default height fits the four stored-score rows. With a score file it is the line
        ' count times 1.2 glyph heights plus the margin, so 5 lines at height 20 give 5*24 = 120
        ' plus iWidthY.
        iEndX = CInt(iCon2 * 4.8) + iWidthY

        If Not sFile = "" Then
            If iCon2 < 9 Then
                iEndX = CInt((UBound(Split(sFile, vbCrLf)) + 1) * ((iCon2 + 2) * 1.2)) + iWidthY
            Else
                iEndX = CInt((UBound(Split(sFile, vbCrLf)) + 1) * (iCon2 * 1.2)) + iWidthY
            End If
        End If

        If iCon2 < 9 Then iEndX += 8
        iSpaceX = 128
        ' The canvas is 128 pixels wide, or 896 when glyphs are taller than 15 pixels.
        If iCon2 > 15 Then iSpaceX = iSpaceX * 7

        iBMP = New Bitmap(iSpaceX, iEndX)

        iSpaceY = iWidthY
        iEndY = iWidthY
        iGR1 = Graphics.FromImage(iBMP)

        If sFile = "" Then
            sArr(0) = "High Scores|"

            If GameList(CurrentGameIndex).HighScore1 <> "" Then sArr(1) = "1.|" & GameList(CurrentGameIndex).HighScore1
            If GameList(CurrentGameIndex).HighScore2 <> "" Then sArr(2) = "2.|" & GameList(CurrentGameIndex).HighScore2
            If GameList(CurrentGameIndex).HighScore3 <> "" Then sArr(3) = "3.|" & GameList(CurrentGameIndex).HighScore3

            For Each sL As String In sArr
                iSpaceY = iWidthY
                If sL <> "" Then
                    Dim iC As Integer = 0
                    ' A stored score holding one pipe splits into three fields: rank, the text
                    ' before the pipe (padded to three characters) and the number.
                    For Each s4 As String In Split(sL, "|")
                        If s4 <> "" Then
                            s4.Trim()
                        End If
                        If iC = 1 And Len(s4) > 0 And Len(s4) < 3 Then
                            If Len(s4) = 1 Then s4 &= "  "
                            If Len(s4) = 2 Then s4 &= " "
                        End If
                        If iC = 0 And Len(s4) = 2 Then
                            If IsNumeric(Mid(s4, 1, 1)) And Mid(s4, 2, 1) = "." Then s4 = Mid(s4, 1, 1) & ")"
                        End If
                        If iC = 2 And Len(s4) > 3 Then
                            If IsNumeric(s4) Then
                                If iCon2 > 15 Then
                                    Try
                                        ' A value beyond the Integer range makes Parse throw, and
                                        ' the digits are then drawn unformatted.
                                        s4 = Format(Integer.Parse(s4), "#,##0")
                                    Catch
                                    End Try
                                End If
                            End If
                        End If
                        If iC = 2 And UBound(Split(sL, "|")) = 2 And s4 <> "" Then
                            If IsNumeric(s4) Then
                                If iCon2 > 14 Then
                                    ' Numbers are right-aligned in a 19-character field for tall
                                    ' glyphs or a 12-character field otherwise, which lines up the
                                    ' score column.
                                    s4 = Strings.Right("                         " & s4, 19)
                                Else
                                    If Len(s4) < 12 Then s4 = Strings.Right("                 " & s4, 12)
                                End If
                            End If
                        End If

                        Dim s5 As String = s4 & " "
                        iC += 1
                        'drawing bitmaps

                        For x = 1 To Len(s5)
                            ' The source glyph is found at (character code minus 32) times the
                            ' glyph width, so the strip starts at the space character. 'A' (65) is
                            ' read from x = 33*iCon.
                            iGR1.DrawImage(iCurrent, New RectangleF(iSpaceY, iEndY, iCon, iCon2), New RectangleF((Asc(UCase(Mid(s5, x, 1))) - 32) * iCon, 0, iCon, iCon2), GraphicsUnit.Pixel)
                            iSpaceY = iSpaceY + iWidthX
                            iSpaceY = iSpaceY + iCon

                        Next

                    Next

                    ' Each row moves down one glyph height plus a fifth of it, with 2 extra pixels
                    ' for glyphs shorter than 9 pixels.
                    If iCon2 < 9 Then
                        iEndY = iEndY + CInt(iCon2 * 0.2)
                        iEndY = iEndY + 2
                    Else
                        iEndY = iEndY + CInt(iCon2 * 0.2)
                    End If

                    iEndY = iEndY + iCon2

                End If
            Next
        Else

            If iCon2 < 9 Then
                Dim sTemp As String = sFile
                sFile = ""
                Dim sTempstrArr() As String = Split(sTemp, vbCrLf)

                For q As Integer = 0 To sTempstrArr.Length - 1
                    Dim s6 As String = sTempstrArr(q)
                    ' For small glyphs, a line longer than 21 characters has its commas dropped.
                    ' If it then fits, spaces are added before its last word to make it exactly 21
                    ' characters. For example, "1) AAA  12,345,678,901" becomes 20 characters and
                    ' gains one space.
                    If Len(Trim(s6)) > 21 Then
                        s6 = Trim(Replace(s6, ",", ""))
                        If Len(s6) < 21 And InStrRev(s6, " ") < Len(s6) And InStrRev(s6, " ") > 1 Then
                            Dim sTo21 As String = ""
                            For y As Integer = Len(s6) + 1 To 21
                                sTo21 &= " "
                            Next
                            Dim sNew As String = Mid(s6, 1, InStrRev(s6, " ")) & sTo21 & Mid(s6, InStrRev(s6, " ") + 1)
                            s6 = sNew
                        End If

                    End If
                    sFile = sFile & s6 & vbCrLf
                Next

            End If
            For Each s1 As String In Split(sFile, vbCrLf)
                s1 = Trim(s1)

                If s1 <> "" Then
                    iSpaceY = iWidthY
                    For x = 1 To Len(s1)

                        iGR1.DrawImage(iCurrent, New RectangleF(iSpaceY, iEndY, iCon, iCon2), New RectangleF((Asc(UCase(Mid(s1, x, 1))) - 32) * iCon, 0, iCon, iCon2), GraphicsUnit.Pixel)
                        iSpaceY = iSpaceY + iWidthX

                        iSpaceY = iSpaceY + iCon
                    Next
                End If

                If iCon2 < 9 Then
                    iEndY = iEndY + CInt(iCon2 * 0.2)
                    iEndY = iEndY + 2
                Else
                    iEndY = iEndY + CInt(iCon2 * 0.2)
                End If

                iEndY = iEndY + iCon2

            Next
        End If
        iGR1.Dispose()
        Return iBMP


    End Function


    ''' <summary>Starts main draw-thread. If thread is running, function waits for it...</summary>
    Private Sub StartBackgroundThread()
        If fullFilterPartialResultRefresh Then
            If lastFilterPartialResultLastExeutionTime <> 0 Then
                ' During partial refreshes, a call within 20 ms of the previous start first waits
                ' 12 ms, which spaces out bursts of restarts.
                If Environment.TickCount - lastFilterPartialResultLastExeutionTime < 20 Then
                    Thread.Sleep(12)
                End If
            End If
        End If

        If QUEFORMSIs_Running IsNot Nothing Then
            ' Only one worker runs at a time: a new one is not created until the previous thread
            ' has ended.
            While QUEFORMSIs_Running.IsAlive
                Pause(1)
            End While
        End If
        QUEFORMSIs_Running = Nothing

        ' Start is called without an argument, so obj is Nothing.
        QUEFORMSIs_Running = New Thread(AddressOf RunBackgroundWork)
        QUEFORMSIs_Running.Priority = ThreadPriority.BelowNormal
        QUEFORMSIs_Running.Start()

        lastFilterPartialResultLastExeutionTime = Environment.TickCount
    End Sub

    Private Sub RunBackgroundWork(obj As Object)
        Try
            pintaracome = True

            If fullFilterPartialResultRefresh Then
                Controller.Reset(lQueRomPintar)

                If gamestRom.Count >= 1 And lFor_UnFormulario_Solo_Hay_una_rom <> 0 Then ResetItemIfNotSet(lFor_UnFormulario_Solo_Hay_una_rom)

                ' The early Return skips the final line, so the flag is cleared here as well.
                pintaracome = False
                Return
            End If

            Controller.Reset(lQueRomPintar)
            lQueRomPintar = Controller.Find(Controller.SearchKind.Primary, EMURunning, 0L, 0L, Controller.SearchOptions.All)

            If lQueRomPintar <> 0 Then
                ResetItemIfNotSet(lQueRomPintar)
            End If

            ' Any exception is swallowed, and pintaracome is still set back to False below.
            If gamestRom.Count >= 1 AndAlso lFor_UnFormulario_Solo_Hay_una_rom <> 0 Then DeleteItemIfNotSet(lFor_UnFormulario_Solo_Hay_una_rom)

        Catch

        End Try

        pintaracome = False
    End Sub

    Private Sub ResetScan()
        ' The worker must end before EMURunning and the mode flag change, so it never sees them
        ' change partway through a run.
        pintaracome = True
        If QUEFORMSIs_Running IsNot Nothing Then
            While QUEFORMSIs_Running.IsAlive
                Pause(1)
            End While
        End If
        EMURunning = ""
        fullFilterPartialResultRefresh = True
        StartBackgroundThread()
    End Sub

    Private Sub StartScan(ByVal sText As String)
        pintaracome = True
        If QUEFORMSIs_Running IsNot Nothing Then
            While QUEFORMSIs_Running.IsAlive
                Pause(1)
            End While
        End If
        EMURunning = sText
        fullFilterPartialResultRefresh = False
        StartBackgroundThread()
    End Sub

    Private Sub SetItemValue(ByVal Form As Integer, left As Integer)
        ' 0 marks "no item" here, as in the worker's nonzero checks, so it is never passed on.
        If Form = 0 Then Exit Sub
        Controller.SetValue(Form, left)
    End Sub

End Class
