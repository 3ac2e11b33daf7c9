Imports System.Threading
Imports vPinMAMELauncher
Imports Xunit

Public Class VPinMAMETests

    ' Switches 1 to 90 that are on, leaving out 22 and 82, which the coin-door thread sets.
    Private Shared Function StartupSwitches(v As VPinMAME) As String
        Return String.Join(",", Enumerable.Range(1, 90).Where(Function(n) n <> 22 And n <> 82 And v.controller.Switch(n)))
    End Function

    Private Shared Sub StopAndWait(v As VPinMAME)
        v.StopRom()
        Assert.True(v.ThreadCoinDoor.Join(2000))
    End Sub

    <Fact>
    Public Sub StartRunsTheRomAndStopEndsItAndTheCoinDoorThread()
        Dim v As New VPinMAME
        v.StartRom("jupk_513")
        Assert.True(v.IsControllerRunning())
        Assert.Equal("jupk_513", v.controller.GameName)
        Assert.Equal("jupk_513", v.LastRom)
        Assert.True(v.ThreadCoinDoor.IsAlive)
        StopAndWait(v)
        Assert.False(v.IsControllerRunning())
    End Sub

    <Theory>
    <InlineData("jupk_513", "9,10,11,12,13,14,36,57")>
    <InlineData("xfiles", "12,13,14,15")>
    <InlineData("sprk_103", "10,11,12,13,14")>
    <InlineData("term3", "11,12,13,14")>
    <InlineData("stwr_104", "11,12,13")>
    <InlineData("cv_14", "32,33,34,35")>
    <InlineData("bbb109", "35,36,37,38,39")>
    <InlineData("hirolcas", "11,12,13,14,35")>
    <InlineData("ss_15", "24")>
    <InlineData("monopoly", "")>
    Public Sub StartPresetsTheSwitchesOfEveryGroupTheNameFallsIn(rom As String, expected As String)
        Dim v As New VPinMAME
        v.StartRom(rom)
        StopAndWait(v)
        Assert.Equal(expected, StartupSwitches(v))
    End Sub

    <Theory>
    <InlineData("jupk_513", True, False)>
    <InlineData("cw_10", False, False)>
    <InlineData("dw_l2", True, True)>
    Public Sub CoinDoorThreadHoldsSwitch22AndForDwNames82(rom As String, hold22 As Boolean, hold82 As Boolean)
        Dim v As New VPinMAME
        v.StartRom(rom)
        Thread.Sleep(50)
        v.controller.Switch(22) = False
        v.controller.Switch(82) = False
        Thread.Sleep(100)
        Assert.Equal(hold22, CBool(v.controller.Switch(22)))
        Assert.Equal(hold82, CBool(v.controller.Switch(82)))
        StopAndWait(v)
    End Sub
End Class
