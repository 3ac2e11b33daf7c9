Imports System.IO
Imports System.Threading

Partial Public Class MainForm

#Region "PinupPlayer Operations"

    ' Loads the group files and links each group to the databases it lists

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

    ' Uploads a string to the specified URI and waits for the reply.
#End Region

#Region "File/Directory Stuff"

    ' Sorts the records by their joined field values.

    ' Sorts the filled records by their joined field values.

#End Region

End Class
