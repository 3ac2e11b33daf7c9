Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Xunit


Public Class MovedMethodTests

    <Fact>
    Public Sub CornerHold_OfTheSetTimeExitsFromTheList()
        Dim window As MainForm = NewWindow(New GameEntry() {})
        SetField(window, "gameState", 10)
        Dim corner As Rectangle = DisplayInfo.Monitors(DisplaySettings.MonitorIndex).Bounds
        Cursor.Position = New Point(corner.X + 2, corner.Y + 2)
        InputState.Keys = New Boolean(255) {}
        InputState.Keys(Keys.LButton) = True
        AppState.QuitRequested = False
        Dim started As Integer = Environment.TickCount
        Try
            Do Until AppState.QuitRequested OrElse Environment.TickCount - started > 5000
                Invoke(window, "FinishFrame")
                Threading.Thread.Sleep(50)
            Loop
            Assert.True(AppState.QuitRequested)
            Assert.InRange(Environment.TickCount - started, 2700, 5000)
        Finally
            AppState.QuitRequested = False
            InputState.Keys = New Boolean(255) {}
        End Try
    End Sub

    <Fact>
    Public Sub RateTable_WritesTheRatingBackToTheSystemDatabase()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "FrontEndTests_" & Guid.NewGuid().ToString("N"))
        Dim xmlPath As String = Path.Combine(folder, "Databases", "Visual Pinball", "Visual Pinball.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(xmlPath))
        File.WriteAllText(xmlPath, "<menu>" & vbCrLf &
            "<game name=""Attack from Mars"">" & vbCrLf & "<description>Attack from Mars (Bally 1995)</description>" & vbCrLf &
            "<manufacturer>Bally</manufacturer>" & vbCrLf & "<rating>2</rating>" & vbCrLf & "</game>" & vbCrLf &
            "<game name=""Twilight Zone"">" & vbCrLf & "<description>Twilight Zone (Bally 1993)</description>" & vbCrLf &
            "<manufacturer>Bally</manufacturer>" & vbCrLf & "<year>1993</year>" & vbCrLf & "</game>" & vbCrLf & "</menu>")
        Dim savedPath As String = AppState.AppPath
        AppState.AppPath = folder
        Try
            Dim games As GameEntry() = LoadSystem(xmlPath)
            Dim window As MainForm = NewWindow(games)
            SetField(window, "hp", games.Clone())
            Invoke(window, "RateTable", games(1), 4, games)

            games = LoadSystem(xmlPath)
            Assert.Equal(2, games(0).Rating)
            Assert.Equal(4, games(1).Rating)
            Assert.Equal("Twilight Zone (Bally 1993)", games(1).Description)
            Assert.Equal("1993", games(1).Year)
        Finally
            AppState.AppPath = savedPath
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub PlugIn_OfAnEnabledSlotIsInitialised()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "FrontEndTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "config"))
        Directory.CreateDirectory(Path.Combine(folder, "PlugIns"))
        File.WriteAllText(Path.Combine(folder, "config", "PinballX.ini"), "[PlugIn_1]" & vbCrLf & "Enabled=True" & vbCrLf & "Name=MyPlugin.dll" & vbCrLf)
        Dim source As String = "public class P { public string Name = ""P"", Version = ""1"", Author = ""A"", PluginVersion = ""1.1"", Got;" &
            " public bool Initialize(string v, string p) { Got = v + ""|"" + p; return true; } }"
        Dim options As New CodeDom.Compiler.CompilerParameters() With {.OutputAssembly = Path.Combine(folder, "PlugIns", "myplugin.dll")}
        Assert.False(New Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(options, source).Errors.HasErrors)
        Dim savedPath As String = AppState.AppPath
        Try
            AppState.AppPath = folder
            Dim window As MainForm = NewWindow(New GameEntry() {})
            SetField(window, "logLock", New Object())
            Config.Plugins = New Object() {}
            Invoke(window, "dg")
            Dim got As String() = CStr(CallByName(Assert.Single(Config.Plugins), "Got", CallType.Get)).Split("|"c)
            Assert.Equal("7.23", got(0))
            Assert.EndsWith("myplugin.dll", got(1))
        Finally
            AppState.AppPath = savedPath
            Directory.Delete(folder, True)
        End Try
    End Sub

    Private Function LoadSystem(ByVal xmlPath As String) As GameEntry()
        Dim window As MainForm = NewWindow(New GameEntry() {})
        Invoke(window, "LoadGameList", xmlPath, "Visual Pinball", "Visual Pinball", False, "", "Visual Pinball\Visual Pinball", True, False)
        Return CType(GetField(window, "gameList"), GameEntry())
    End Function

End Class
