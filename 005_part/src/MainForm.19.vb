Partial Public Class MainForm

    ''' <summary>
    ''' True for "true", "on", "yes" or "1" in any letter case; False for anything else, including
    ''' empty text.
    ''' </summary>
    Private Function IsSettingOff(ByVal abF As String) As Boolean
        Dim s1 As String = LCase(abF)
        Return If((s1 = "true" OrElse s1 = "on" OrElse s1 = "yes") OrElse s1 = "1", True, False)
    End Function

    ''' <summary>
    ''' Same rule as IsSettingOff; keep the two in step.
    ''' </summary>
    Shared Function IsSettingOffStatic(ByVal abF As String) As Boolean
        Dim s1 As String = LCase(abF)
        Return If((s1 = "true" OrElse s1 = "on" OrElse s1 = "yes") OrElse s1 = "1", True, False)
    End Function

    Public Sub WriteLog(ByVal s As String)
        SyncLock logLock
            Try
                ' Each CRLF-separated part becomes its own timestamped line. The lock keeps
                ' concurrent callers from using logWriter at the same time.
                For Each sv As String In Split(s, vbCrLf)
                    WriteLogLine(sv)
                Next
            Catch
            End Try
        End SyncLock
    End Sub

    Private Sub WriteLogLine(ByVal s As String)

        Try

            ' The file is opened and closed for every line, so nothing stays locked between lines.
            ' If the LOG folder is missing or the write fails, the line is dropped silently.
            logWriter = File.AppendText(AppState.AppPath + "\LOG\log.txt")
            Dim dt As DateTime = DateTime.Now
            ' Timestamp is hh:mm:ss.cc with hundredths. Example: 478 ms gives Floor(47.8) = 47, so
            ' "09:05:03.47", and 5 ms gives "00".
            logWriter.WriteLine(Strings.Right("0" + dt.Hour.ToString, 2) + ":" + Strings.Right("0" + dt.Minute.ToString, 2) + ":" + Strings.Right("0" + dt.Second.ToString, 2) + "." + Strings.Right("0000" + Convert.ToInt32(Math.Floor(dt.Millisecond / 10)).ToString(), 2) + "  " + dt.ToShortDateString + ":  " + s)
            logWriter.Flush()
            logWriter.Close()
            logWriter.Dispose()

        Catch
            ' Close and Dispose are tried separately so that one failing does not skip the other.
            Try
                logWriter.Close()
            Catch
            End Try
            Try
                logWriter.Dispose()
            Catch
            End Try
        End Try


    End Sub

    Private Sub Pause(ByVal Milliseconds As Integer)
        System.Threading.Thread.Sleep(Milliseconds)
    End Sub

    ''' <summary>Temp Path with Trailing Slash</summary>
    Private Function GetDataFolder() As String
        Return Path.GetTempPath()
    End Function

End Class
