Imports System.IO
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
        Dim savedPath As String = AppState.AppPath
        Dim window As MainForm
        Try
            AppState.AppPath = folder
            window = NewWindow(New GameEntry() {Entry("Attack from Mars", "VisualPinball", "")})
        Finally
            AppState.AppPath = savedPath
        End Try
        SetField(window, "SelectedIndex", 0)
        SetField(window, "logLock", New Object())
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
            Restore("U", savedUser)
            Restore("pass", savedPass)
            Directory.Delete(folder, True)
        End Try

        Assert.Contains("status=Playing", posted)
        Assert.Contains("gameid=0&isactivegame=1", posted)
    End Sub

    Private Shared Sub Restore(ByVal name As String, ByVal value As Object)
        If value IsNot Nothing Then
            Registry.SetValue(LoginKey, name, value)
        Else
            Registry.CurrentUser.OpenSubKey("Software\PinballX", True).DeleteValue(name, False)
        End If
    End Sub

End Class
