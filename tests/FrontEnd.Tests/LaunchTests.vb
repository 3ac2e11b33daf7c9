Imports System.IO
Imports Xunit

Public Class LaunchTests

    <Fact>
    Public Sub Play_RunsTheSystemProgramWithTheSelectedTableAndWaits()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "FrontEndTests_" & Guid.NewGuid().ToString("N"))
        Dim output As String = Path.Combine(folder, "args.txt")
        Directory.CreateDirectory(Path.Combine(folder, "config"))
        File.WriteAllText(Path.Combine(folder, "config", "PinballX.ini"),
            "[VisualPinball]" & vbCrLf & "Executable=/bin/sh" & vbCrLf &
            "Parameters=-c 'echo ""$0"" > " & output & "'" & vbCrLf & "TablePath=/tables" & vbCrLf)
        Dim savedPath As String = AppState.AppPath
        Dim window As MainForm
        Try
            AppState.AppPath = folder
            window = NewWindow(New GameEntry() {Entry("Attack from Mars", "VisualPinball", ""), Entry("Twilight Zone.vpx", "VisualPinball", "")})
        Finally
            AppState.AppPath = savedPath
        End Try
        SetField(window, "SelectedIndex", 1)
        SetField(window, "logLock", New Object())
        SetField(window, "iniStatistics", New IniFile3(Path.Combine(folder, "Statistics.ini")))

        Invoke(window, "ReadXmlText")

        Assert.Equal("/tables/Twilight Zone.vpx", File.ReadAllText(output).Trim())
        Assert.True(window.IsRenderActive)
        Directory.Delete(folder, True)
    End Sub

End Class
