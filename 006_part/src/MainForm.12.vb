' Helpers for the main form: a case-insensitive text replacement, unpacking an archive by running
' the bundled 7za.exe and waiting for it, a timer tick that moves the controller volume toward a
' target or down to zero, and an outlined text painter. On fade-in, the tick handler resumes a
' paused music item. On fade-out, it removes the music item once silent. It reads and writes
' fields it shares with the rest of the form, including currentVolume, targetVolume, fadingOut,
' commandBusy and the item handles.
Imports System.Net
Imports System.Threading
Imports System.Globalization
Imports System.Text
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Matching ignores case, but each pass takes the casing of the first hit and String.Replace
    ''' then swaps only that exact casing. For example, "Cat cat" with "CAT" takes two passes, "Cat"
    ''' then "cat". The counter ends the loop after 5001 passes, which bounds it when the
    ''' replacement still contains the search text.
    ''' </summary>
    Public Function ReplaceAll(ByVal text As String, ByVal original As String, ByVal replacement As String) As String

        Dim pos As Integer = 0
        Dim s2 As String = LCase(original)
        Dim cnt As Integer = 0

        While LCase(text).Contains(s2)
            cnt += 1
            ' InStr returns a 1-based position, matching Mid's 1-based start.
            pos = InStr(LCase(text), s2)
            Dim tmp As String = Mid(text, pos, s2.Length)
            text = text.Replace(tmp, replacement)
            If cnt > 5000 Then Exit While
        End While

        Return text

    End Function
    Private Sub DoNothing()



    End Sub
    ''' <summary>
    ''' The call blocks until 7za exits. It returns True whenever the process started, whatever its
    ''' exit code, and False only if setting up or starting the process throws.
    ''' </summary>
    Private Function ExtractArchive(ByVal archivePath As String, ByVal workingDir As String, ByVal flatten As Boolean) As Boolean


        Dim p As New Process()
        Try
            p.StartInfo.WorkingDirectory = workingDir
            ' The 7-Zip command "e" drops folder paths and puts every file straight into
            ' workingDir, while "x" keeps them. -y answers yes to prompts and -bd hides the
            ' progress indicator. ChrW(34) quotes the path so spaces stay inside one argument.
            If flatten = True Then
                p.StartInfo.Arguments = "e -bd -y " + ChrW(34) + archivePath + ChrW(34)
            Else
                p.StartInfo.Arguments = "x -bd -y " + ChrW(34) + archivePath + ChrW(34)
            End If
            p.StartInfo.FileName = AppPaths.AppDir + "\7za.exe"
            p.StartInfo.CreateNoWindow = True
            p.StartInfo.UseShellExecute = True
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.StartInfo.CreateNoWindow = True
            p.Start()
            p.WaitForExit()
            Return True
        Catch
        End Try

        Return False
    End Function

    Private Sub OnFadeTimerTick(sender As Object, e As EventArgs)

        Try
            ' Step size is targetVolume / 30.5, at least 1. For example, a target of 100 gives
            ' 3.28, which rounds to 3, so a fade from 0 takes 34 ticks, with the last step
            ' clamped.
            Dim cnt As Integer = Convert.ToInt32(targetVolume / 30.5)

            If cnt < 1 Then cnt = 1

            If Not fadingOut Then

                If currentVolume < targetVolume Then

                    currentVolume += cnt
                    If currentVolume > targetVolume Then
                        currentVolume = targetVolume
                    End If
                    Try
                        Controller.SetParameter(Controller.ControlParameter.Volume, currentVolume)
                    Catch
                    End Try

                    If musicItem <> 0 Then
                        If GetItemStatus(musicItem) = Controller.ControlState.Paused Then
                            Dim canResume As Boolean = True

                            ' A paused music item is not restarted while a video item is playing.
                            If videoItem <> 0 Then
                                If GetItemStatus(videoItem) = Controller.ControlState.Playing Then
                                    canResume = False
                                End If
                            End If

                            If canResume = True Then
                                ' Waits, polling with Pause(1), until no other command is in
                                ' progress before touching the item.
                                Do Until commandBusy = False
                                    Pause(1)
                                Loop
                                ResetItemIfNotSet(musicItem)
                            End If
                        End If
                    End If
                End If

            Else 'fade out
                If currentVolume > 0 Then

                    currentVolume -= cnt

                    ' While the hold item plays, the tick exits before sending the volume, so the
                    ' controller keeps its last level. The stored value floors at 1, so the music
                    ' is never deleted meanwhile.
                    If holdItem <> 0 AndAlso holdWhilePlaying Then
                        If GetItemStatus(holdItem) = Controller.ControlState.Playing Then
                            If currentVolume <= 0 Then currentVolume = 1
                            Exit Sub
                        End If
                    End If
                    If currentVolume < 0 Then currentVolume = 0
                    Try
                        Controller.SetParameter(Controller.ControlParameter.Volume, currentVolume)
                    Catch
                    End Try

                    If musicItem <> 0 Then
                        ' Once fully faded, a still-playing music item is handed to
                        ' DeleteItemIfNotSet.
                        If currentVolume = 0 And GetItemStatus(musicItem) = Controller.ControlState.Playing Then
                            DeleteItemIfNotSet(musicItem)
                        End If
                    End If

                End If
            End If
        Catch
        End Try
    End Sub

    Private Sub DrawTextOutline(ByVal a As SpriteTextRenderer, ByVal t As String, ByVal w As Single, ByVal h As Single, ByVal nSize As Integer, bold As Boolean, ByVal FC As Color, ByVal SC As Color)
        If Not graphicsReady Then Return
        ' Low modes stamp the shadow at 8 points, offset by 2 around the centre.
        If DisplaySettings.GraphicMode < 610 Then
            Dim hx As Integer
            Dim hy As Integer
            For hx = -2 To 2 Step 2
                For hy = -2 To 2 Step 2
                    'skip center point which will be drawn later
                    If hy <> 0 OrElse hx <> 0 Then
                        a.DrawTextAligned(t, w + hx, h + hy, nSize, bold, SC)
                    End If
                Next hy
            Next hx

        Else

            ' Both branches run the same ±4 loop. Here the centre copy is also drawn, giving 9
            ' copies, because stretching and no-pan are both off or the screen is rotated.
            If Not (DisplaySettings.GraphicsStretch <> 0 OrElse DisplaySettings.NoPanView) OrElse DisplaySettings.ScreenRotated Then
                Dim hx As Integer
                Dim hy As Integer
                For hx = -4 To 4 Step 4
                    For hy = -4 To 4 Step 4
                        If Not (hy = 0 AndAlso hx = 0 AndAlso (DisplaySettings.GraphicsStretch <> 0 OrElse DisplaySettings.NoPanView)) OrElse DisplaySettings.ScreenRotated Then
                            a.DrawTextAligned(t, w + hx, h + hy, nSize, bold, SC)
                        End If
                    Next hy
                Next hx

            Else

                Dim hx As Integer
                Dim hy As Integer
                For hx = -4 To 4 Step 4
                    For hy = -4 To 4 Step 4
                        ' In this branch the centre is skipped, giving 8 copies.
                        If Not (hy = 0 AndAlso hx = 0 AndAlso (DisplaySettings.GraphicsStretch <> 0 OrElse DisplaySettings.NoPanView)) OrElse DisplaySettings.ScreenRotated Then
                            a.DrawTextAligned(t, w + hx, h + hy, nSize, bold, SC)
                        End If
                    Next hy
                Next hx

            End If
        End If
        ' The fill is drawn last so it sits over the outline. It uses DrawText with bold fixed to
        ' False.
        a.DrawText(t, w, h, nSize, False, FC)

    End Sub
End Class
