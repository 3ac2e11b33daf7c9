Imports System.IO
Imports System.Threading

Partial Public Class MainForm
    Inherits Form

    ''' <summary>Returns video files in a path and its subfolders that were written close to the given time</summary>
    Public Function GetRecentVideoFiles(path As String, date1 As Date) As String()
        Dim afiles As New ArrayList
        Dim files As String() = Directory.GetFiles(path)

        For Each file As String In files
            Dim MyExt As String = LCase(IO.Path.GetExtension(file))
            If MyExt <> ".mp4" AndAlso MyExt <> ".m4v" AndAlso MyExt <> ".avi" Then
                Continue For
            End If
            Dim MyFileInfo As New FileInfo(file)
            ' This compares against the default Date value (Date.MinValue).
            If MyFileInfo.LastWriteTime <> Nothing Then
                ' The day and hour tests only narrow the candidates early. The file is kept when
                ' its write time is within 60 seconds of date1, either way.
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
            ' Every subfolder is searched, with no error handling, so an unreadable folder throws.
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

            EngineFolder &= "\" & AppPaths.CleanFileName(GameList(CurrentGameIndex).Name) & ".txt"

            Try
                If File.Exists(EngineFolder) Then
                    Dim objR As StreamReader = File.OpenText(EngineFolder)
                    Dim strS As String = objR.ReadToEnd
                    objR.Close()
                    objR.Dispose()
                    If Len(strS) > 3 Then
                        ' Trailing CRLF pairs are removed so the split below yields no empty rows.
                        ' Each row, empty or not, still advances the drawing position and counts
                        ' toward the height. Stripping stops once 3 characters remain.
                        Do While Len(strS) > 3 And Strings.Right(strS, 2) = vbCrLf
                            strS = Mid(strS, 1, Len(strS) - 2)
                        Loop
                    End If
                    sFile &= strS
                End If
            Catch
            End Try
        End If

        ' Glyph width is the strip width divided by 58 cells, and glyph height is the full strip
        ' height. A 1160 px strip gives iCon = 20, a 10 px margin (iWidthY) and 4 px spacing
        ' (iWidthX).
        iCon = CInt(CDbl(iCurrent.Width) / 58)
        iCon2 = iCurrent.Height
        iWidthY = CInt(iCon * 0.5)
        iWidthX = CInt(iCon * 0.2)
        If iCon2 < 10 Then
            iWidthY = 2
            iWidthX = 1
        End If
        ' Despite its name, iEndX is the output bitmap's height. With no score file it is 4.8
        ' glyph heights plus the top margin.
        iEndX = CInt(iCon2 * 4.8) + iWidthY

        If Not sFile = "" Then
            If iCon2 < 9 Then
                ' The height is the line count times 1.2 row heights. Strips under 9 px use height
                ' + 2, matching the two extra pixels added per row below. For 5 lines at height
                ' 20: 5 * 24 + 10 = 130.
                iEndX = CInt((UBound(Split(sFile, vbCrLf)) + 1) * ((iCon2 + 2) * 1.2)) + iWidthY
            Else
                iEndX = CInt((UBound(Split(sFile, vbCrLf)) + 1) * (iCon2 * 1.2)) + iWidthY
            End If
        End If

        If iCon2 < 9 Then iEndX += 8
        iSpaceX = 128
        ' The output is 128 px wide, or 896 px when glyphs are taller than 15 px.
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
                    For Each s4 As String In Split(sL, "|")
                        If s4 <> "" Then
                            s4.Trim()
                        End If
                        ' Field 0 is the rank ("1."), field 1 follows, and field 2 is the score.
                        ' Field 1 is padded to 3 characters so scores line up.
                        If iC = 1 And Len(s4) > 0 And Len(s4) < 3 Then
                            If Len(s4) = 1 Then s4 &= "  "
                            If Len(s4) = 2 Then s4 &= " "
                        End If
                        If iC = 0 And Len(s4) = 2 Then
                            ' "1." becomes "1)".
                            If IsNumeric(Mid(s4, 1, 1)) And Mid(s4, 2, 1) = "." Then s4 = Mid(s4, 1, 1) & ")"
                        End If
                        If iC = 2 And Len(s4) > 3 Then
                            If IsNumeric(s4) Then
                                If iCon2 > 15 Then
                                    Try
                                        ' Thousands separators are added only on the wide (896 px)
                                        ' layout. A value too large for Integer is left as it is.
                                        s4 = Format(Integer.Parse(s4), "#,##0")
                                    Catch
                                    End Try
                                End If
                            End If
                        End If
                        ' This applies only when the line has exactly three fields. The score is
                        ' right-aligned to 19 columns on tall glyphs or 12 on short ones.
                        If iC = 2 And UBound(Split(sL, "|")) = 2 And s4 <> "" Then
                            If IsNumeric(s4) Then
                                If iCon2 > 14 Then
                                    s4 = Strings.Right("                         " & s4, 19)
                                Else
                                    If Len(s4) < 12 Then s4 = Strings.Right("                 " & s4, 12)
                                End If
                            End If
                        End If

                        ' The trailing space leaves a one-glyph gap between fields.
                        Dim s5 As String = s4 & " "
                        iC += 1
                        'drawing bitmaps

                        For x = 1 To Len(s5)
                            ' The source strip is cut into equal cells of iCon pixels, one per
                            ' character starting at code 32 (space). The cell index is the
                            ' character code minus 32, and UCase folds lowercase onto the
                            ' uppercase cells. With iCon = 20, "A" (65) is read from x = 33 * 20 =
                            ' 660.
                            iGR1.DrawImage(iCurrent, New RectangleF(iSpaceY, iEndY, iCon, iCon2), New RectangleF((Asc(UCase(Mid(s5, x, 1))) - 32) * iCon, 0, iCon, iCon2), GraphicsUnit.Pixel)
                            iSpaceY = iSpaceY + iWidthX
                            iSpaceY = iSpaceY + iCon

                        Next

                    Next

                    If iCon2 < 9 Then
                        ' Short strips advance by two extra pixels per row, the same two counted
                        ' in the height estimate.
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
                    ' Small-font lines longer than 21 characters lose their commas. If they are
                    ' then shorter than 21, spaces are inserted before the last word so it ends at
                    ' column 21. "AAAA 1,234,567,890,123" (22) becomes "AAAA 1234567890123" (18),
                    ' then "AAAA    1234567890123" (21).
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


    ''' <summary>
    ''' Each game's block in the database is found by line number and regenerated with the new
    ''' rating. If nothing matches, the given entry is appended. The whole file is then rewritten
    ''' from the lines held in memory.
    ''' </summary>
    Private Sub UpdateGameDatabase(ByRef CACHEOBJETO As GameEntry, ByVal iROM As Integer, ByRef ROMSLISTADOS As GameEntry())

        Dim objR As StreamReader

        objR = File.OpenText(AppPaths.BasePath & "\Databases\" & CACHEOBJETO.DatabaseName & ".xml")
        Dim F2 As Integer = 0
        Dim lNumOrg As Integer = 0
        ' The arrays hold indexes 0 to 30000. The first game lands at index 1, and index 0
        ' receives tags seen before any game. A database with more than 30000 games overruns these
        ' arrays.
        Dim MiArray(lNumOrg + 30000) As GameEntry
        Dim StartPos(lNumOrg + 30000) As Integer
        Dim EndPos(lNumOrg + 30000) As Integer
        Dim lNumRom As Integer = lNumOrg
        Dim lBuscarEstado As Integer = 0
        Dim lBuscarEstadoAND_GamesStarted As Integer = 0
        Dim strLinea As String = ""
        Dim strBuffer As String = ""
        Dim ArrayLineasLeer As New ArrayList
        Dim PreviousGroupEndPos As Integer = 0
        Dim GroupStartLine As Integer = -1
        Dim dupliArr As New ArrayList

        Do While objR.EndOfStream = False
            GroupStartLine += 1
            strLinea = objR.ReadLine
            ArrayLineasLeer.Add(strLinea)
            strBuffer = LCase(strLinea)

            ' Spaces and tabs are removed before matching, so "</ game>" also closes a block.
            ' EndPos is the line before the closing tag.
            If InStr(Replace(Replace(strBuffer, " ", ""), vbTab, ""), "</menu>") > 0 OrElse InStr(Replace(Replace(strBuffer, " ", ""), vbTab, ""), "</game>") > 0 Then

                If Not lNumRom < 0 Then
                    EndPos(lNumRom) = GroupStartLine - 1
                End If
            End If

            ' The offset counts as found when positive. A new game line also closes the previous
            ' block.
            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<game name=""")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                If Not lNumRom < 0 Then
                    EndPos(lNumRom) = GroupStartLine - 1
                End If
                PreviousGroupEndPos = GroupStartLine
                F2 += 1
                lNumRom += 1
                StartPos(lNumRom) = GroupStartLine
                ' This moves past the opening quote of name="..."; the next search finds the
                ' closing quote.
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, Chr(34)) + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, """")

                MiArray(lNumRom).DatabaseName = CACHEOBJETO.DatabaseName
                MiArray(lNumRom).Name = UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
                MiArray(lNumRom).ShortName = MiArray(lNumRom).Name

                MiArray(lNumRom).Reference = Nothing

                ' These defaults stand unless the block has the matching tags.
                MiArray(lNumRom).HideDmd = True
                MiArray(lNumRom).HideBackglass = True
                MiArray(lNumRom).HideTopper = True
                MiArray(lNumRom).Enabled = True
                ' The short name is cut before the first "(" or "[" only when at least two
                ' characters precede it. "Attack (1980)" becomes "Attack".
                If InStr(MiArray(lNumRom).ShortName, "(") > 2 Then MiArray(lNumRom).ShortName = Trim(Mid(MiArray(lNumRom).ShortName, 1, InStr(MiArray(lNumRom).ShortName, "(") - 1))
                If InStr(MiArray(lNumRom).ShortName, "[") > 2 Then MiArray(lNumRom).ShortName = Trim(Mid(MiArray(lNumRom).ShortName, 1, InStr(MiArray(lNumRom).ShortName, "[") - 1))

                MiArray(lNumRom).MediaFiles = New String() {}
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<description>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).Description = UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
                MiArray(lNumRom).ShortDescription = MiArray(lNumRom).Description
                If InStr(MiArray(lNumRom).ShortDescription, "(") > 2 Then MiArray(lNumRom).ShortDescription = Trim(Mid(MiArray(lNumRom).ShortDescription, 1, InStr(MiArray(lNumRom).ShortDescription, "(") - 1))
                If InStr(MiArray(lNumRom).ShortDescription, "[") > 2 Then MiArray(lNumRom).ShortDescription = Trim(Mid(MiArray(lNumRom).ShortDescription, 1, InStr(MiArray(lNumRom).ShortDescription, "[") - 1))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<manufacturer>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).Manufacturer = UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<gridposition>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).GridPosition = Replace(LCase(UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))), " ", "")
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<type>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).GameType = UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<rom>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).RomTag = UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<year>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).Year = Trim(UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<hidedmd>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                ' An empty tag value counts as True.
                If lBuscarEstado = lBuscarEstadoAND_GamesStarted Then
                    MiArray(lNumRom).HideDmd = True
                Else
                    MiArray(lNumRom).HideDmd = IsSettingOff(UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)))
                End If
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<hidetopper>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                If lBuscarEstado = lBuscarEstadoAND_GamesStarted Then
                    MiArray(lNumRom).HideTopper = True
                Else
                    MiArray(lNumRom).HideTopper = IsSettingOff(UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)))
                End If
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<hidebackglass>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                If lBuscarEstado = lBuscarEstadoAND_GamesStarted Then
                    MiArray(lNumRom).HideBackglass = True
                Else
                    MiArray(lNumRom).HideBackglass = IsSettingOff(UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)))
                End If
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<rating>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                Dim sRating As String = Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)
                Dim lRating As Integer = 0
                If IsNumeric(sRating) Then
                    Try
                        lRating = Integer.Parse(sRating)
                    Catch
                    End Try
                End If
                ' Ratings that are non-numeric or outside -1 to 5 become 0.
                If lRating < -1 OrElse lRating > 5 Then lRating = 0
                ' HasRatings is set only for a non-zero rating while this database is not yet
                ' flagged as having ratings.
                If lRating <> 0 And Not CACHEOBJETO.RatingsKnown Then HasRatings = True
                MiArray(lNumRom).Rating = lRating
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, LCase("SendKeysOnStart"))
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).SendKeysOnStart = UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, LCase("SendKeysOnExit"))
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).SendKeysOnExit = UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "alternateexe")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                MiArray(lNumRom).AlternateExe = UnescapeApostrophes(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted))
                ' The value is kept only if ".exe" appears after the first character.
                If InStr(LCase(MiArray(lNumRom).AlternateExe), ".exe") <= 1 Then MiArray(lNumRom).AlternateExe = ""
            End If

            lBuscarEstadoAND_GamesStarted = FindTagOffset(strBuffer, "<enabled>")
            If lBuscarEstadoAND_GamesStarted > 0 Then
                lBuscarEstadoAND_GamesStarted = InStr(lBuscarEstadoAND_GamesStarted, strLinea, ">") + 1
                lBuscarEstado = InStr(lBuscarEstadoAND_GamesStarted, strLinea, "<")
                If Not IsSettingOff(Mid(strLinea, lBuscarEstadoAND_GamesStarted, lBuscarEstado - lBuscarEstadoAND_GamesStarted)) Then MiArray(lNumRom).Enabled = False
            End If

        Loop

        objR.Close()

        If Not lNumRom < 0 Then
            ' A last game with no closing tag ends at the file's last line.
            If EndPos(lNumRom) = 0 Then EndPos(lNumRom) = GroupStartLine

        End If
        If Not lNumRom < 0 Then
            ReDim Preserve MiArray(lNumRom)
        Else
            ReDim MiArray(-1)
        End If

        Dim lEnc As Integer
        Dim ObjetoBuscandoDuplicados As GameEntry

        For lEnc = 0 To UBound(MiArray)
            ObjetoBuscandoDuplicados = MiArray(lEnc)
            ' Entries match on description, name, manufacturer, year and database. Every match
            ' gets the new rating, not just the first.
            If CACHEOBJETO.Description = ObjetoBuscandoDuplicados.Description Then
                If CACHEOBJETO.Name = ObjetoBuscandoDuplicados.Name Then
                    If CACHEOBJETO.Manufacturer = ObjetoBuscandoDuplicados.Manufacturer Then
                        If CACHEOBJETO.Year = ObjetoBuscandoDuplicados.Year Then
                            If CACHEOBJETO.DatabaseName = ObjetoBuscandoDuplicados.DatabaseName Then
                                ' Only blocks with at least two lines between the game line and
                                ' EndPos are recorded for rewriting. Each record is
                                ' "start|end|index", added in file order.
                                If EndPos(lEnc) - 1 > StartPos(lEnc) Then
                                    dupliArr.Add(StartPos(lEnc).ToString() & "|" & EndPos(lEnc).ToString() & "|" & lEnc.ToString())
                                    CACHEOBJETO.Rating = iROM
                                    MiArray(lEnc).Rating = iROM
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' The in-memory list is updated even when no block in the file matched.
        For lEnc = 0 To UBound(ROMSLISTADOS)
            ObjetoBuscandoDuplicados = ROMSLISTADOS(lEnc)
            If CACHEOBJETO.Description = ObjetoBuscandoDuplicados.Description Then
                If CACHEOBJETO.Name = ObjetoBuscandoDuplicados.Name Then
                    If CACHEOBJETO.Manufacturer = ObjetoBuscandoDuplicados.Manufacturer Then
                        If CACHEOBJETO.Year = ObjetoBuscandoDuplicados.Year Then
                            If CACHEOBJETO.DatabaseName = ObjetoBuscandoDuplicados.DatabaseName Then
                                CACHEOBJETO.Rating = iROM
                                ROMSLISTADOS(lEnc).Rating = iROM
                            End If
                        End If
                    End If
                End If
            End If
        Next

        Dim WriteNewLines As Boolean = False
        If dupliArr.Count = 0 Then
            If Not UBound(MiArray) < 0 Then
                CACHEOBJETO.Rating = iROM
                lEnc = UBound(MiArray)
                ' With no match, the entry is added as a one-line range at the line after the last
                ' game's end. WriteNewLines then writes the original line after the new block.
                dupliArr.Add((EndPos(lEnc) + 1).ToString() & "|" & (EndPos(lEnc) + 1).ToString() & "|" & (lEnc + 1).ToString())
                ReDim Preserve MiArray(UBound(MiArray) + 1)
                lEnc = UBound(MiArray)
                MiArray(lEnc) = CACHEOBJETO
                MiArray(lEnc).Rating = iROM
                MiArray(lEnc).Enabled = True
                WriteNewLines = True
            Else
                ' An empty database is left untouched and the given entry is not added.
                Exit Sub
            End If
        End If

        For lEnc = 0 To UBound(CachedGames)
            ObjetoBuscandoDuplicados = CachedGames(lEnc)
            If CACHEOBJETO.Description = ObjetoBuscandoDuplicados.Description Then
                If CACHEOBJETO.Name = ObjetoBuscandoDuplicados.Name Then
                    If CACHEOBJETO.Manufacturer = ObjetoBuscandoDuplicados.Manufacturer Then
                        If CACHEOBJETO.Year = ObjetoBuscandoDuplicados.Year Then
                            If CACHEOBJETO.DatabaseName = ObjetoBuscandoDuplicados.DatabaseName Then
                                CachedGames(lEnc).Rating = iROM
                            End If
                        End If
                    End If
                End If
            End If
        Next

        'START WRITE NEW CACHE
        Dim writer As StreamWriter = File.CreateText(AppPaths.BasePath & "\Databases\" & CACHEOBJETO.DatabaseName & ".xml")
        Dim indDuplis As Integer = 0
        Dim WithinDuplicated As Boolean = False
        Dim CurrentDupliStart As Integer = 0
        Dim CurrentDupliEnd As Integer = 0

        ' The records are consumed in ascending line order and indDuplis only moves forward, so
        ' they must stay in file order. Inside a range, the regenerated block is written once at
        ' the start line and the other lines are dropped. Tags not written below are not carried
        ' over.
        For X As Integer = 0 To ArrayLineasLeer.Count - 1
            CurrentDupliStart = 0
            CurrentDupliEnd = 0
            Dim ArrayCount As Integer = 0
            If dupliArr.Count - 1 >= indDuplis Then
                CurrentDupliStart = Integer.Parse(Split(dupliArr(indDuplis).ToString(), "|")(0))
                CurrentDupliEnd = Integer.Parse(Split(dupliArr(indDuplis).ToString(), "|")(1))
                ArrayCount = Integer.Parse(Split(dupliArr(indDuplis).ToString(), "|")(2))
            End If
            If CurrentDupliEnd > 0 Then

                If X = CurrentDupliStart Then
                    WithinDuplicated = True
                End If
            End If
            ' Leaving a range is checked before the write, so the first line past it is copied as
            ' it was.
            If WithinDuplicated And X > CurrentDupliEnd Then
                WithinDuplicated = False
                'found all entries V
                'write them V
                indDuplis = indDuplis + 1
            End If
            If WithinDuplicated Then
                If X = CurrentDupliStart Then
                    'write them V
                    writer.WriteLine(vbTab & "<game name=""" & EscapeApostrophes(MiArray(ArrayCount).Name) & """>")
                    writer.WriteLine(vbTab & vbTab & "<description>" & EscapeApostrophes(MiArray(ArrayCount).Description) & "</description>")
                    writer.WriteLine(vbTab & vbTab & "<rom>" & EscapeApostrophes(MiArray(ArrayCount).Rom) & "</rom>")
                    writer.WriteLine(vbTab & vbTab & "<manufacturer>" & EscapeApostrophes(MiArray(ArrayCount).Manufacturer) & "</manufacturer>")
                    writer.WriteLine(vbTab & vbTab & "<year>" & EscapeApostrophes(MiArray(ArrayCount).Year) & "</year>")
                    writer.WriteLine(vbTab & vbTab & "<type>" & EscapeApostrophes(MiArray(ArrayCount).GameType) & "</type>")
                    writer.WriteLine(vbTab & vbTab & "<hidedmd>" & MiArray(ArrayCount).HideDmd.ToString() & "</hidedmd>")
                    writer.WriteLine(vbTab & vbTab & "<hidetopper>" & MiArray(ArrayCount).HideTopper.ToString() & "</hidetopper>")
                    writer.WriteLine(vbTab & vbTab & "<hidebackglass>" & MiArray(ArrayCount).HideBackglass.ToString() & "</hidebackglass>")
                    writer.WriteLine(vbTab & vbTab & "<enabled>" & MiArray(ArrayCount).Enabled.ToString() & "</enabled>")
                    writer.WriteLine(vbTab & vbTab & "<rating>" & MiArray(ArrayCount).Rating.ToString() & "</rating>")
                    If MiArray(ArrayCount).GridPosition <> "" Then
                        writer.WriteLine(vbTab & vbTab & "<gridposition>" & EscapeApostrophes(MiArray(ArrayCount).GridPosition) & "</gridposition>")
                    End If
                    If MiArray(ArrayCount).AlternateExe <> "" Then
                        writer.WriteLine(vbTab & vbTab & "<alternateexe>" & EscapeApostrophes(MiArray(ArrayCount).AlternateExe) & "</alternateexe>")
                    End If
                    If MiArray(ArrayCount).SendKeysOnStart <> "" Then
                        writer.WriteLine(vbTab & vbTab & "<sendkeysonstart>" & EscapeApostrophes(MiArray(ArrayCount).SendKeysOnStart) & "</sendkeysonstart>")
                    End If
                    If MiArray(ArrayCount).SendKeysOnExit <> "" Then
                        writer.WriteLine(vbTab & vbTab & "<sendkeysonexit>" & EscapeApostrophes(MiArray(ArrayCount).SendKeysOnExit) & "</sendkeysonexit>")
                    End If
                    writer.WriteLine(vbTab & "</game>")
                    If WriteNewLines Then
                        writer.WriteLine(ArrayLineasLeer(X).ToString())
                    End If
                End If
            Else
                'just loop and write original V
                writer.WriteLine(ArrayLineasLeer(X).ToString())
            End If
        Next
        writer.Flush()
        writer.Close()
    End Sub

    ''' <summary>Starts main draw-thread. If thread is running, function waits for it...</summary>
    Private Sub StartBackgroundThread()
        If fullFilterPartialResultRefresh Then
            If lastFilterPartialResultLastExeutionTime <> 0 Then
                ' Partial refreshes less than 20 ms apart are spaced out by 12 ms.
                If Environment.TickCount - lastFilterPartialResultLastExeutionTime < 20 Then
                    Thread.Sleep(12)
                End If
            End If
        End If

        If QUEFORMSIs_Running IsNot Nothing Then
            ' Only one background thread runs at a time; a new one starts only after the previous
            ' one ends.
            While QUEFORMSIs_Running.IsAlive
                Pause(1)
            End While
        End If
        QUEFORMSIs_Running = Nothing

        QUEFORMSIs_Running = New Thread(AddressOf RunBackgroundWork)
        QUEFORMSIs_Running.Priority = ThreadPriority.BelowNormal
        QUEFORMSIs_Running.Start()

        lastFilterPartialResultLastExeutionTime = Environment.TickCount
    End Sub

    Private Sub RunBackgroundWork(obj As Object)
        Try
            ' pintaracome stays True while the work runs and is cleared on every exit path,
            ' including the early return and after an exception.
            pintaracome = True

            If fullFilterPartialResultRefresh Then
                Controller.Reset(lQueRomPintar)

                If gamestRom.Count >= 1 And lFor_UnFormulario_Solo_Hay_una_rom <> 0 Then ResetItemIfNotSet(lFor_UnFormulario_Solo_Hay_una_rom)

                pintaracome = False
                Return
            End If

            Controller.Reset(lQueRomPintar)
            lQueRomPintar = Controller.Find(Controller.SearchKind.Primary, EMURunning, 0L, 0L, Controller.SearchOptions.All)

            If lQueRomPintar <> 0 Then
                ResetItemIfNotSet(lQueRomPintar)
            End If

            If gamestRom.Count >= 1 AndAlso lFor_UnFormulario_Solo_Hay_una_rom <> 0 Then DeleteItemIfNotSet(lFor_UnFormulario_Solo_Hay_una_rom)

        Catch

        End Try

        pintaracome = False
    End Sub

    Private Sub ResetScan()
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
        ' The flag is set and the running thread awaited before EMURunning and the refresh mode
        ' change, so the thread never sees them mid-update.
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

    Public Function GetItemStatus(ByVal Form As Integer) As Controller.ControlState

        ' Handle 0 means no item and reports Closed without a call. Failed calls also report
        ' Closed.
        If Form = 0 Then Return Controller.ControlState.Closed

        Try
            Return Controller.GetStatus(Form)
        Catch
            Return Controller.ControlState.Closed
        End Try

    End Function

    Private Sub SetItemValue(ByVal Form As Integer, left As Integer)
        If Form = 0 Then Exit Sub
        Controller.SetValue(Form, left)
    End Sub

End Class
