Imports Xunit

Public Class CommandQueueTests

    Private Shared Function Queue(ByVal window As MainForm) As List(Of PendingCommand)
        Return CType(GetField(window, "PendingCommands"), List(Of PendingCommand))
    End Function

    <Fact>
    Public Sub AddGameEntry_PrefersTheUngroupedEntryAndTakesAtMost101Commands()
        Dim window As MainForm = NewWindow(New GameEntry() {
            Entry("Medieval Madness", "Visual Pinball", "Williams"),
            Entry("Medieval Madness", "Visual Pinball", "")})

        window.AddGameEntry("launch", "Medieval Madness", "Medieval Madness", "Visual Pinball", Now, 1, 2, False)
        window.AddGameEntry("launch", "Unknown", "Unknown", "Visual Pinball", Now, 0, 0, True)
        Assert.Equal(1, Queue(window)(0).GameIndex)
        Assert.Equal("launch", Queue(window)(0).Command)
        Assert.Equal(-1, Queue(window)(1).GameIndex)
        Assert.True(Queue(window)(1).IsFinal)

        For i As Integer = 1 To 200
            window.AddGameEntry("launch", "Unknown", "Unknown", "Visual Pinball", Now, 0, 0, False)
        Next
        Assert.Equal(101, Queue(window).Count)
    End Sub

    <Fact>
    Public Sub QueuePlaySoundAndQueueClear_StopAt201Items()
        Dim window As MainForm = NewWindow(New GameEntry() {})

        window.QueuePlaySound("In Menu")
        window.QueueClear()
        Assert.True(Queue(window)(0).IsSound)
        Assert.Equal("In Menu", Queue(window)(0).Command)
        Assert.True(Queue(window)(1).IsClear)
        Assert.Equal("clear", Queue(window)(1).Command)

        For i As Integer = 1 To 300
            window.QueuePlaySound("Select")
        Next
        Assert.Equal(201, Queue(window).Count)
        window.QueueClear()
        Assert.Equal(201, Queue(window).Count)
    End Sub

    <Fact>
    Public Sub Mode4_DropsEveryCommand()
        Dim window As MainForm = NewWindow(New GameEntry() {Entry("Medieval Madness", "Visual Pinball", "")})
        SetField(window, "OnlineStatus", 4)

        window.AddGameEntry("launch", "Medieval Madness", "Medieval Madness", "Visual Pinball", Now, 0, 0, False)
        window.QueuePlaySound("In Menu")
        window.QueueClear()
        Assert.Empty(Queue(window))
    End Sub

End Class
