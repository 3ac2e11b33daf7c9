Imports System.Diagnostics
Imports System.IO
Imports Xunit

''' <summary>
''' Runs PINemHi.exe as the front end does: in a working folder holding pinemhi.ini, with one argument,
''' reading what it prints.
''' </summary>
Public Class PINemHiTests
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "pinemhi-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(dir, "VPinMAME", "nvram"))
        WriteIni(0)
    End Sub

    Private Sub WriteIni(buyins As Integer)
        File.WriteAllText(Path.Combine(dir, "pinemhi.ini"),
            "[options]" & vbCrLf & "buyins=" & buyins & vbCrLf & "[paths]" & vbCrLf & "vp=" & dir & "\" & vbCrLf & "fp=" & dir & "\" & vbCrLf)
    End Sub

    Private Function Run(arg As String) As String
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PINemHi.exe")
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & arg)
        psi.WorkingDirectory = dir
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("LANG") = "C"
        Using p As Process = Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>An nvram file of zeros with the given bytes set at zero-based offsets.</summary>
    Private Function WriteFile(name As String, size As Integer, ParamArray at() As Object) As String
        Dim data(size - 1) As Byte
        For i As Integer = 0 To at.Length - 1 Step 2
            Dim bytes() As Byte = at(i + 1)
            Array.Copy(bytes, 0, data, CInt(at(i)), bytes.Length)
        Next
        Dim file As String = Path.Combine(dir, name)
        IO.File.WriteAllBytes(file, data)
        Return file
    End Function

    ' afm_113: grand champion name at position 7474 (offset 7473), its BCD score right after.
    Private Function AfmNvram(name As String) As String
        Return WriteFile(name, 8192, 7473, New Byte() {65, 66, 67, 0, &H12, &H34, &H56, &H78, &H90},
                         8048, New Byte() {88, 89, 90, 0, 0, 0, &H50, 0, 0})
    End Function

    <Fact> Public Sub VersionSwitch()
        Assert.Contains("Version 3.6.8", Run("-v"))
    End Sub

    <Fact> Public Sub RomListSwitchPrintsRomsAndGameLists()
        Dim output As String = Run("-lr")
        Assert.Contains("aar_101", output)
        Assert.Contains("mj_l30", output)
        Assert.Contains("Xenon", output)
        Assert.Contains("standard TOP 10 Hiscore Table", output)
        Assert.Contains("standard TOP 5 Hiscore Table", output)
    End Sub

    <Fact> Public Sub NoArgumentOrUnknownSwitchIsNotValid()
        For Each arg As String In {"", "-x"}
            Dim output As String = Run(arg)
            Assert.Contains("Not a valid command/usage", output)
            Assert.Contains("Usage:", output)
        Next
    End Sub

    <Fact> Public Sub ReadsNvramFile()
        Dim output As String = Run("""" & AfmNvram("afm_113.nv") & """")
        Assert.Contains("GRAND CHAMPION" & vbLf & "ABC     1,234,567,890", output.Replace(vbCr, ""))
    End Sub

    <Fact> Public Sub RomNameAloneReadsNvramUnderVpFolder()
        AfmNvram(Path.Combine("VPinMAME", "nvram", "afm_113.nv"))
        Assert.Contains("ABC     1,234,567,890", Run("afm_113"))
    End Sub

    <Fact> Public Sub FpramNameAloneReadsUnderFpFolder()
        ' First entry: initials at position 2145, score 100000 at 2129-2132, least significant byte first.
        WriteFile("table.fpram", 4096, 2144, New Byte() {65, 66, 67}, 2128, New Byte() {&HA0, &H86, 1, 0})
        Dim output As String = Run("table.fpram")
        Assert.Contains("HIGHEST SCORES", output)
        Assert.Contains("1)  ABC         100,000", output)
    End Sub

    <Fact> Public Sub UnsupportedRomAndMissingFile()
        Assert.Contains("Not supported rom", Run("nosuchrom"))
        Assert.Contains("File not found", Run("afm_113"))
        Assert.False(File.Exists(Path.Combine(dir, "VPinMAME", "nvram", "afm_113.nv")))
    End Sub

    <Fact> Public Sub RomListNameReachesItsReader()
        WriteFile(Path.Combine("VPinMAME", "nvram", "mj_l30.nv"), 6144)
        Assert.Contains("MVP", Run("mj_l30"))
    End Sub

    <Fact> Public Sub BuyInTablesOnlyWithBuyinsOne()
        Dim file As String = """" & AfmNvram("afm_113.nv") & """"
        Assert.DoesNotContain("BUY-IN HIGHEST SCORES", Run(file))
        WriteIni(1)
        Dim output As String = Run(file).Replace(vbCr, "")
        Assert.Contains("BUY-IN HIGHEST SCORES" & vbLf & "1) XYZ           500,000", output)
    End Sub

    <Fact> Public Sub LapTimeOfAFreshFilePrints()
        Dim output As String = Run("""" & WriteFile("andretti.nv", 8192) & """")
        Assert.Contains("LAP TIME RECORD", output)
        Assert.Contains("0.00", output)
        Assert.Contains("HIGHEST BALL SCORE", output)
    End Sub

    ' afm_113: the ruler of the universe's hour at offset 7417, stored 0 to 23.
    <Fact> Public Sub NoonAndMidnightPrintAsTwelve()
        Assert.Contains("0 0, 0 12:00 AM", Run("""" & WriteFile("afm_113.nv", 8192) & """"))
        Assert.Contains("0 0, 0 12:00 PM", Run("""" & WriteFile("afm_113.nv", 8192, 7417, New Byte() {12}) & """"))
    End Sub
End Class
