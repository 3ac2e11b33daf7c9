''' <summary>
''' Shuts the machine down (Level.One) or restarts it (Level.Two) with the system's shutdown
''' command; force closes programs without asking.
''' </summary>
Public NotInheritable Class PowerControl

    Public Shared Sub ShutDown(ByVal action As Level, ByVal force As Boolean)
        Dim arguments As String
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            arguments = If(action = Level.Two, "/r", "/s") & If(force, " /f", "") & " /t 0"
        Else
            arguments = If(action = Level.Two, "-r", "-h") & " now"
        End If
        Process.Start(New ProcessStartInfo("shutdown", arguments) With {.UseShellExecute = False, .CreateNoWindow = True})
    End Sub

End Class
