' Records part of the screen, or a whole display output, to an MP4 file by launching ffmpeg. It
' also draws high-score text into a bitmap from a fixed-cell font strip, and has helpers that stop
' ffmpeg processes and look for non-black pixels. For rotation 0, the capture pass writes the
' target file directly. For any other rotation it writes a temporary file, and a second ffmpeg
' pass flips or transposes that file and encodes it into the target. Both passes share some fields
' that outlive a single call. FfmpegFailureCount switches to the fallback codec once it exceeds
' five. DdaGrabFailed makes the capture use gdigrab only. RecordingCancelled and
' RecordingSucceeded carry the outcome back to callers, because the method returns nothing.
Imports System.IO
Imports System.Threading

Partial Public Class MainForm

    ''' <summary>
    ''' Never throws: every failure path sets RecordingSucceeded to False and returns. Any rotation
    ''' other than 0 goes through the temporary-file path, but only 90, -90 and 180 add a transform
    ''' filter in the second pass. The monitor argument only decides whether the executable name is
    ''' forced to ffmpeg.exe.
    ''' </summary>
    Private Sub RecordDesktop(ByVal filePath As String, ByVal seconds As Integer, ByVal rotation As Integer, ByVal offsetX As Integer, ByVal offsetY As Integer, ByVal captureWidth As Integer, ByVal captureHeight As Integer, ByVal monitor As Integer, ByVal capturePlayfield As Boolean, ByVal captureBackglass As Boolean)
        Try
            ' Playfield captures use the main display index. A backglass capture replaces it
            ' below.
            Dim ddaOutput As String = DisplaySettings.MonitorIndex.ToString
            Dim useDdaGrab As Boolean = False
            If capturePlayfield Or captureBackglass Then
                ' Passes for Windows version 6.2 and later. For 6.1, Minor 1 is not above 1 and
                ' Major 6 is not above 6, so it fails. For 10.0, Major is above 6, so it passes.
                If Environment.OSVersion.Version.Major >= 6 And (Environment.OSVersion.Version.Minor > 1 Or Environment.OSVersion.Version.Major > 6) Then
                    useDdaGrab = True
                    If captureBackglass Then
                        ddaOutput = AppState.BackglassMonitorIndex.ToString
                    End If
                    ' The trailing comma lets this text be placed directly in front of the
                    ' hwdownload filter chain when gdigrab is swapped out below.
                    ddaOutput = "ddagrab=output_idx=" & ddaOutput & ","
                End If
            End If

