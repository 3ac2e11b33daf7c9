Imports Xunit

''' <summary>
''' Sub Main's switches. After parsing, Main opens the front end, which finds no application
''' folder next to the test host and ends at once.
''' </summary>
Public Class MainSwitchTests
    Implements IDisposable

    ' The switches stay set in AppState; a later test's front end must start without them.
    Public Sub Dispose() Implements IDisposable.Dispose
        CommandLineTests.ClearSwitches()
    End Sub

    <Fact>
    Public Sub Launch_NeedsTitleAndGame()
        AppState.LaunchRequested = False
        MainForm.Main(New String() {"-launch", "Visual Pinball"})
        Assert.False(AppState.LaunchRequested)

        MainForm.Main(New String() {"-LAUNCH", "Visual Pinball", "Attack from Mars"})
        Assert.True(AppState.LaunchRequested)
        Assert.Equal("Visual Pinball", AppState.CommandSystem)
        Assert.Equal("Attack from Mars", AppState.CommandGame)
        Assert.Equal("aa", AppState.CommandArgument)
    End Sub

    <Fact>
    Public Sub CreateVideosAll_ReadsFilterSkipFlagsAndSoundOption()
        MainForm.Main(New String() {"-createvideosall", "Visual Pinball", "90", "Attack from Mars", "Yes", "-NA-", "PFALSE", "tfalse"})

        Assert.True(AppState.CreateVideos)
        Assert.True(AppState.CreateVideosAll)
        Assert.Equal("", AppState.VideoFilter)
        Assert.True(AppState.SkipPlayfield)
        Assert.True(AppState.SkipTopper)
        Assert.False(AppState.SkipBackglass)
        Assert.Equal("Visual Pinball", AppState.CommandSystem)
        Assert.Equal("90", AppState.CommandArgument)
        Assert.Equal("Attack from Mars", AppState.CommandGame)
        Assert.True(AppState.CommandOption)
    End Sub

    <Fact>
    Public Sub CreateVideosAll_WithoutAListTakesEveryTable()
        MainForm.Main(New String() {"-createvideosall", "Visual Pinball", "90", "Attack from Mars", "Yes"})

        Assert.True(AppState.CreateVideosAll)
        Assert.Equal("", AppState.VideoFilter)
    End Sub

End Class
