Imports System.Drawing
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

End Class
