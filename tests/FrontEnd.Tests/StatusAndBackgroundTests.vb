Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Threading
Imports Microsoft.Win32
Imports Xunit

Public Class StatusAndBackgroundTests

    Private Const LoginKey As String = "HKEY_CURRENT_USER\Software\PinballX"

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
        Server.Command = "filelist||" & folder
        Dim posted As String = RunSession(Nothing, Function() Server.LastPost, "mediapath=")
        Directory.Delete(media, True)

        Dim listing As String = WebUtility.UrlDecode(posted.Substring(posted.IndexOf("mediapath=") + 10))
        Assert.Contains("videos-||-" & media & "/intro.mp4-||-intro", listing)
        Assert.Contains("videos-||-" & media & "/tables-||-[\] tables", listing)
    End Sub

    <Fact>
    Public Sub Playmedia_PostsThePictureSizedToTheScreenToThePublishAddress()
        Dim picture As String = Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "005_part", "sample", "media", "visual pinball", "table images", "attack from mars.png")
        Server.Command = "playmedia||" & Path.GetFullPath(picture) & "@@-@@picture"
        OnlineService.LastRequest = ""
        Dim posted As String = RunSession(Nothing, Function() OnlineService.LastRequest, "filename=gxtmp.jpg")

        Dim data As String = WebUtility.UrlDecode(posted.Substring(posted.IndexOf("streamdata=") + 11).Split("&"c)(0))
        Using sized As Image = Image.FromStream(New MemoryStream(Convert.FromBase64String(data)))
            Assert.Equal(New Size(1920, 1080), sized.Size)
        End Using
    End Sub

    ' Runs the status session on an application folder with a stored login until the post that read
    ' gives back holds lookFor (or 15 s pass), and gives back that post. Server.Command is sent once.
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

        WebRequest.RegisterPrefix(Server.Address, New Server())
        Dim savedUser As Object = Registry.GetValue(LoginKey, "U", Nothing)
        Dim savedPass As Object = Registry.GetValue(LoginKey, "pass", Nothing)
        Registry.SetValue(LoginKey, "U", "player@example.org")
        Registry.SetValue(LoginKey, "pass", "secret|||EE")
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
            Server.Command = Nothing
            Restore("U", savedUser)
            Restore("pass", savedPass)
            Directory.Delete(folder, True)
        End Try
        Return posted
    End Function

    ' Plays the server for the session's posts while Command is set (the stand-in takes them
    ' otherwise): it answers the first poll with Command and keeps the last post in LastPost.
    Private Class Server
        Implements IWebRequestCreate

        Public Const Address As String = "https://online.example/pinballxpublish3.aspx"
        Public Shared Command As String
        Public Shared LastPost As String = ""
        Private Shared ReadOnly listener As HttpListener = Listen()

        Public Function Create(ByVal uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            If Command Is Nothing Then Return New OnlineService().Create(uri)
            Return WebRequest.Create(listener.Prefixes.First())
        End Function

        Private Shared Function Listen() As HttpListener
            Dim free As New TcpListener(IPAddress.Loopback, 0)
            free.Start()
            Dim result As New HttpListener()
            result.Prefixes.Add("http://127.0.0.1:" & CType(free.LocalEndpoint, IPEndPoint).Port & "/")
            free.Stop()
            result.Start()
            Dim answer As New Thread(Sub()
                                         Do
                                             Dim context As HttpListenerContext = result.GetContext()
                                             LastPost = New StreamReader(context.Request.InputStream).ReadToEnd()
                                             Dim reply As String = "ok||1||0"
                                             If LastPost.Contains("status=ping") AndAlso Command <> "" Then reply = "ok||1||" & Command
                                             If reply <> "ok||1||0" Then Command = ""
                                             Dim bytes As Byte() = Encoding.UTF8.GetBytes(reply)
                                             context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                                             context.Response.Close()
                                         Loop
                                     End Sub)
            answer.IsBackground = True
            answer.Start()
            Return result
        End Function
    End Class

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

    Private Shared Sub Restore(ByVal name As String, ByVal value As Object)
        If value IsNot Nothing Then
            Registry.SetValue(LoginKey, name, value)
        Else
            Registry.CurrentUser.OpenSubKey("Software\PinballX", True).DeleteValue(name, False)
        End If
    End Sub

End Class
