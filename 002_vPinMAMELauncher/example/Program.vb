' Starts a ROM through VPinMAME and prints the switches that are on while it runs: those that
' fixRomstartup presets and those that the coin-door thread holds.
Imports System.Threading
Imports vPinMAMELauncher

Module Program
    Sub Main(ByVal args As String())
        Dim rom As String = If(args.Length > 0, args(0), "jupk_513")
        Dim launcher As New VPinMAME
        launcher.StartRom(rom)
        Thread.Sleep(100)
        Console.WriteLine(rom & " (" & launcher.controller.Game.Description & ") running: " & launcher.IsControllerRunning())
        Console.WriteLine("switches on: " & String.Join(",", Enumerable.Range(1, 99).Where(Function(n) launcher.controller.Switch(n))))
        launcher.StopRom()
        launcher.ThreadCoinDoor.Join()
        Console.WriteLine("stopped, running: " & launcher.IsControllerRunning())
    End Sub
End Module
