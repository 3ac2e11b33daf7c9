Imports System.IO
Imports System.Runtime.Serialization
Imports System.Threading
Imports Microsoft.Win32
Imports Xunit

Public Class StatusAndBackgroundTests

    Private Const LoginKey As String = "HKEY_CURRENT_USER\Software\PinballX"

    <Fact>
    Public Sub StatusSession_PostsTheGameEventQueuedByALaunch()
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
        Invoke(window, "ReadXmlText")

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
            Do Until posted.Contains("gameid=") OrElse DateTime.Now > until
                Thread.Sleep(5)
                posted = OnlineService.LastRequest
            Loop
        Finally
            AppState.QuitRequested = True
            session.Join(10000)
            AppState.QuitRequested = False
            AppState.AppPath = savedPath
            Restore("U", savedUser)
            Restore("pass", savedPass)
            Directory.Delete(folder, True)
        End Try

        Assert.Contains("status=Playing", posted)
        Assert.Contains("gameid=0&isactivegame=1", posted)
    End Sub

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
