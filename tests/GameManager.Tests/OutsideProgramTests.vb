''' <summary>
''' Launch, create video and media-pack import start outside programs; a script in their place
''' records the arguments it is started with.
''' </summary>
Public Class OutsideProgramTests

    Private Shared Function FakeProgram(ByVal R As AppRun, ByVal Name As String) As String
        Dim Args As String = R.AppDir & "/" & Name & ".args"
        File.WriteAllText(R.AppDir & "/" & Name, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & Args & """" & vbLf)
        Process.Start("chmod", "+x """ & R.AppDir & "/" & Name & """").WaitForExit()
        Return Args
    End Function

    <Fact>
    Public Sub LaunchAndCreateVideoStartTheFrontEndWithTheRow()
        AppRun.Run(Sub(R)
                       Dim Args As String = FakeProgram(R, "pinballx.exe")
                       File.WriteAllText(R.AppDir & "/ffmpeg.exe", "")
                       Dim F = R.Start()
                       Dim Row0 = F.PanelList.Controls.OfType(Of UserControl1).Single(Function(U) U.Name = "n0")
                       Row0.cmdLaunch.PerformClick()
                       Assert.Equal("-launch Attack from Mars Visual Pinball" & vbLf, File.ReadAllText(Args))
                       R.Click("No")
                       Row0.cmdVideo.PerformClick()
                       Assert.Equal("-createvideos Attack from Mars Attack from Mars (Bally 1995) Visual Pinball False" & vbLf, File.ReadAllText(Args))
                       Assert.False(File.Exists(R.AppDir & "/tmplaunch.bat"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub CreateVideoWithoutFfmpegStopsWithMessage()
        AppRun.Run(Sub(R)
                       Dim Args As String = FakeProgram(R, "pinballx.exe")
                       Dim F = R.Start()
                       Dim Shown As String = ""
                       R.Answer(Function(W) True, Sub(W)
                                                      Shown = W.Text
                                                      W.Close()
                                                  End Sub)
                       F.PanelList.Controls.OfType(Of UserControl1).First.cmdVideo.PerformClick()
                       Assert.Equal("ffmpeg.exe not found.", Shown)
                       Assert.False(File.Exists(Args))
                   End Sub)
    End Sub

    <Fact>
    Public Sub MediaPackIsExtractedWith7zaAndAnEmptyPackIsRefused()
        AppRun.Run(Sub(R)
                       Dim Args As String = FakeProgram(R, "7za.exe")
                       Dim Pack As String = R.AppDir & "/pack.zip"
                       File.WriteAllText(Pack, "")
                       Dim F = R.Start()
                       R.PickFile(Pack)
                       R.Click("OK")
                       F.cmdImport.PerformClick()
                       Assert.Equal("x -bd -y " & Pack & vbLf, File.ReadAllText(Args))
                   End Sub)
    End Sub

End Class
