Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Runtime.Serialization
Imports System.Threading
Imports Microsoft.Win32
Imports Xunit

Public Class StatusAndBackgroundTests
    Implements IDisposable

    Private Const LoginKey As String = "HKEY_CURRENT_USER\Software\PinballX"
    Private ReadOnly run As New CommandLineTests()

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(run.folder) Then Directory.Delete(run.folder, True)
    End Sub

    <Fact>
    Public Sub StatusSession_PostsTheGameEventQueuedByALaunch()
        Dim posted As String = RunSession(Sub(window) Invoke(window, "ReadXmlText"), Function() OnlineService.LastRequest, "gameid=")

        Assert.Contains("status=Playing", posted)
        Assert.Contains("gameid=0&isactivegame=1", posted)
    End Sub

    <Fact>
    Public Sub Filelist_PostsTheFolderAndTheFileOfAFolder()
        Dim media As String = Path.Combine(Path.GetTempPath(), "FrontEndTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(media, "tables"))
        File.WriteAllText(Path.Combine(media, "intro.mp4"), "")
        Dim folder As String = Path.GetDirectoryName(media) & "\" & Path.GetFileName(media)
        Server.Replies.Enqueue({"ping=1", "ok||1||filelist||" & folder})
        Dim posted As String = RunSession(Nothing, Function() OnlineService.LastRequest, "mediapath=")
        Directory.Delete(media, True)

        Dim listing As String = WebUtility.UrlDecode(posted.Substring(posted.IndexOf("mediapath=") + 10))
        Assert.Contains("videos-||-" & media & "/intro.mp4-||-intro", listing)
        Assert.Contains("videos-||-" & media & "/tables-||-[\] tables", listing)
    End Sub

    <Fact>
    Public Sub Playmedia_PostsThePictureSizedToTheScreenToThePublishAddress()
        Dim picture As String = Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "005_part", "sample", "media", "visual pinball", "table images", "attack from mars.png")
        Server.Replies.Enqueue({"ping=1", "ok||1||playmedia||" & Path.GetFullPath(picture) & "@@-@@picture"})
        OnlineService.LastRequest = ""
        Dim posted As String = RunSession(Nothing, Function() OnlineService.LastRequest, "filename=gxtmp.jpg")

        Dim data As String = WebUtility.UrlDecode(posted.Substring(posted.IndexOf("streamdata=") + 11).Split("&"c)(0))
        Using sized As Image = Image.FromStream(New MemoryStream(Convert.FromBase64String(data)))
            Assert.Equal(New Size(1920, 1080), sized.Size)
        End Using
    End Sub

    ' A stand-in ffmpeg.exe prints the probe line of an H.264 clip (its codec tag holds an x before the
    ' size), records its arguments and writes the file that it is given last.
    <Fact>
    Public Sub Playmedia_PostsTheVideoEncodedAtItsProbedSizeWithTheH264Encoder()
        run.NewAppFolder()
        File.WriteAllText(Path.Combine(run.folder, "ffmpeg.exe"), "#!/bin/sh" & vbLf & "echo ""$*"" >> " & Path.Combine(run.folder, "ffmpeg.txt") & vbLf &
            "echo 'Stream #0:0: Video: h264 (High) (avc1 / 0x31637661), yuv420p(progressive), 320x240 [SAR 1:1 DAR 4:3], 25 fps, 25 tbr' >&2" & vbLf &
            "for a in ""$@""; do :; done; printf 'encoded clip' > ""$a""" & vbLf)
        File.AppendAllText(Path.Combine(run.folder, "config", "PinballX.ini"), "[Login]" & vbCrLf & "StreamQuality=3" & vbCrLf)
        Server.Published.Clear()

        RunWithServer("ping=1", "ok||1||playmedia||" & Path.Combine(run.folder, "table.mp4") & "@@-@@mp4", "ping=1", "cleared||1||0", "ping=1", "ok||1||exitapp||")

        Dim encoder As String = File.ReadAllText(Path.Combine(run.folder, "ffmpeg.txt"))
        Assert.Contains("-vf scale=640:480 -f mp4", encoder)
        Assert.Contains("-vcodec libx264 -preset veryfast -pix_fmt yuv420p -crf 31", encoder)
        Dim clip As String = WebUtility.UrlEncode(Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes("encoded clip")))
        Assert.Contains(Server.Published, Function(post) post.Contains("filetype=video") AndAlso post.Contains("streamdata=" & clip))
    End Sub

    ' The upload's 5 s wait starts again at each check, so an encoding that takes longer is posted.
    <Fact>
    Public Sub Playmedia_PostsAVideoWhoseEncodingTakesLongerThanFiveSeconds()
        run.NewAppFolder()
        File.WriteAllText(Path.Combine(run.folder, "ffmpeg.exe"), "#!/bin/sh" & vbLf &
            "echo 'Stream #0:0: Video: h264 (High) (avc1 / 0x31637661), yuv420p(progressive), 320x240 [SAR 1:1 DAR 4:3], 25 fps, 25 tbr' >&2" & vbLf &
            "case ""$*"" in *-vcodec*) sleep 7;; esac" & vbLf &
            "for a in ""$@""; do :; done; printf 'slow clip' > ""$a""" & vbLf)
        Dim window As MainForm = NewWindow(New GameEntry() {})
        SetField(window, "logLock", New Object())
        SetField(window, "StreamSource", Path.Combine(run.folder, "table.mp4"))
        SetField(window, "StreamType", "mp4")
        SetField(window, "StreamSessionId", "1")
        SetField(window, "strFFMPEG", "ffmpeg.exe")
        Server.Published.Clear()
        Dim savedLogin As Object() = StoreLogin()
        Dim savedFolder As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = run.folder
        Try
            Invoke(window, "EncodeAndUpload")
        Finally
            Environment.CurrentDirectory = savedFolder
            RestoreLogin(savedLogin)
        End Try

        Dim clip As String = WebUtility.UrlEncode(Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes("slow clip")))
        Assert.Contains(Server.Published, Function(post) post.Contains("filetype=video") AndAlso post.Contains("streamdata=" & clip))
    End Sub

    ' Runs the status session on an application folder with a stored login until the post that read
    ' gives back holds lookFor (or 15 s pass), and gives back that post, with the server's replies queued.
    Private Shared Function RunSession(ByVal prepare As Action(Of MainForm), ByVal read As Func(Of String), ByVal lookFor As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "FrontEndTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "config"))
        File.WriteAllText(Path.Combine(folder, "config", "PinballX.ini"),
            "[VisualPinball]" & vbCrLf & "Executable=/bin/true" & vbCrLf & "TablePath=/tables" & vbCrLf)
        File.Copy(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "005_part", "sample", "config", "setupwizard_en.xml"),
                  Path.Combine(folder, "config", "setupwizard_en.xml"))
        Dim savedPath As String = AppState.AppPath
        AppState.AppPath = folder
        AppState.bExitFadePoint = False
        Dim window As MainForm = NewWindow(New GameEntry() {Entry("Attack from Mars", "VisualPinball", "")})
        SetField(window, "SelectedIndex", 0)
        SetField(window, "logLock", New Object())
        SetField(window, "configIni", New IniFile3(Path.Combine(folder, "config", "PinballX.ini")))
        SetField(window, "iniStatistics", New IniFile3(Path.Combine(folder, "Statistics.ini")))
        If prepare IsNot Nothing Then prepare(window)

        Dim savedLogin As Object() = StoreLogin()
        Dim session As New Thread(Sub() Invoke(window, "RunStatusSession"))
        session.IsBackground = True
        Dim posted As String = ""
        Try
            session.Start()
            Dim until As DateTime = DateTime.Now.AddSeconds(15)
            Do Until posted.Contains(lookFor) OrElse DateTime.Now > until
                Thread.Sleep(5)
                posted = read()
            Loop
        Finally
            AppState.QuitRequested = True
            session.Join(10000)
            AppState.QuitRequested = False
            AppState.AppPath = savedPath
            RestoreLogin(savedLogin)
            Directory.Delete(folder, True)
        End Try
        Return posted
    End Function

    <Fact>
    Public Sub Slideshow_StepsThroughTheBackgroundImagesOfTheList()
        Dim images As String = Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "005_part", "sample", "media", "visual pinball", "table images")
        Dim first As GameEntry = Entry("Attack from Mars", "Visual Pinball", "")
        first.e = Path.Combine(images, "attack from mars.png")
        Dim second As GameEntry = Entry("Medieval Madness", "Visual Pinball", "")
        second.e = Path.Combine(images, "medieval madness.png")
        Dim window As MainForm = NewWindow(New GameEntry() {first, second})
        SetField(window, "logLock", New Object())
        SetField(window, "jk", FormatterServices.GetUninitializedObject(GetType(RenderContext)))
        SetField(window, "display", New ScreenLayout())
        SetField(window, "Renderers", New FrameRenderer(2) {})
        SetField(window, "ItemHeight", 10)
        SetField(window, "maxBackgroundAlpha", 255)
        window.IsRenderActive = True
        Invoke(window, "LoadBackgrounds")
        Dim backgrounds As Object() = CType(GetField(window, "backgroundRenderers"), Object())

        Dim shown As Action = Sub()
                                  Invoke(window, "FinishFrame")
                                  Invoke(window, "AdvanceSlideshow", True, False, False, False)
                              End Sub
        Dim firstImage As FrameRenderer = CType(backgrounds(0), FrameRenderer)
        Dim secondImage As FrameRenderer = CType(backgrounds(1), FrameRenderer)

        shown()
        Assert.Equal(64, firstImage.SourceWidth())
        Assert.True(firstImage.Frame.FlipX)
        Assert.False(secondImage.Frame.FlipX)
        SetField(window, "ScrollPosition", 10)
        shown()
        Assert.True(secondImage.Frame.FlipX)
        Assert.NotSame(firstImage, secondImage)
    End Sub

    ' Plays the online service's server for the status session's posts: registered for a longer
    ' prefix of the service's address, it hands each post to the stand-in and answers with the
    ' stand-in's reply, except the first post holding the next trigger, which gets the reply given
    ' with it (in the stand-in's response).
    Private Class Server
        Inherits WebRequest
        Implements IWebRequestCreate

        Public Shared ReadOnly Replies As New Queue(Of String())
        Public Shared ReadOnly Published As New List(Of String)
        Private standIn As WebRequest

        Public Overloads Function Create(ByVal uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            Return New Server With {.standIn = New OnlineService().Create(uri)}
        End Function

        Public Overrides Property Method As String
        Public Overrides Property Headers As New WebHeaderCollection()
        Public Overrides Property ContentType As String
        Public Overrides Property ContentLength As Long
        Public Overrides Property Timeout As Integer

        Public Overrides ReadOnly Property RequestUri As Uri
            Get
                Return standIn.RequestUri
            End Get
        End Property

        Public Overrides Function BeginGetRequestStream(ByVal callback As AsyncCallback, ByVal state As Object) As IAsyncResult
            Return standIn.BeginGetRequestStream(callback, state)
        End Function

        Public Overrides Function EndGetRequestStream(ByVal result As IAsyncResult) As Stream
            Return standIn.EndGetRequestStream(result)
        End Function

        ' The publish posts (sent and answered at once) are kept in Published.
        Public Overrides Function GetRequestStream() As Stream
            Return standIn.GetRequestStream()
        End Function

        Public Overrides Function GetResponse() As WebResponse
            Dim response As WebResponse = standIn.GetResponse()
            Published.Add(OnlineService.LastRequest)
            Return response
        End Function

        Public Overrides Function BeginGetResponse(ByVal callback As AsyncCallback, ByVal state As Object) As IAsyncResult
            Return standIn.BeginGetResponse(callback, state)
        End Function

        Public Overrides Function EndGetResponse(ByVal result As IAsyncResult) As WebResponse
            Dim response As WebResponse = standIn.EndGetResponse(result)
            SyncLock Replies
                If Replies.Count = 0 OrElse Not OnlineService.LastRequest.Contains(Replies.Peek()(0)) Then Return response
                Return CType(Activator.CreateInstance(GetType(OnlineService).GetNestedType("Response", Reflection.BindingFlags.NonPublic), RequestUri, Replies.Dequeue()(1)), WebResponse)
            End SyncLock
        End Function
    End Class

    ' Sub Main on a copy of the sample (as the command line tests run it; one made here unless the
    ' test made it) with a stored login, no startup sound (which skips the login) and the server's
    ' replies (trigger, reply, ...); asserts that the front end ended by itself, before the run's
    ' quit after a minute, and gives its log.
    Private Function RunWithServer(ParamArray replies As String()) As String
        If Not Directory.Exists(run.folder) Then run.NewAppFolder()
        File.AppendAllText(Path.Combine(run.folder, "config", "PinballX.ini"), "[Startup]" & vbCrLf & "PlaySound=False" & vbCrLf)
        For i As Integer = 0 To replies.Length - 1 Step 2
            Server.Replies.Enqueue({replies(i), replies(i + 1)})
        Next
        Dim savedLogin As Object() = StoreLogin()
        AppState.bExitFadePoint = False
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Try
            run.RunMain()
        Finally
            RestoreLogin(savedLogin)
            AppState.ShutdownRequested = False
        End Try
        Assert.InRange(watch.ElapsedMilliseconds, 0, 59000)
        Return File.ReadAllText(Path.Combine(run.folder, "log", "log.txt"))
    End Function

    <Fact>
    Public Sub RemoteExitApp_EndsTheFrontEnd()
        Assert.Contains("Bye", RunWithServer("ping=1", "ok||1||exitapp||"))
    End Sub

    <Fact>
    Public Sub RemoteShutdown_EndsTheFrontEndAndAsksForThePowerOff()
        Assert.Contains("PowerControl: One, force True (not run here)", RunWithServer("ping=1", "ok||1||shutdown||"))
    End Sub

    <Fact>
    Public Sub RemoteApplySettings_LeavesTheSentSettingsForTheNextStart()
        RunWithServer("ping=1", "ok||1||applysettings||[Display]" & vbCrLf & "WindowWidth=800" & vbCrLf)

        Assert.Equal("800", New IniFile3(Path.Combine(run.folder, "config", "PinballX.ini")).GetString("Display", "WindowWidth", ""))
    End Sub

    ' Sent settings go through ParseText and SetValue: a key with a space is changed in place, a
    ' new key lands in its own section and not on the next one's first line, and a key written with
    ' spaces around "=" is found.
    <Fact>
    Public Sub SentSettings_ChangeOnlyTheirOwnSectionsKeys()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ini")
        IO.File.WriteAllText(file, "[Display]" & vbCrLf & "My Key=1" & vbCrLf & "Speed = 5" & vbCrLf & "[VisualPinball]" & vbCrLf & "Enabled=True" & vbCrLf)
        Dim ini As New IniFile3(file)
        Assert.Equal("5", ini.GetString("Display", "Speed", ""))
        ini.ParseText("[Display]" & vbCrLf & "My Key=2" & vbCrLf & "Enabled=False" & vbCrLf)
        ini.Save()

        Dim saved As New IniFile3(file)
        Assert.Equal("2", saved.GetString("Display", "My Key", ""))
        Assert.Equal("False", saved.GetString("Display", "Enabled", ""))
        Assert.Equal("True", saved.GetString("VisualPinball", "Enabled", ""))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub RemotePlayGame_PlaysTheChosenTable()
        RunWithServer("ping=1", "ok||1||playgame||3", "status=In", "cleared||1||exitapp||")

        Assert.StartsWith("/tables/Medieval Madness", File.ReadAllText(Path.Combine(run.folder, "played.txt")).Trim())
    End Sub

    ' The table's program runs for a minute unless it is ended.
    <Fact>
    Public Sub RemoteExitGame_EndsTheRunningTablesProgram()
        run.NewAppFolder()
        Dim settings As String = Path.Combine(run.folder, "config", "PinballX.ini")
        File.WriteAllText(settings, File.ReadAllText(settings).Replace("played.txt'", "played.txt; exec sleep 60'"))

        Dim log As String = RunWithServer("ping=1", "ok||1||playgame||0", "status=Playing", "cleared||1||exitgame||", "status=In", "cleared||1||exitapp||")

        Assert.Contains("Played: Attack from Mars", log)
    End Sub

    ' Stores the login that starts the status session and registers the server for its posts;
    ' gives back the values it replaced.
    Private Shared Function StoreLogin() As Object()
        WebRequest.RegisterPrefix(OnlineService.Address & "pinballxpublish3", New Server())
        WebRequest.RegisterPrefix(OnlineService.PublishAddress & "PublishStream", New Server())
        Dim saved As Object() = {Registry.GetValue(LoginKey, "U", Nothing), Registry.GetValue(LoginKey, "pass", Nothing)}
        Registry.SetValue(LoginKey, "U", "player@example.org")
        Registry.SetValue(LoginKey, "pass", "secret|||EE")
        Return saved
    End Function

    ' Puts back what StoreLogin replaced and drops the server's replies that were not sent.
    Private Shared Sub RestoreLogin(ByVal saved As Object())
        Server.Replies.Clear()
        Restore("U", saved(0))
        Restore("pass", saved(1))
    End Sub

    Private Shared Sub Restore(ByVal name As String, ByVal value As Object)
        If value IsNot Nothing Then
            Registry.SetValue(LoginKey, name, value)
        Else
            Registry.CurrentUser.OpenSubKey("Software\PinballX", True).DeleteValue(name, False)
        End If
    End Sub

End Class
