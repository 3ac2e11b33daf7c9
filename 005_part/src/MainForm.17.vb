' Records a region of the desktop to an MP4 file by running ffmpeg.exe from the application
' folder, in two stages. The capture stage records either straight to videoPath (when rotate is 0)
' or to a temporary MP4, and the second stage re-encodes that temporary file with a rotation
' filter. The method shares three pieces of state with the rest of the form: CaptureCancelled,
' CaptureFailureCount and DdagrabUnavailable. Once CaptureFailureCount passes 5, later calls
' switch to SoftwareVideoCodec. Once DdagrabUnavailable is set, desktop-duplication capture is no
' longer tried. While ffmpeg runs, the UI keeps pumping messages, and a cancel key, abort input or
' shutdown request kills the process and deletes its output.
Imports System.IO
Imports System.Threading

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Returns True only when videoPath exists afterwards and is at least 12000 bytes long. When
    ''' rotate is 0 that check happens inside the capture loop; otherwise it happens after the
    ''' re-encode stage.
    ''' </summary>
    Private Function RecordScreenClip(ByVal videoPath As String, _
     ByVal second As Integer, ByVal rotate As Integer, _
     ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, _
     ByVal monitor As Integer, ByVal fullscreen As Boolean, ByVal isWin10 As Boolean) As Boolean

        ' Holds the hours part of the -t duration. A VB Integer starts at 0, and it is reset after
        ' each use so that a retry of the loop starts from zero hours again.
        Dim second1 As Integer

        If Not File.Exists(AppState.AppFolder & "\ffmpeg.exe") Then Return False

        If CaptureCancelled Then Return False


        ' The caller's value of second is always replaced by the VideoCapture/Seconds setting,
        ' with 45 as the default.
        second = SettingStore.ReadInt("VideoCapture", "Seconds", 45)

        Dim monitorStr As String = DisplaySettings.MonitorIndex.ToString
        Dim embI As Boolean = False
        ' Desktop duplication (ddagrab) is only chosen for OS version 6.2 and later. For example,
        ' 6.1 fails the minor test, while 6.2 and 10.0 pass.
        If (fullscreen Or isWin10) AndAlso (Environment.OSVersion.Version.Major >= 6 And _
        (Environment.OSVersion.Version.Minor > 1 Or Environment.OSVersion.Version.Major > 6)) Then
            embI = True


            Call PumpMessages()
            If isWin10 Then monitorStr = AppState.PlayfieldMonitor.ToString
            ' Produces the leading part of a filter graph, such as "ddagrab=output_idx=1,", which
            ' is later joined to "hwdownload,format=bgra".
            monitorStr = "ddagrab=output_idx=" + monitorStr + ","

        End If

        Dim path1 As String = ""
        ' Each pass makes one capture attempt. A pass repeats only when a ddagrab capture produced
        ' no usable file, and the retry then uses gdigrab.
        While True

            Dim embQ As String = FfmpegExecutable
            Dim embK As String = "-outputmonitor_" + monitor.ToString + " "

            ' Falls back to plain ffmpeg.exe for a negative monitor or a 90-degree rotation.
            If monitor < 0 Or StringCompare.Compare(embQ, "ffmpeg.exe", False) = 0 Or rotate = -90 Or rotate = 90 Then
                embQ = "ffmpeg.exe"
                embK = ""
            End If

            If monitor <= 0 Then embK = ""
            embK = ""

            ' The old output is removed first, so the size and validity checks later only ever see
            ' a file written by this call.
            If File.Exists(videoPath) Then File.Delete(videoPath)
            ' A length of zero or less is read again from settings.
            If second <= 0 Then second = SettingStore.ReadInt("VideoCapture", "Seconds", 45)

            ' The temporary path is the temp file name with ".tmp" removed, followed by a random
            ' number scaled by 99999 and the suffix "2222.mp4".
            path1 = StringHelper.Replace(StringHelper.Normalize(Path.GetTempFileName), ".tmp", "") + _
           Convert.ToInt32(StringHelper.NextRandom() * 99999).ToString + "2222.mp4"

            Try
                ' If a leftover file at this name cannot be deleted, the method gives up rather
                ' than write over it.
                If File.Exists(path1) Then File.Delete(path1)
            Catch
                Return False
            End Try


            ' Splits the duration into hh:mm:ss for -t, for example 125 becomes 00:02:05.
            Dim minute As Integer = 0

            While second >= 60
                minute += 1
                second = second - 60
            End While

            ' Carries whole hours out of the minutes; for example, 3725 s becomes 1 h, 2 min and 5
            ' s.
            While minute >= 60
                second1 += 1
                minute = minute - 60
            End While

            ' Right of "000" plus the number keeps two digits, so 5 becomes "05". A value of 100
            ' or more would lose its leading digit.
            Dim h1 As String = StringHelper.Right("000" + second1.ToString, 2)
            Dim m1 As String = StringHelper.Right("000" + minute.ToString, 2)
            Dim s1 As String = StringHelper.Right("000" + second.ToString, 2)
            ' The timeouts below and a retry take the whole duration again.
            second += (second1 * 60 + minute) * 60
            ' Putting second back to the total (for example 1, 2, 5 gives 3725) keeps the timeouts
            ' correct. Resetting the hours stops a later pass from counting them twice.
            second1 = 0


            ' Capture frame rate in frames per second, used by every gdigrab command built below.
            Dim embH As Integer = 30

            ' The default rotated capture encodes with the hardware codec into the temporary file,
            ' which the second stage then rotates and re-encodes.
            Dim parameters = "-f gdigrab -framerate " + embH.ToString + _
                                     " -offset_x " + x.ToString + " -offset_y " + y.ToString + _
                                     " -video_size " + w.ToString + "x" + h.ToString + _
                                     " -t " + h1 + ":" + m1 + ":" + s1 + _
                                     " -i desktop -c:v " + HardwareVideoCodec + " -an " + ExtraEncoderArgs + " -y """ + path1 + """"

            ' Without rotation the capture writes the final file directly, using constant-quality
            ' hardware encoding (-cq with -b:v 0) and faststart.
            If rotate = 0 Then
                parameters = "-f gdigrab -framerate " + embH.ToString + _
                                        " -offset_x " + x.ToString + " -offset_y " + y.ToString + _
                                        " -video_size " + w.ToString + "x" + h.ToString + _
                                        " -t " + h1 + ":" + m1 + ":" + s1 + _
                                        " -i desktop -c:v " + HardwareVideoCodec + " -an" + ExtraQualityArgs + " -cq:v " + CqValue.ToString + " -b:v 0 -movflags +faststart -y """ + videoPath + """"
            End If

            ' After more than 5 failures, the capture switches to the software codec.
            If CaptureFailureCount > 5 Then
                If rotate = 0 Then
                    Try
                        File.Delete(videoPath)
                    Catch
                    End Try
                    parameters = "-f gdigrab -framerate " + embH.ToString + _
                           " -offset_x " + x.ToString + " -offset_y " + y.ToString + _
                           " -video_size " + w.ToString + "x" + h.ToString + _
                           " -t " + h1 + ":" + m1 + ":" + s1 + _
                        " -i desktop -c:v " + SoftwareVideoCodec + " -crf " + CrfValue.ToString + " -preset fast -movflags +faststart -y """ + videoPath + """"

                Else
                    ' The rotated software capture uses -crf 0 with ultrafast, so the temporary
                    ' file is kept at full quality until it is re-encoded.
                    parameters = "-f gdigrab -framerate " + embH.ToString + _
                               " -offset_x " + x.ToString + " -offset_y " + y.ToString + _
                               " -video_size " + w.ToString + "x" + h.ToString + _
                               " -t " + h1 + ":" + m1 + ":" + s1 + _
                            " -i desktop -c:v " + SoftwareVideoCodec + " -crf 0 -preset ultrafast -y """ + path1 + """"
                End If
            End If


            ' Turns the gdigrab command into a ddagrab filter graph. Desktop duplication grabs the
            ' whole chosen output, so the offset, size and "-i desktop" options are removed, while
            ' -t stays in place.
            If embI And DdagrabUnavailable = False Then
                embK = ""
                parameters = StringHelper.Replace(parameters, "-f gdigrab", _
                                "-filter_complex " + monitorStr + "hwdownload,format=bgra")
                parameters = StringHelper.Replace(parameters, " -offset_x " + x.ToString, "")
                parameters = StringHelper.Replace(parameters, " -offset_y " + y.ToString, "")
                parameters = StringHelper.Replace(parameters, " -video_size " + w.ToString + "x" + h.ToString, "")
                parameters = StringHelper.Replace(parameters, " -i desktop", "")

            End If

            WriteLog("FFMPEG.exe " + parameters)

            Dim myprocess As New Process()
            ' embK is empty at this point, so the arguments are the parameters alone.
            myprocess.StartInfo.Arguments = embK + parameters
            myprocess.StartInfo.WorkingDirectory = AppState.AppFolder
            myprocess.StartInfo.UseShellExecute = False
            myprocess.StartInfo.CreateNoWindow = True

            myprocess.StartInfo.FileName = embQ

            Try

                myprocess.Start()
                ' ticks marks the start of the 7000 ms window for spotting an early exit; dticks
                ' measures the overall timeout.
                Dim ticks As Integer = Environment.TickCount
                Dim dticks = Environment.TickCount
                While Environment.TickCount - ticks < 7000

                    ' The timeout is twice the clip length in milliseconds, for example 45 s gives
                    ' 90000 ms. Inside the 7000 ms window it can only fire when the clip is 3 s
                    ' or shorter.
                    If Environment.TickCount - dticks > second * 2000 Then
                        WriteLog("ffmpeg timeout")
                        Try
                            myprocess.Kill()
                            Exit While
                        Catch
                            Exit While
                        End Try
                    End If

                    ' If ffmpeg exits inside the window, the run counts as good only if its output
                    ' is valid and more than 1800 ms have passed. A quick exit, even with a valid
                    ' file, is treated as a failure.
                    If myprocess.HasExited Then

                        If rotate = 0 Then
                            If IsVideoFileValid(videoPath) And Environment.TickCount - ticks > 1800 Then Exit While
                        ElseIf IsVideoFileValid(path1) And Environment.TickCount - ticks > 1800 Then
                            Exit While
                        End If

                        ' The failure is recorded, then the command is rebuilt with the software
                        ' codec and started once more. The loop is then left, so there is never a
                        ' second restart here.
                        CaptureFailureCount += 1


                        Try
                            myprocess.Dispose()
                        Catch
                        End Try


                        Try
                            File.Delete(path1)
                        Catch
                        End Try

                        If rotate = 0 Then
                            Try
                                File.Delete(videoPath)
                            Catch
                            End Try

                            parameters = "-f gdigrab -framerate " + embH.ToString + _
                                                  " -offset_x " + x.ToString + " -offset_y " + y.ToString + _
                                                  " -video_size " + w.ToString + "x" + h.ToString + _
                                                  " -t " + h1 + ":" + m1 + ":" + s1 + _
                                               " -i desktop -c:v " + SoftwareVideoCodec + " -crf " + CrfValue.ToString + " -preset fast -movflags +faststart -y """ + videoPath + """"

                        Else
                            parameters = "-f gdigrab -framerate " + embH.ToString + _
                                                                " -offset_x " + x.ToString + " -offset_y " + y.ToString + _
                                                                " -video_size " + w.ToString + "x" + h.ToString + _
                                                                " -t " + h1 + ":" + m1 + ":" + s1 + _
                                                             " -i desktop -c:v " + SoftwareVideoCodec + " -crf 0 -preset ultrafast -y """ + path1 + """"

                        End If


                        ' The ddagrab substitution is applied again so that the retry captures the
                        ' same way as the first attempt.
                        If embI And DdagrabUnavailable = False Then
                            embK = ""
                            embK = ""
                            parameters = StringHelper.Replace(parameters, "-f gdigrab", _
                                               "-filter_complex " + monitorStr + "hwdownload,format=bgra")
                            parameters = StringHelper.Replace(parameters, " -offset_x " + x.ToString, "")
                            parameters = StringHelper.Replace(parameters, " -offset_y " + y.ToString, "")
                            parameters = StringHelper.Replace(parameters, " -video_size " + w.ToString + "x" + h.ToString, "")
                            parameters = StringHelper.Replace(parameters, " -i desktop", "")

                        End If


                        ' The window start is reset for the restarted process, although the loop
                        ' is left right after.
                        ticks = Environment.TickCount
                        WriteLog("FFMPEG.exe " + parameters)

                        myprocess = New Process()
                        myprocess.StartInfo.Arguments = embK + parameters
                        myprocess.StartInfo.WorkingDirectory = AppState.AppFolder
                        myprocess.StartInfo.UseShellExecute = False
                        myprocess.StartInfo.CreateNoWindow = True

                        myprocess.StartInfo.FileName = embQ

                        myprocess.Start()

                        Exit While

                    End If

                End While

                Try
                    Dim embF As Integer = Environment.TickCount
                    ' Waits for ffmpeg to finish while keeping the form responsive. The 40 ms
                    ' pause, the message pump and the abort poll run on each tick.
                    While myprocess.HasExited = False

                        ' Uses the same limit of twice the clip length; for example, a 45 s clip
                        ' is killed after 90000 ms.
                        If Environment.TickCount - embF > second * 2000 Then
                            WriteLog("ffmpeg timeout")
                            Try
                                myprocess.Kill()
                                Exit While
                            Catch
                                Exit While
                            End Try
                        End If

                        Pause(40)

                        PumpMessages()
                        AbortMonitor.Poll()


                        ' A cancel from the keyboard, from the abort monitor or from a shutdown
                        ' request sets CaptureCancelled. That flag also makes later calls return
                        ' False at once.
                        If InputState.GetState(InputState.KeyAction.Cancel) <> 0 OrElse _
                        AbortMonitor.IsActive(AbortMonitor.InputAction.Cancel) OrElse IsShutdownRequested() Then

                            CaptureCancelled = True

                            ' Both the direct output (when rotate is 0) and the temporary file are
                            ' deleted, so a cancelled capture leaves no partial clip.
                            KillProcessWithRetries(myprocess)

                            If rotate = 0 Then
                                Try
                                    File.Delete(videoPath)
                                Catch
                                End Try
                            End If

                            Try
                                File.Delete(path1)
                            Catch
                            End Try

                            Return False


                        End If


                    End While

                Catch

                End Try

            Catch ex As Exception

                WriteLog(ex.Message)

                Return False

            End Try

            ' With no rotation the capture is the final result, so the method returns from here
            ' and the re-encode stage below runs only for rotate values other than 0.
            If rotate = 0 Then
                If File.Exists(videoPath) = False Then
                    If embI Then
                        embI = False
                        DdagrabUnavailable = True

                        ' A missing output from a ddagrab run marks ddagrab as unavailable for
                        ' good, then repeats the pass with gdigrab. A gdigrab failure returns
                        ' False.
                        Continue While
                    End If

                    Return False
                End If

                Dim info0 As New FileInfo(videoPath)
                ' Files under 12000 bytes are treated as failed captures, with the same ddagrab
                ' fallback.
                If info0.Length < 12000 Then
                    If embI Then
                        embI = False
                        DdagrabUnavailable = True
                        Continue While
                    End If

                    Return False
                End If

                Return True
            End If

            ' For rotated captures, the temporary file must pass the same existence and size
            ' checks before it is re-encoded.
            If File.Exists(path1) = False Then
                If embI Then
                    embI = False
                    DdagrabUnavailable = True

                    Continue While
                End If

                Return False
            End If

            Dim info1 As New FileInfo(path1)
            If info1.Length < 12000 Then
                If embI Then
                    embI = False
                    DdagrabUnavailable = True
                    Continue While
                End If

                Return False
            End If
            Exit While

        End While

        ' ffmpeg filters map the rotate values as follows: 180 gives vflip plus hflip, 90 gives
        ' transpose=1 (a quarter turn clockwise), and -90 gives transpose=1 followed by a half
        ' turn.
        Dim parameters1 = "-i """ + path1 + """"
        If rotate = 180 Then parameters1 = parameters1 + " -vf ""vflip,hflip"""
        If rotate = 90 Then parameters1 = parameters1 + " -vf ""transpose=1"""
        If rotate = -90 Then parameters1 = parameters1 + " -vf ""transpose=1,vflip,hflip"""

        ' For a full-screen ddagrab capture, the monitor's own orientation decides the filter. A
        ' Flipped monitor gets an added vflip,hflip, and any other orientation resets the input to
        ' carry no filter at all.
        If (DisplaySettings.CheckOrientation And fullscreen) AndAlso (embI And DdagrabUnavailable = False) Then
            If MonitorLookup.GetMonitor(CUInt(DisplaySettings.MonitorIndex)).Orientation = DisplayConstants.ScreenOrientation.Flipped Then

                parameters1 = parameters1 + " -vf ""vflip,hflip"""
            Else
                parameters1 = "-i """ + path1 + """"

            End If
        End If


        ' The re-encode uses the hardware codec in constant-quality mode without audio and writes
        ' the final MP4 to videoPath.
        parameters1 = parameters1 + " -c:v " + HardwareVideoCodec + " -an" + ExtraQualityArgs + " -cq:v " + CqValue.ToString + " -b:v 0 -f mp4 -movflags +faststart"
        parameters1 = parameters1 + " """ + videoPath + """"
        ' After more than 5 failures, the whole command is rebuilt from the temporary file with
        ' the same filters but the software codec.
        If CaptureFailureCount > 5 Then


            parameters1 = "-i """ + path1 + """"

            If rotate = 180 Then parameters1 = parameters1 + " -vf ""vflip,hflip"""
            If rotate = 90 Then parameters1 = parameters1 + " -vf ""transpose=1"""
            If rotate = -90 Then parameters1 = parameters1 + " -vf ""transpose=1,vflip,hflip"""


            If (DisplaySettings.CheckOrientation And fullscreen) AndAlso (embI And DdagrabUnavailable = False) Then
                If MonitorLookup.GetMonitor(CUInt(DisplaySettings.MonitorIndex)).Orientation = DisplayConstants.ScreenOrientation.Flipped Then

                    parameters1 = parameters1 + " -vf ""vflip,hflip"""
                Else
                    parameters1 = "-i """ + path1 + """"

                End If
            End If


            If w * h > 3939840.0 Then
                parameters1 = parameters1 + " -c:v " + SoftwareVideoCodec + " -an -crf " + CrfValue.ToString + " -f mp4 -movflags +faststart"
            Else
                parameters1 = parameters1 + " -c:v " + SoftwareVideoCodec + " -an -crf " + CrfValue.ToString + " -f mp4 -movflags +faststart"
            End If
            parameters1 = parameters1 + " -c:v " + SoftwareVideoCodec + " -an -crf " + CrfValue.ToString + " -f mp4"
            parameters1 = parameters1 + " """ + videoPath + """"

        End If

        WriteLog("FFMPEG.exe " + parameters1)

        Dim myprocess1 As New Process()
        myprocess1.StartInfo.Arguments = parameters1
        myprocess1.StartInfo.WorkingDirectory = AppState.AppFolder
        ' Unlike the capture process, this one is started through the shell with a hidden window,
        ' and it always runs ffmpeg.exe rather than FfmpegExecutable.
        myprocess1.StartInfo.UseShellExecute = True
        myprocess1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        myprocess1.StartInfo.CreateNoWindow = True
        myprocess1.StartInfo.FileName = "ffmpeg.exe"

        Try
            myprocess1.Start()
            Dim ticks As Integer = Environment.TickCount
            Dim embC As Integer = Environment.TickCount
            ' A 2900 ms window, checked every 100 ms, catches an early exit of the re-encode.
            While Environment.TickCount - ticks < 2900
                If Environment.TickCount - embC > second * 2000 Then
                    WriteLog("ffmpeg timeout")
                    Try
                        myprocess1.Kill()
                        Exit While
                    Catch
                        Exit While
                    End Try
                End If

                Thread.Sleep(100)
                If myprocess1.HasExited Then
                    ' An exit counts as success only if videoPath is valid and more than 200 ms
                    ' have passed. Otherwise one software-codec restart follows, built the same
                    ' way as the block above.
                    If IsVideoFileValid(videoPath) And Environment.TickCount - ticks > 200 Then Exit While
                    CaptureFailureCount += 1
                    Try
                        File.Delete(videoPath)
                    Catch
                    End Try

                    Try
                        myprocess1.Dispose()
                    Catch
                    End Try

                    parameters1 = "-i """ + path1 + """"
                    If rotate = 180 Then parameters1 = parameters1 + " -vf ""vflip,hflip"""
                    If rotate = 90 Then parameters1 = parameters1 + " -vf ""transpose=1"""
                    If rotate = -90 Then parameters1 = parameters1 + " -vf ""transpose=1,vflip,hflip"""

                    If (DisplaySettings.CheckOrientation And fullscreen) AndAlso (embI And DdagrabUnavailable = False) Then
                        If MonitorLookup.GetMonitor(CUInt(DisplaySettings.MonitorIndex)).Orientation = DisplayConstants.ScreenOrientation.Flipped Then

                            parameters1 = parameters1 + " -vf ""vflip,hflip"""
                        Else
                            parameters1 = "-i """ + path1 + """"

                        End If
                    End If

                    If w * h > 3939840.0 Then
                        parameters1 = parameters1 + " -c:v " + SoftwareVideoCodec + " -an -crf " + CrfValue.ToString + " -f mp4 -movflags +faststart"
                    Else
                        parameters1 = parameters1 + " -c:v " + SoftwareVideoCodec + " -an -crf " + CrfValue.ToString + " -f mp4 -movflags +faststart"

                    End If


                    parameters1 = parameters1 + " -c:v " + SoftwareVideoCodec + " -an -crf " + CrfValue.ToString + " -f mp4"
                    parameters1 = parameters1 + " """ + videoPath + """"

                    WriteLog("FFMPEG.exe " + parameters1)

                    myprocess1 = New Process()
                    myprocess1.StartInfo.Arguments = parameters1
                    myprocess1.StartInfo.WorkingDirectory = AppState.AppFolder
                    myprocess1.StartInfo.UseShellExecute = True
                    myprocess1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    myprocess1.StartInfo.CreateNoWindow = True
                    myprocess1.StartInfo.FileName = "ffmpeg.exe"

                    myprocess1.Start()

                    Exit While
                End If

            End While

            Try
                Dim embB As Integer = Environment.TickCount
                ' Same wait as in the capture stage: a timeout of second times 2000 ms, with the
                ' message pump and cancel checks on each 40 ms tick.
                While myprocess1.HasExited = False
                    If Environment.TickCount - embB > second * 2000 Then
                        WriteLog("ffmpeg timeout")
                        Try
                            myprocess1.Kill()
                            Exit While
                        Catch
                            Exit While
                        End Try
                    End If
                    Pause(40)
                    PumpMessages()
                    AbortMonitor.Poll()


                    If InputState.GetState(InputState.KeyAction.Cancel) <> 0 OrElse _
                                  AbortMonitor.IsActive(AbortMonitor.InputAction.Cancel) OrElse IsShutdownRequested() Then


                        CaptureCancelled = True

                        KillProcessWithRetries(myprocess1)
                        ' The short pause after the kill lets ffmpeg release the files before they
                        ' are deleted.
                        Pause(200)

                        Try
                            File.Delete(path1)
                        Catch
                        End Try

                        Try
                            File.Delete(videoPath)
                        Catch
                        End Try

                        CaptureCancelled = True
                        Return False

                    End If


                End While


            Catch
            End Try

        Catch ex As Exception

            ' If starting the process throws, the temporary file is removed and the error is
            ' logged.
            Try
                File.Delete(path1)
            Catch
            End Try

            WriteLog(ex.Message)
            Return False
        End Try


        ' The temporary capture is no longer needed whatever the result, so it is deleted before
        ' the final check.
        Try
            File.Delete(path1)
        Catch
        End Try

        If File.Exists(videoPath) = False Then Return False

        Dim info As New FileInfo(videoPath)

        ' The same 12000-byte minimum decides whether the final rotated clip counts as recorded.
        If info.Length < 12000 Then Return False

        Return True

    End Function

End Class