' Control comes back here through GoTo when a ddagrab recording is missing or too small. By then
' useDdaGrab is False and DdaGrabFailed is True, so the command is rebuilt for gdigrab with a
' fresh temporary name.
retryCapture:
            Dim ffmpegExe As String = FfmpegPath
            Dim monitorArg As String = "-outputmonitor_" & monitor.ToString & " "
            If monitor < 0 Or ffmpegExe = "ffmpeg.exe" Or rotation = -90 Or rotation = 90 Then monitorArg = ""
            If monitor <= 0 Then monitorArg = ""
            ' A negative monitor, or a quarter-turn rotation, forces the executable name to plain
            ' ffmpeg.exe.
            If monitor < 0 Or ffmpegExe = "ffmpeg.exe" Or rotation = -90 Or rotation = 90 Then
                ffmpegExe = "ffmpeg.exe"
                monitorArg = ""
            End If

            ' Whatever the branches above chose, the monitor prefix ends up empty, so each process
            ' below receives only the arguments string.
            monitorArg = ""
            If monitor = 0 Then monitorArg = ""

            ' This existence check always looks in the program folder, whichever executable name
            ' was chosen above.
            If File.Exists(ProgramEXEFolder & "\ffmpeg.exe") = False Then
                RecordingSucceeded = False
                Exit Sub
            End If
            If RecordingCancelled = True Then
                RecordingSucceeded = False
                Exit Sub
            End If
            ' The old target is removed so that the existence and size checks later on only see
            ' output from this run.
            If File.Exists(filePath) Then
                File.Delete(filePath)
            End If
            ' A zero or negative duration falls back to the VideoCapture/Seconds setting, which
            ' defaults to 45.
            If seconds <= 0 Then seconds = SettingStore.Read("VideoCapture", "Seconds", 45)
            ' The temp name drops ".tmp" from a lowercased system temp path, then appends a random
            ' number of up to nine digits and "11.mp4".
            Dim tempFile As String = Replace(LCase(Path.GetTempFileName()), ".tmp", "") & System.Convert.ToInt32(Rnd() * 1000000000).ToString & "11.mp4"
            Try
                If File.Exists(tempFile) Then File.Delete(tempFile)
            Catch
                RecordingSucceeded = False
                Exit Sub
            End Try
            ' Splits the total into clock fields. For example, 3725 seconds gives 1 hour, 2
            ' minutes and 5 seconds, and the -t value becomes 01:02:05.
            Dim minutes As Integer = 0
            While seconds >= 60
                seconds -= 60
                minutes += 1
            End While
            Dim hours As Integer
            While minutes >= 60
                minutes -= 60
                hours += 1
            End While
            ' Right keeps the last two characters, so 5 becomes "05".
            Dim hoursText As String = Strings.Right("000" & hours.ToString, 2)
            Dim minutesText As String = Strings.Right("000" & minutes.ToString, 2)
            Dim secondsText As String = Strings.Right("000" & seconds.ToString, 2)
            Dim frameRate As Integer = 30
            Dim arguments As String = ""
            ' This default command is used for rotated captures. It writes to the temporary file
            ' with FFMPEG_pixfmt_RAW, leaving the quality settings to the second pass.
            arguments = "-f gdigrab -framerate " & frameRate.ToString & " -offset_x " & offsetX.ToString & " -offset_y " & offsetY.ToString & " -video_size " & captureWidth.ToString & "x" & captureHeight.ToString & " -t " & hoursText & ":" & minutesText & ":" & secondsText & " -i desktop -c:v " & FFMPEG_Codec_Video & " -an " & FFMPEG_pixfmt_RAW & " """ & tempFile & """"
            If rotation = 0 Then
                ' With no rotation, no second pass is needed. The capture encodes straight into
                ' the target with the constant-quality settings and the faststart flag.
                arguments = "-f gdigrab -framerate " & frameRate.ToString & " -offset_x " & offsetX.ToString & " -offset_y " & offsetY.ToString & " -video_size " & captureWidth.ToString & "x" & captureHeight.ToString & " -t " & hoursText & ":" & minutesText & ":" & secondsText & " -i desktop -c:v " & FFMPEG_Codec_Video & " -an" & FFMPEG_pixfmt_Video & " -cq:v " & FFMPEG_CQ_Video.ToString & " -b:v 0 -movflags +faststart """ & filePath & """"
            End If
            ' After more than five recorded ffmpeg failures, the capture uses the fallback codec.
            ' The rotated variant uses -crf 0 ultrafast into the temporary file, so the second
            ' pass starts from an unreduced copy.
            If FfmpegFailureCount > 5 Then
                If rotation = 0 Then
                    Try
                        File.Delete(filePath)
                    Catch
                    End Try
                    arguments = "-f gdigrab -framerate " & frameRate.ToString & " -offset_x " & offsetX.ToString & " -offset_y " & offsetY.ToString & " -video_size " & captureWidth.ToString & "x" & captureHeight.ToString & " -t " & hoursText & ":" & minutesText & ":" & secondsText & " -i desktop -c:v " & FFMPEG_Codec_Fallback & " -crf " & FFMPEG_CRF_Fallback.ToString & " -preset fast -movflags +faststart """ & filePath & """"
                Else
                    arguments = "-f gdigrab -framerate " & frameRate.ToString & " -offset_x " & offsetX.ToString & " -offset_y " & offsetY.ToString & " -video_size " & captureWidth.ToString & "x" & captureHeight.ToString & " -t " & hoursText & ":" & minutesText & ":" & secondsText & " -i desktop -c:v " & FFMPEG_Codec_Fallback & " -crf 0 -preset ultrafast """ & tempFile & """"
                End If
            End If
            ' Swaps the gdigrab input for a ddagrab filter graph. For example, "-f gdigrab
            ' -framerate 30 -offset_x 0 ..." becomes "-filter_complex
            ' ddagrab=output_idx=1,hwdownload,format=bgra -framerate 30 -t ...". The offsets, size
            ' and desktop input are removed, so the whole output is recorded. Each Replace needs
            ' an exact text match with the fragments built above.
            If useDdaGrab = True And DdaGrabFailed = False Then
                monitorArg = ""
                monitorArg = ""
                arguments = Replace(arguments, "-f gdigrab", "-filter_complex " & ddaOutput & "hwdownload,format=bgra")
                arguments = Replace(arguments, " -offset_x " & offsetX.ToString, "")
                arguments = Replace(arguments, " -offset_y " & offsetY.ToString, "")
                arguments = Replace(arguments, " -video_size " & captureWidth.ToString & "x" & captureHeight.ToString, "")
                arguments = Replace(arguments, " -i desktop", "")
            End If
            WriteLog(ffmpegExe & " " & arguments)
            Dim captureProcess As Process = New Process
            captureProcess.StartInfo.Arguments = monitorArg & arguments
            captureProcess.StartInfo.WorkingDirectory = ProgramEXEFolder
            captureProcess.StartInfo.UseShellExecute = False
            captureProcess.StartInfo.CreateNoWindow = True
            captureProcess.StartInfo.FileName = ffmpegExe
            Try
                captureProcess.Start()
                ' startTick bounds the early-exit watch. waitStart measures the absolute timeout.
                Dim startTick As Integer = Environment.TickCount
                Dim waitStart As Integer = Environment.TickCount
                ' For its first 7 seconds, ffmpeg is watched for an early exit, which is how a
                ' rejected command shows up.
                While Environment.TickCount - startTick < 7000
                    ' The limit is twice the requested length in milliseconds. For example, 45
                    ' seconds gives 90000 ms, so inside the 7000 ms window it can only fire for
                    ' totals of 3 seconds or less.
                    If Environment.TickCount - waitStart > (((hours * 60 + minutes) * 60 + seconds) * 2000) Then
                        WriteLog("ffmpeg timeout")
                        Try
                            captureProcess.Kill()
                            Exit While
                        Catch
                            Exit While
                        End Try
                    End If
                    ' An exit counts as success only if the output file passes IsVideoFileValid
                    ' and more than 1800 ms have passed. Anything else is treated as a failure.
                    If captureProcess.HasExited = True Then
                        If rotation = 0 Then
                            If IsVideoFileValid(filePath) = True And Environment.TickCount - startTick > 1800 Then Exit While
                        Else
                            If IsVideoFileValid(tempFile) = True And Environment.TickCount - startTick > 1800 Then Exit While
                        End If
                        ' The counter is not local, so failures add up across recordings and
                        ' eventually force the fallback codec from the start.
                        FfmpegFailureCount += 1
                        Try
                            captureProcess.Dispose()
                        Catch
                        End Try
                        Try
                            File.Delete(tempFile)
                        Catch
                        End Try
                        If rotation = 0 Then
                            Try
                                File.Delete(filePath)
                            Catch

                            End Try
                            ' The retry always uses the fallback codec, whatever the failure
                            ' count. It keeps the same direct-or-temporary output choice as the
                            ' first attempt.
                            arguments = "-f gdigrab -framerate " & frameRate.ToString & " -offset_x " & offsetX.ToString & " -offset_y " & offsetY.ToString & " -video_size " & captureWidth.ToString & "x" & captureHeight.ToString & " -t " & hoursText & ":" & minutesText & ":" & secondsText & " -i desktop -c:v " & FFMPEG_Codec_Fallback & " -crf " & FFMPEG_CRF_Fallback.ToString & " -preset fast -movflags +faststart """ & filePath & """"
                        Else
                            arguments = "-f gdigrab -framerate " & frameRate.ToString & " -offset_x " & offsetX.ToString & " -offset_y " & offsetY.ToString & " -video_size " & captureWidth.ToString & "x" & captureHeight.ToString & " -t " & hoursText & ":" & minutesText & ":" & secondsText & " -i desktop -c:v " & FFMPEG_Codec_Fallback & " -crf 0 -preset ultrafast """ & tempFile & """"
                        End If
                        If useDdaGrab = True And DdaGrabFailed = False Then
                            monitorArg = ""
                            monitorArg = ""
                            arguments = Replace(arguments, "-f gdigrab", "-filter_complex " & ddaOutput & "hwdownload,format=bgra")
                            arguments = Replace(arguments, " -offset_x " & offsetX.ToString, "")
                            arguments = Replace(arguments, " -offset_y " & offsetY.ToString, "")
                            arguments = Replace(arguments, " -video_size " & captureWidth.ToString & "x" & captureHeight.ToString, "")
                            arguments = Replace(arguments, " -i desktop", "")
                        End If
                        startTick = Environment.TickCount
                        WriteLog(ffmpegExe & " " & arguments)
                        captureProcess = New Process
                        captureProcess.StartInfo.Arguments = monitorArg & arguments
                        captureProcess.StartInfo.WorkingDirectory = ProgramEXEFolder
                        captureProcess.StartInfo.UseShellExecute = False
                        captureProcess.StartInfo.CreateNoWindow = True
                        captureProcess.StartInfo.FileName = ffmpegExe
                        ' Only one restart happens here, because the watch loop ends right after
                        ' the new process starts. A second early failure shows up later through
                        ' the size checks.
                        captureProcess.Start()
                        Exit While
                    End If
                End While
                ' The main wait limit is taken from the setting, not from the duration passed in.
                ' For example, 45 allows 90 seconds before the process is killed.
                seconds = SettingStore.Read("VideoCapture", "Seconds", 45)
                Try
                    Dim loopStart As Integer = Environment.TickCount
                    Do While captureProcess.HasExited = False
                        If Environment.TickCount - loopStart > (seconds * 2000) Then
                            WriteLog("ffmpeg timeout")
                            Try
                                captureProcess.Kill()
                                Exit Do
                            Catch
                                Exit Do
                            End Try
                        End If
                        ' Polls every 40 ms, checking for the cancel key or an application
                        ' shutdown between checks.
                        Pause(40)
                        If InputState.WasKeyPressed(InputState.KeyAction.Cancel) <> 0 OrElse IsShutdownRequested() Then
                            RecordingCancelled = True
                            KillProcessWithRetries(captureProcess)
                            ' Only the direct capture has written to the target. In rotated mode
                            ' the target was deleted before capture and is produced only in the
                            ' second pass.
                            If rotation = 0 Then
                                Try
                                    File.Delete(filePath)
                                Catch
                                End Try
                            End If
                            Try
                                File.Delete(tempFile)
                            Catch
                            End Try
                            RecordingSucceeded = False
                            Exit Sub
                        End If
                    Loop
                Catch

                End Try
            Catch ex As Exception
                WriteLog(ex.Message)
                RecordingSucceeded = False
                Exit Sub
            End Try

            ' For rotation 0 the capture output is the result, so the method always returns inside
            ' this block, whether or not the checks pass.
            If rotation = 0 Then
                If File.Exists(filePath) = False Then
                    ' A missing file after a ddagrab capture triggers one retry through gdigrab.
                    ' The flag set here is not local, so it outlives this call.
                    If useDdaGrab = True Then
                        useDdaGrab = False
                        DdaGrabFailed = True
                        GoTo retryCapture
                    End If
                    RecordingSucceeded = False
                    Exit Sub
                End If
                Dim capturedInfo As FileInfo = New FileInfo(filePath)
                ' Any output under 12000 bytes counts as a failed recording. The same floor is
                ' used for the temporary file and for the final result.
                If capturedInfo.Length < 12000 Then
                    If useDdaGrab = True Then
                        useDdaGrab = False
                        DdaGrabFailed = True
                        GoTo retryCapture
                    End If
                    RecordingSucceeded = False
                    Exit Sub
                Else
                    RecordingSucceeded = True
                End If
                Exit Sub
            End If

            ' The rotated path checks the intermediate file the same way before spending time on
            ' the second pass.
            If File.Exists(tempFile) = False Then
                If useDdaGrab = True Then
                    useDdaGrab = False
                    DdaGrabFailed = True
                    GoTo retryCapture
                End If
                RecordingSucceeded = False
                Exit Sub
            End If
            Dim tempInfo As FileInfo = New FileInfo(tempFile)
            If tempInfo.Length < 12000 Then
                If useDdaGrab = True Then
                    useDdaGrab = False
                    DdaGrabFailed = True
                    GoTo retryCapture
                End If
                RecordingSucceeded = False
                Exit Sub
            End If

            ' The second pass reads the temporary capture and adds a filter for the requested
            ' rotation.
            arguments = "-i """ & tempFile & """"
            If rotation = 180 Then
                arguments = arguments & " -vf ""vflip,hflip"""
            End If
            ' transpose=1 turns the picture 90 degrees clockwise. For -90, vflip and hflip add a
            ' half turn, which gives a counter-clockwise quarter turn.
            If rotation = 90 Then
                arguments = arguments & " -vf ""transpose=1"""
            End If
            If rotation = -90 Then
                arguments = arguments & " -vf ""transpose=1,vflip,hflip"""
            End If
            ' A flipped playfield display captured through ddagrab needs its own handling. In
            ' Fullscreen_Windowed mode another vflip,hflip filter option is appended.
            If (DisplaySettings.Flipped = True And capturePlayfield = True) AndAlso (useDdaGrab = True And DdaGrabFailed = False) Then
                If MonitorLookup.GetMonitor(CUInt(DisplaySettings.MonitorIndex)).FullScreenMode = DisplayConstants.FullScreenModeIndex.Fullscreen_Windowed Then
                    arguments = arguments & " -vf ""vflip,hflip"""
                Else
                    ' In any other full-screen mode the input-only command is restored, which
                    ' drops the rotation filter added above.
                    arguments = "-i """ & tempFile & """"
                End If
            End If
            ' The normal second pass encodes with the main video codec, constant quality and no
            ' audio.
            arguments = arguments & " -c:v " & FFMPEG_Codec_Video & " -an" & FFMPEG_pixfmt_Video & " -cq:v " & FFMPEG_CQ_Video.ToString & " -b:v 0 -f mp4 -movflags +faststart"
            arguments = arguments & " """ & filePath & """"

            ' Above five failures, the whole second-pass command is rebuilt with the same filter
            ' choices but the fallback codec and CRF.
            If FfmpegFailureCount > 5 Then
                arguments = "-i """ & tempFile & """"
                If rotation = 180 Then
                    arguments = arguments & " -vf ""vflip,hflip"""
                End If
                If rotation = 90 Then
                    arguments = arguments & " -vf ""transpose=1"""
                End If
                If rotation = -90 Then
                    arguments = arguments & " -vf ""transpose=1,vflip,hflip"""
                End If
                If (DisplaySettings.Flipped = True And capturePlayfield = True) AndAlso (useDdaGrab = True And DdaGrabFailed = False) Then
                    If MonitorLookup.GetMonitor(CUInt(DisplaySettings.MonitorIndex)).FullScreenMode = DisplayConstants.FullScreenModeIndex.Fullscreen_Windowed Then
                        arguments = arguments & " -vf ""vflip,hflip"""
                    Else
                        arguments = "-i """ & tempFile & """"
                    End If
                End If
                If (captureWidth * captureHeight) > 3939840 Then
                    arguments = arguments & " -c:v " & FFMPEG_Codec_Fallback & " -an -crf " & FFMPEG_CRF_Fallback.ToString & " -f mp4 -movflags +faststart"
                Else
                    arguments = arguments & " -c:v " & FFMPEG_Codec_Fallback & " -an -crf " & FFMPEG_CRF_Fallback.ToString & " -f mp4 -movflags +faststart"
                End If
                arguments = arguments & " """ & filePath & """"
            End If

            WriteLog("FFMPEG.exe " & arguments)
            Dim encodeProcess As Process = New Process
            encodeProcess.StartInfo.Arguments = arguments
            encodeProcess.StartInfo.WorkingDirectory = ProgramEXEFolder
            ' Unlike the capture process, the encode goes through the shell with a hidden window,
            ' and always uses the name ffmpeg.exe.
            encodeProcess.StartInfo.UseShellExecute = True
            encodeProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            encodeProcess.StartInfo.CreateNoWindow = True
            encodeProcess.StartInfo.FileName = "ffmpeg.exe"
            Try
                encodeProcess.Start()
                Dim encodeStart As Integer = Environment.TickCount
                Dim encodeWait As Integer = Environment.TickCount
                ' This early-exit watch lasts only 250 ms, so elapsed time stays under the 1800 ms
                ' needed to accept the file. Any exit caught inside this window is handled as a
                ' failure.
                While Environment.TickCount - encodeStart < 250
                    If Environment.TickCount - encodeWait > (seconds * 2000) Then
                        WriteLog("ffmpeg timeout")
                        Try
                            encodeProcess.Kill()
                            Exit While
                        Catch
                            Exit While
                        End Try
                    End If
                    If encodeProcess.HasExited = True Then
                        If IsVideoFileValid(filePath) = True And Environment.TickCount - encodeStart > 1800 Then Exit While
                        FfmpegFailureCount += 1
                        Try
                            File.Delete(filePath)
                        Catch

                        End Try
                        Try
                            encodeProcess.Dispose()
                        Catch
                        End Try

                        ' Rebuilds the second pass with the fallback codec, keeping the same
                        ' rotation and flip choices, and restarts it once.
                        arguments = "-i """ & tempFile & """"
                        If rotation = 180 Then
                            arguments = arguments & " -vf ""vflip,hflip"""
                        End If
                        If rotation = 90 Then
                            arguments = arguments & " -vf ""transpose=1"""
                        End If
                        If rotation = -90 Then
                            arguments = arguments & " -vf ""transpose=1,vflip,hflip"""
                        End If
                        If (DisplaySettings.Flipped = True And capturePlayfield = True) AndAlso (useDdaGrab = True And DdaGrabFailed = False) Then
                            If MonitorLookup.GetMonitor(CUInt(DisplaySettings.MonitorIndex)).FullScreenMode = DisplayConstants.FullScreenModeIndex.Fullscreen_Windowed Then
                                arguments = arguments & " -vf ""vflip,hflip"""
                            Else
                                arguments = "-i """ & tempFile & """"
                            End If
                        End If
                        If (captureWidth * captureHeight) > 3939840 Then
                            arguments = arguments & " -c:v " & FFMPEG_Codec_Fallback & " -an -crf " & FFMPEG_CRF_Fallback.ToString & " -f mp4 -movflags +faststart"
                        Else
                            arguments = arguments & " -c:v " & FFMPEG_Codec_Fallback & " -an -crf " & FFMPEG_CRF_Fallback.ToString & " -f mp4 -movflags +faststart"
                        End If
                        arguments = arguments & " """ & filePath & """"
                        WriteLog("FFMPEG.exe " & arguments)
                        encodeProcess = New Process
                        encodeProcess.StartInfo.Arguments = arguments
                        encodeProcess.StartInfo.WorkingDirectory = ProgramEXEFolder
                        encodeProcess.StartInfo.UseShellExecute = True
                        encodeProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        encodeProcess.StartInfo.CreateNoWindow = True
                        encodeProcess.StartInfo.FileName = "ffmpeg.exe"
                        encodeProcess.Start()
                        Exit While
                    End If
                End While
                Try
                    Dim encodeLoopStart As Integer = Environment.TickCount
                    ' seconds holds the reloaded setting here, so the limit matches the capture
                    ' wait: setting × 2000 ms.
                    Do While encodeProcess.HasExited = False
                        If Environment.TickCount - encodeLoopStart > (seconds * 2000) Then
                            WriteLog("ffmpeg timeout")
                            Try
                                encodeProcess.Kill()
                                Exit Do
                            Catch
                                Exit Do
                            End Try
                        End If
                        Pause(40)
                        If InputState.WasKeyPressed(InputState.KeyAction.Cancel) <> 0 OrElse IsShutdownRequested() Then
                            RecordingCancelled = True
                            KillProcessWithRetries(encodeProcess)
                            ' The short pause after killing the process comes before the temporary
                            ' and target files are deleted.
                            Pause(200)
                            Try
                                File.Delete(tempFile)
                            Catch
                            End Try
                            Try
                                File.Delete(filePath)
                            Catch
                            End Try
                            RecordingCancelled = True
                            RecordingSucceeded = False
                            Exit Sub
                        End If
                    Loop
                Catch

                End Try
            Catch ex As Exception
                ' Any exception while starting or watching the encode removes the intermediate
                ' file before reporting failure.
                Try
                    File.Delete(tempFile)
                Catch
                End Try
                WriteLog(ex.Message)
                RecordingSucceeded = False
                Exit Sub
            End Try
            ' The intermediate file is removed before the checks on the final file, so it does not
            ' remain on disk after a normal finish.
            Try
                File.Delete(tempFile)
            Catch
            End Try
            If File.Exists(filePath) = False Then
                RecordingSucceeded = False
                Exit Sub
            End If
            Dim resultInfo As FileInfo = New FileInfo(filePath)
            ' The final result uses the same 12000-byte floor as the capture checks.
            If resultInfo.Length < 12000 Then
                RecordingSucceeded = False
                Exit Sub
            Else
                RecordingSucceeded = True
            End If
        Catch ex As Exception
            WriteLog(ex.Message)
            RecordingSucceeded = False
        End Try
    End Sub

    ''' <summary>
    ''' Keeps calling Kill until HasExited reports True, for at most 18 passes. Kill errors are
    ''' swallowed. The worst-case waiting is 18 × 100 ms plus 17 × 500 ms, which is 10300 ms.
    ''' </summary>
    Private Sub KillProcessWithRetries(target As Process)
        If (target Is Nothing) = False Then
            Dim killed As Boolean = False
            Dim waited As Boolean = False
            Dim attempt As Integer = 0
            Do
                Try
                    ' Only a process still running sets killed, which keeps the loop going. From
                    ' the second pass on, it waits 500 ms before trying again.
                    If target.HasExited = False Then
                        If waited = True Then Thread.Sleep(500)
                        killed = True
                        Try
                            target.Kill()
                        Catch
                        End Try
                    Else
                        ' A process that has already exited gets one Kill attempt on the first
                        ' pass only, with any error ignored. The loop then stops.
                        If attempt = 0 Then
                            Try
                                target.Kill()
                            Catch
                            End Try
                        End If
                    End If
                Catch
                    ' When HasExited itself throws, killed stays False, so after one first-pass
                    ' Kill attempt the loop ends.
                    If attempt = 0 Then
                        Try
                            target.Kill()
                        Catch
                        End Try
                    End If
                End Try
                ' Ends as soon as a pass finds nothing still running.
                If killed = False Then Exit Do
                Thread.Sleep(100)
                waited = True
                killed = False
                attempt += 1
            Loop While attempt <= 17
        End If
    End Sub

    ''' <summary>
    ''' This kills every process whose name matches "ffmpeg" according to InStr, and
    ''' repeats while any match is found. It uses the same bounds: at most 18 passes, 100 ms apart,
    ''' with 500 ms before each kill after the first pass.
    ''' </summary>
    Private Sub KillAllFfmpegProcesses()
        ' Each pass enumerates every process again. The loop stops after the first pass that finds
        ' no match.
        Dim found As Boolean = False
        Dim waited As Boolean = False
        Dim attempt As Integer = 0
        Do
            Try
                Dim processes As Process() = Process.GetProcesses
                For Each proc As Process In processes
                    ' InStr returns 1 only when the lowercased name starts with "ffmpeg". "FFmpeg"
                    ' matches, but "xffmpeg" returns 2 and does not.
                    If InStr(LCase(proc.ProcessName), "ffmpeg") = 1 Then
                        found = True
                        ' The 500 ms wait applies to each matching process, so several matches in
                        ' one pass add up.
                        If waited = True Then Thread.Sleep(500)
                        Try
                            proc.Kill()
                        Catch
                        End Try
                    End If
                Next
            Catch

            End Try
            ' If GetProcesses throws, found stays False, so a failed enumeration also ends the
            ' loop.
            If found = False Then Exit Do
            Thread.Sleep(100)
            waited = True
            found = False
            attempt += 1
        Loop While attempt <= 17

    End Sub

    ''' <summary>
    ''' Returns True as soon as any pixel has a non-zero red, green or blue value, and False for
    ''' Nothing or an all-black image. Alpha is ignored. For example, an image whose only non-black
    ''' pixel is (0,0,1) returns True. If reading a pixel throws, the result is also True.
    ''' </summary>
    Private Function IsBlankBitmap(bmp As Bitmap) As Boolean
        If bmp Is Nothing Then Return False
        Try
            For y = 0 To bmp.Height - 1
                For x = 0 To bmp.Width - 1
                    Dim pixel As Color = bmp.GetPixel(x, y)
                    If pixel.R <> 0 OrElse pixel.G <> 0 OrElse pixel.B <> 0 Then
                        Return True
                    End If
                Next
            Next
        Catch
            Return True
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The font strip holds 58 equal glyph cells in one row. The cell index is the Asc code
    ''' minus 32, so codes outside 32 to 89 map off the strip. The caller owns the returned bitmap.
    ''' </summary>
    Public Function RenderHighScores(fontStrip As Bitmap) As Bitmap
        ' The game is treated as Visual Pinball or Future Pinball either by its system name or by
        ' the SystemType setting, where 1 and 2 select each type.
        Dim isVisualPinball As Boolean = False
        Dim isFuturePinball As Boolean = False
        Select Case SettingStore.Read(GameList(SelectedGameIndex).SystemName, "SystemType", 0)
            Case 1
                isVisualPinball = True
            Case 2
                isFuturePinball = True
        End Select
        Dim scoreText As String = ""
        ' Only these two types read a score text file. Every other game, or a missing or
        ' unreadable file, leaves scoreText empty and uses the three per-game score fields below.
        If LCase(GameList(SelectedGameIndex).SystemName) = "visualpinball" OrElse LCase(GameList(SelectedGameIndex).SystemName) = "futurepinball" OrElse isVisualPinball OrElse isFuturePinball Then
            Dim scoreFile As String = ""
            If LCase(GameList(SelectedGameIndex).SystemName) = "visualpinball" OrElse isVisualPinball Then
                scoreFile = ProgramEXEFolder & "\High Scores\Visual Pinball"
            Else
                scoreFile = ProgramEXEFolder & "\High Scores\Future Pinball"
            End If
            ' The file is named after the sanitized game name inside the matching "High Scores"
            ' subfolder of the program folder.
            scoreFile = scoreFile & "\" & AppState.SanitizeFileName(GameList(SelectedGameIndex).GameName) & ".txt"
            Try
                If File.Exists(scoreFile) Then
                    Dim reader As StreamReader = File.OpenText(scoreFile)
                    Dim content As String = reader.ReadToEnd
                    reader.Close()
                    reader.Dispose()
                    If Len(content) > 3 Then
                        ' Removes trailing CRLF pairs so blank tail lines do not add to the line
                        ' count used for the bitmap height. It stops at three characters.
                        While Len(content) > 3 And Strings.Right(content, 2) = vbCrLf
                            content = Mid(content, 1, Len(content) - 2)
                        End While
                    End If
                    scoreText = scoreText & content
                End If
            Catch
            End Try
        End If
        ' Convert.ToInt32 rounds the cell width. A 580-pixel strip gives 10, then edge 5 and
        ' spacing 2.
        Dim charWidth As Integer = Convert.ToInt32(fontStrip.Width / 58)
        Dim charHeight As Integer = fontStrip.Height
        Dim edge As Integer = Convert.ToInt32(charWidth * 0.5)
        Dim spacing As Integer = Convert.ToInt32(charWidth * 0.2)
        ' Fonts shorter than 10 pixels get a fixed 2-pixel margin and 1-pixel letter spacing
        ' instead of the proportional ones.
        If charHeight < 10 Then
            edge = 2
            spacing = 1
        End If
        ' The default height fits four lines at 1.2 times the cell height, plus one margin. A
        ' 20-pixel font gives 96 plus the edge.
        Dim bitmapHeight As Integer = Convert.ToInt32(charHeight * 4.8) + edge
        If (scoreText = "") = False Then
            If charHeight < 9 Then
                ' With file text, the height grows with the number of CRLF-separated lines. For
                ' example, 5 lines of a 20-pixel font with edge 5 give 5 × 24 + 5 = 125. Fonts
                ' under 9 pixels use the height plus 2 as their line pitch.
                bitmapHeight = Convert.ToInt32((UBound(Split(scoreText, vbCrLf)) + 1) * ((charHeight + 2) * 1.2)) + edge
            Else
                bitmapHeight = Convert.ToInt32((UBound(Split(scoreText, vbCrLf)) + 1) * (charHeight * 1.2)) + edge
            End If

        End If
        ' Very small fonts get 8 extra pixels of height.
        If charHeight < 9 Then
            bitmapHeight = bitmapHeight + 8
        End If
        ' The width is 128 pixels, or 896 once the font is taller than 15 pixels.
        Dim bitmapWidth As Integer = 128
        If charHeight > 15 Then
            bitmapWidth = bitmapWidth * 7
        End If
        Dim result As Bitmap = New Bitmap(bitmapWidth, bitmapHeight)
        Dim posX As Integer = edge
        Dim posY As Integer = edge
        Dim g As Graphics = Graphics.FromImage(result)
        ' Four slots: the header plus up to three scores. Columns within a slot are separated by
        ' "|". Empty slots draw nothing and do not advance posY.
        Dim lines(3) As String
        If (scoreText = "") = True Then
            lines(0) = "High Scores|"
            If GameList(SelectedGameIndex).HighScore1 <> "" Then
                lines(1) = "1.|" & GameList(SelectedGameIndex).HighScore1
            End If
            If GameList(SelectedGameIndex).HighScore2 <> "" Then
                lines(2) = "2.|" & GameList(SelectedGameIndex).HighScore2
            End If
            If GameList(SelectedGameIndex).HighScore3 <> "" Then
                lines(3) = "3.|" & GameList(SelectedGameIndex).HighScore3
            End If
            For Each line As String In lines
                posX = edge
                If (line = "") = False Then
                    Dim column As Integer = 0
                    For Each part As String In Split(line, "|")
                        If (part = "") = False Then
                            part.Trim()
                        End If
                        ' Column 1 text of one or two characters is padded with spaces to three,
                        ' so the next column starts at the same place on each row.
                        If column = 1 And Len(part) > 0 And Len(part) < 3 Then
                            If Len(part) = 1 Then part = part & "  "
                            If Len(part) = 2 Then part = part & " "
                        End If
                        ' A rank such as "2." becomes "2)".
                        If column = 0 And Len(part) = 2 Then
                            If IsNumeric(Mid(part, 1, 1)) = True And (Mid(part, 2, 1) = ".") Then
                                part = Mid(part, 1, 1) & ")"
                            End If
                        End If
                        ' For fonts over 15 pixels, numeric scores longer than three characters
                        ' get thousands separators. For example, "1234567" becomes "1,234,567". If
                        ' parsing fails, the text stays as it was.
                        If column = 2 And Len(part) > 3 Then
                            If IsNumeric(part) = True And charHeight > 15 Then
                                Try
                                    part = Format(Integer.Parse(part), "#,##0")
                                Catch
                                End Try
                            End If
                        End If
                        ' When a row has exactly three columns, a numeric score is right-aligned:
                        ' to 19 characters for fonts over 14 pixels, otherwise to 12 when shorter.
                        If column = 2 And UBound(Split(line, "|")) = 2 Then
                            If (part = "") = False Then
                                If IsNumeric(part) = True Then
                                    If charHeight > 14 Then
                                        part = Strings.Right("                         " & part, 19)
                                    Else
                                        If Len(part) < 12 Then
                                            part = Strings.Right("                 " & part, 12)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Each column is followed by one space, which separates it from the next
                        ' column.
                        Dim cellText As String = part & " "
                        column += 1
                        For i2 = 1 To Len(cellText)
                            ' The source cell sits at (code - 32) × charWidth. For example, "A"
                            ' (65) with a 10-pixel cell reads from x = 330. UCase keeps lowercase
                            ' letters, whose codes are 97 and up, on the uppercase cells.
                            g.DrawImage(fontStrip, New RectangleF(posX, posY, charWidth, charHeight), New RectangleF(((Asc(UCase(Mid(cellText, i2, 1))) - 32) * charWidth), 0.0F, charWidth, charHeight), GraphicsUnit.Pixel)
                            posX = posX + spacing
                            posX = posX + charWidth
                        Next
                    Next
                    ' The line pitch is the cell height plus 20 percent, with 2 more pixels for
                    ' fonts under 9. This matches the 1.2 factor used for the bitmap height.
                    If charHeight < 9 Then
                        posY = posY + Convert.ToInt32(charHeight * 0.2)
                        posY = posY + 2
                    Else
                        posY = posY + Convert.ToInt32(charHeight * 0.2)
                    End If
                    posY = posY + charHeight
                End If
            Next
        Else
            ' Small fonts fit about 21 characters per row, so longer lines are compressed to fit.
            If charHeight < 9 Then
                Dim original As String = scoreText
                scoreText = ""
                For Each scoreLine As String In Split(original, vbCrLf)
                    If Len(Trim(scoreLine)) > 21 Then
                        scoreLine = Trim(Replace(scoreLine, ",", ""))
                        ' Removes commas first. If the line is then under 21 characters and has an
                        ' inner space before its last word, spaces are added at that last space to
                        ' reach 21, which pushes the last word to the right edge.
                        If Len(scoreLine) < 21 And (InStrRev(scoreLine, " ") < Len(scoreLine)) And (InStrRev(scoreLine, " ") > 1) Then
                            Dim fill As String = ""
                            For pad = Len(scoreLine) + 1 To 21
                                fill = fill & " "
                            Next
                            ' For example, "1) ABCDEF 1,234,567,890" has 23 characters. Without
                            ' commas it has 20, with its last space at position 10. One space is
                            ' added there, giving 21 characters ending in "1234567890".
                            scoreLine = Mid(scoreLine, 1, InStrRev(scoreLine, " ")) & fill & Mid(scoreLine, InStrRev(scoreLine, " ") + 1)
                        End If
                    End If
                    scoreText = scoreText & scoreLine & vbCrLf
                Next
            End If
            ' Each line is trimmed at its ends before drawing. Padding added inside a line is
            ' kept.
            For Each scoreLine As String In Split(scoreText, vbCrLf)
                scoreLine = Trim(scoreLine)

                If (scoreLine = "") = False Then
                    posX = edge
                    For i2 = 1 To Len(scoreLine)
                        g.DrawImage(fontStrip, New RectangleF(posX, posY, charWidth, charHeight), New RectangleF(((Asc(UCase(Mid(scoreLine, i2, 1))) - 32) * charWidth), 0.0F, charWidth, charHeight), GraphicsUnit.Pixel)
                        posX = posX + spacing
                        posX = posX + charWidth
                    Next
                End If
                ' posY advances even for blank lines, so empty rows in the file still take
                ' vertical space.
                If charHeight < 9 Then
                    posY = posY + Convert.ToInt32(charHeight * 0.2)
                    posY = posY + 2
                Else
                    posY = posY + Convert.ToInt32(charHeight * 0.2)
                End If
                posY = posY + charHeight
            Next
        End If

        g.Dispose()
        Return result
    End Function
End Class
