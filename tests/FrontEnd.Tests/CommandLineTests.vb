Imports System.IO
Imports Xunit

''' <summary>
''' The game manager's switches, run through Sub Main on a copy of the sample application folder
''' whose table program and ffmpeg.exe are scripts that write down their arguments.
''' </summary>
Public Class CommandLineTests

    Friend ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "frontendtests_" & Guid.NewGuid().ToString("N"))

    ''' <summary>Copies the sample, plays tables with a script and puts the ffmpeg script beside it.</summary>
    Friend Sub NewAppFolder()
        Dim sample As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(sample, "005_part", "sample"))
            sample = Path.GetDirectoryName(sample)
        Loop
        RunProgram("cp", "-a """ & Path.Combine(sample, "005_part", "sample") & """ """ & folder & """")
        File.WriteAllText(Path.Combine(folder, "config", "PinballX.ini"), String.Join(vbCrLf, {
            "[Display]", "Windowed=True", "WindowWidth=640", "WindowHeight=480",
            "[VisualPinball]", "Enabled=True", "Executable=/bin/sh", "TablePath=/tables",
            "Parameters=-c 'echo ""$0"" >> " & Path.Combine(folder, "played.txt") & "'",
            "[DMD]", "Enabled=True", "[Topper]", "Enabled=False", "[Apron]", "Enabled=False", ""}))
        File.WriteAllText(Path.Combine(folder, "ffmpeg.exe"), "#!/bin/sh" & vbLf & "for a in ""$@""; do :; done; printf '%s\n' ""$a"" >> " & Path.Combine(folder, "ffmpeg.txt") & vbLf)
        RunProgram("chmod", "+x """ & Path.Combine(folder, "ffmpeg.exe") & """")
    End Sub

    Private Shared Sub RunProgram(ByVal program As String, ByVal arguments As String)
        Using p As Process = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>Clears the switches that Sub Main sets, which stay in AppState.</summary>
    Friend Shared Sub ClearSwitches()
        AppState.LaunchRequested = False
        AppState.CreateVideos = False
        AppState.CreateVideosAll = False
        AppState.VideoFilter = ""
        AppState.SkipPlayfield = False
        AppState.SkipBackglass = False
        AppState.SkipDmd = False
        AppState.SkipTopper = False
    End Sub

    ''' <summary>Runs Sub Main in the application folder with fresh switches.</summary>
    Friend Sub RunMain(ParamArray args As String())
        Dim savedPath As String = AppState.AppPath
        Dim savedFolder As String = Environment.CurrentDirectory
        ClearSwitches()
        AppState.QuitRequested = False
        ' A front end that does not end by itself is told to quit after a minute.
        Dim quit As New Threading.Timer(Sub(state) AppState.QuitRequested = True, Nothing, 60000, Threading.Timeout.Infinite)
        Try
            AppState.AppPath = folder
            Environment.CurrentDirectory = folder
            MainForm.Main(args)
        Finally
            quit.Dispose()
            AppState.AppPath = savedPath
            Environment.CurrentDirectory = savedFolder
            AppState.QuitRequested = False
            AppState.LaunchRequested = False
            AppState.CreateVideos = False
        End Try
    End Sub

    ''' <summary>The files that ffmpeg was asked to write (its last argument), one each.</summary>
    Private Function FfmpegOutputs() As List(Of String)
        Dim outputs As New List(Of String)
        If Not File.Exists(Path.Combine(folder, "ffmpeg.txt")) Then Return outputs
        For Each output As String In File.ReadAllLines(Path.Combine(folder, "ffmpeg.txt"))
            If Not outputs.Contains(output) Then outputs.Add(output)
        Next
        Return outputs
    End Function

    Private Function MediaFile(ByVal screen As String, ByVal table As String) As String
        Return folder & "\Media\Visual Pinball\" & screen & "\" & LCase(table) & ".mp4"
    End Function

    <Fact>
    Public Sub Launch_PlaysTheTableOfTheSystemAndEnds()
        NewAppFolder()

        RunMain("-launch", "Medieval Madness", "Visual Pinball")

        Assert.StartsWith("/tables/Medieval Madness", File.ReadAllText(Path.Combine(folder, "played.txt")).Trim())
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub Launch_UnknownTableStartsNormally()
        Dim window As MainForm = NewWindow(New GameEntry() {Entry("Attack from Mars", "VisualPinball", "")})
        SetField(window, "logLock", New Object())
        AppState.LaunchRequested = True
        AppState.CreateVideos = False
        AppState.CommandSystem = "Nowhere.vpx"
        AppState.CommandGame = "Visual Pinball"

        Invoke(window, "StartCommandLineRequest")

        Assert.False(AppState.bPARTNERLAUNCH)
        Assert.Equal(1, CType(GetField(window, "gameList"), GameEntry()).Length)
        Assert.NotEqual(30, CInt(GetField(window, "gameState")))
    End Sub

    <Fact>
    Public Sub CreateVideos_RecordsEachOpenScreenIntoTheTablesMediaFolder()
        NewAppFolder()
        Directory.CreateDirectory(Path.Combine(folder, "Media", "Visual Pinball", "DMD Videos"))
        File.WriteAllText(Path.Combine(folder, "Media", "Visual Pinball", "DMD Videos", "attack from mars.mp4"), "kept")

        RunMain("-createvideos", "Attack from Mars", "Attack from Mars (Bally 1995)", "Visual Pinball", "False")

        Assert.StartsWith("/tables/Attack from Mars", File.ReadAllText(Path.Combine(folder, "played.txt")).Trim())
        Assert.Equal({MediaFile("Table Videos", "Attack from Mars"), MediaFile("Backglass Videos", "Attack from Mars")}, FfmpegOutputs())
        Assert.Equal("kept", File.ReadAllText(Path.Combine(folder, "Media", "Visual Pinball", "DMD Videos", "attack from mars.mp4")))
        Directory.Delete(folder, True)
    End Sub

    ' A length of a minute or more is recorded whole: a minute is not cut off at the start, and
    ' the full-screen retry after desktop duplication keeps a minute and a half.
    <Fact>
    Public Sub CreateVideos_RecordsTheWholeLengthOfAMinuteOrMore()
        NewAppFolder()
        Dim calls As String = Path.Combine(folder, "ffmpeg-calls.txt")
        File.WriteAllText(Path.Combine(folder, "ffmpeg.exe"), "#!/bin/sh" & vbLf & "sleep 1; printf '%s\n' ""$*"" >> " & calls & vbLf)
        Dim settings As String = File.ReadAllText(Path.Combine(folder, "config", "PinballX.ini"))
        File.WriteAllText(Path.Combine(folder, "config", "PinballX.ini"), settings & "[VideoCapture]" & vbCrLf & "Seconds=60" & vbCrLf)

        RunMain("-createvideos", "Attack from Mars", "Attack from Mars (Bally 1995)", "Visual Pinball", "True")

        Assert.Contains(File.ReadAllLines(calls), Function(c) c.Contains("Table Videos"))
        Assert.Contains(File.ReadAllLines(calls), Function(c) c.Contains("Backglass Videos"))
        File.Delete(calls)
        File.WriteAllText(Path.Combine(folder, "config", "PinballX.ini"), settings.Replace("Windowed=True", "Windowed=False") & "[VideoCapture]" & vbCrLf & "Seconds=90" & vbCrLf)

        RunMain("-createvideos", "Attack from Mars", "Attack from Mars (Bally 1995)", "Visual Pinball", "True")

        Dim tableCalls As String() = File.ReadAllLines(calls).Where(Function(c) c.Contains("Table Videos")).ToArray()
        Assert.Contains(tableCalls, Function(c) c.StartsWith("-f gdigrab"))
        Assert.All(tableCalls, Sub(c) Assert.Contains(" -t 00:01:30 ", c))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub CreateVideosAll_SkipsThePlayfieldAndGoesThroughEachTable()
        NewAppFolder()

        RunMain("-createvideosall", "game", "description", "Visual Pinball", "True", "-na-", "pfalse", "btrue", "dtrue", "ttrue")

        Assert.Equal(3, File.ReadAllLines(Path.Combine(folder, "played.txt")).Length)
        Dim outputs As List(Of String) = FfmpegOutputs()
        For Each table As String In {"Attack from Mars", "Medieval Madness", "Twilight Zone"}
            Assert.Contains(MediaFile("Backglass Videos", table), outputs)
            Assert.Contains(MediaFile("DMD Videos", table), outputs)
        Next
        Assert.Equal(6, outputs.Count)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub CreateVideosAll_WithAListRecordsOnlyItsTables()
        NewAppFolder()

        RunMain("-createvideosall", "game", "description", "Visual Pinball", "True", "bally.xml", "pfalse", "btrue", "dfalse", "tfalse")

        Assert.Equal({MediaFile("Backglass Videos", "Attack from Mars"), MediaFile("Backglass Videos", "Twilight Zone")}, FfmpegOutputs())
        Directory.Delete(folder, True)
    End Sub

End Class
