''' <summary>
''' Shuts the machine down (Level.One) or restarts it (Level.Two); force closes programs without
''' asking. On Windows the system's shutdown command does it. Elsewhere this is a stand-in: power
''' belongs to the host, so the request (action, force) is only written to the log.
''' </summary>
Public NotInheritable Class PowerControl

    Public Shared Sub ShutDown(ByVal action As Level, ByVal force As Boolean)
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Dim arguments As String = If(action = Level.Two, "/r", "/s") & If(force, " /f", "") & " /t 0"
            Process.Start(New ProcessStartInfo("shutdown", arguments) With {.UseShellExecute = False, .CreateNoWindow = True})
        Else
            DisplayOptions.AppSettings.WriteLog("PowerControl: " & action.ToString() & ", force " & force.ToString() & " (not run here)")
        End If
    End Sub

End Class
