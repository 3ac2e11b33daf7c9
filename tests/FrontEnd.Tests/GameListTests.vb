Imports System.IO
Imports Xunit

Public Class GameListTests

    <Fact>
    Public Sub LoadGameList_ReadsGamesFromTheSystemDatabase()
        Dim xmlPath As String = Path.Combine(Path.GetTempPath(), "FrontEndTests_" & Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(xmlPath,
            "<menu>" & vbCrLf &
            "<game name=""Attack from Mars"">" & vbCrLf &
            "<description>Attack from Mars (Bally 1995)</description>" & vbCrLf &
            "<manufacturer>Bally</manufacturer>" & vbCrLf &
            "<hidedmd>False</hidedmd>" & vbCrLf &
            "</game>" & vbCrLf &
            "<game name=""Old Table"">" & vbCrLf &
            "<description>Old Table</description>" & vbCrLf &
            "<enabled>False</enabled>" & vbCrLf &
            "</game>" & vbCrLf &
            "<game name=""C:\Tables\Twilight Zone.vpx"">" & vbCrLf &
            "<description>Twilight Zone [VPX]</description>" & vbCrLf &
            "</game>" & vbCrLf &
            "</menu>")
        Try
            Dim window As MainForm = NewWindow(New GameEntry() {})
            Invoke(window, "LoadGameList", xmlPath, "Visual Pinball", "Visual Pinball", False, "", "Visual Pinball\Visual Pinball.xml", True, False)
            Dim games As GameEntry() = CType(GetField(window, "gameList"), GameEntry())

            ' The disabled table is dropped; the others keep file order.
            Assert.Equal(2, games.Length)
            Assert.Equal("Attack from Mars", games(0).GameName)
            Assert.Equal("Attack from Mars (Bally 1995)", games(0).Description)
            Assert.Equal("Attack from Mars", games(0).ShortDescription)
            Assert.Equal("Bally", games(0).Manufacturer)
            Assert.Equal("Visual Pinball", games(0).SystemName)
            Assert.Equal("Visual Pinball\Visual Pinball", games(0).DatabaseName)
            Assert.False(games(0).HideDmd)
            Assert.True(games(0).HideBackglass)

            ' A name holding a path keeps the path apart and the file name as the game name.
            Assert.Equal("Twilight Zone.vpx", games(1).GameName)
            Assert.Equal("C:\Tables\Twilight Zone.vpx", games(1).FullPath)
            Assert.Equal("Twilight Zone", games(1).ShortDescription)
        Finally
            File.Delete(xmlPath)
        End Try
    End Sub

    <Fact>
    Public Sub GetEntryAt_CountsUngroupedEntriesBeforeGroupedOnes()
        Dim window As MainForm = NewWindow(New GameEntry() {
            Entry("Grouped", "Visual Pinball", "Williams"),
            Entry("First", "Visual Pinball", ""),
            Entry("Second", "Future Pinball", "")})

        Assert.Equal("First", window.GetEntryAt(0).GameName)
        Assert.Equal("Second", window.GetEntryAt(1).GameName)
        Assert.Equal("Grouped", window.GetEntryAt(2).GameName)
        ' Past the end there is no entry (an empty one comes back).
        Assert.Equal(Nothing, window.GetEntryAt(3).SystemName)
    End Sub

    <Fact>
    Public Sub GetEntryAt_GivesNothingForAnEntryWithoutSystem()
        Dim window As MainForm = NewWindow(New GameEntry() {Entry("NoSystem", "", "")})

        Assert.Equal(Nothing, window.GetEntryAt(0).GameName)
    End Sub

End Class
