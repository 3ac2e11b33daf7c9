Imports System.IO
Imports System.Windows.Forms
Imports Xunit

' The menu tests press keys through the shared key state and set the quit request; no test of the
' assembly runs beside another.

''' <summary>
''' Each row of the table menu and the exit menu, chosen with the select key in state 20.
''' </summary>
Public Class MenuRowTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "FrontEndTests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly savedPath As String = AppState.AppPath

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(folder, "config"))
        Directory.CreateDirectory(Path.Combine(folder, "log"))
        AppState.AppPath = folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AppState.AppPath = savedPath
        AppState.QuitRequested = False
        InputState.Keys = New Boolean(255) {}
        Directory.Delete(folder, True)
    End Sub

    ' A window on the settings given, with the table menu open on the first entry.
    Private Function Window(ByVal settings As String, ParamArray games As GameEntry()) As MainForm
        File.WriteAllText(Path.Combine(folder, "config", "PinballX.ini"), settings.Replace(vbLf, vbCrLf))
        For i As Integer = 0 To games.Length - 1
            If games(i).FlyerFiles Is Nothing Then games(i).FlyerFiles = New String() {}
        Next
        Dim w As MainForm = NewWindow(games)
        SetField(w, "logLock", New Object())
        SetField(w, "ajq", New SystemEntry() {})
        SetField(w, "SelectedIndex", 0)
        Invoke(w, "BuildMenuItems")
        Return w
    End Function

    Private Sub Press(ByVal w As MainForm, ByVal key As Keys, ByVal handler As String)
        InputState.Keys = New Boolean(255) {}
        InputState.Keys(key) = True
        Invoke(w, handler)
        InputState.Keys = New Boolean(255) {}
    End Sub

    ' Moves to the row with the command and selects it.
    Private Sub Choose(ByVal w As MainForm, ByVal command As String)
        Dim rows As MenuEntry() = CType(GetField(w, "MenuItems"), MenuEntry())
        Dim index As Integer = Array.FindIndex(rows, Function(r) r.Command = command)
        Assert.True(index >= 0, command & " is not a row")
        SetField(w, "MenuIndex", index)
        SetField(w, "gameState", 20)
        Press(w, Keys.Return, "HandleSearchInput")
    End Sub

    Private Function Commands(ByVal w As MainForm) As String()
        Return Array.ConvertAll(CType(GetField(w, "MenuItems"), MenuEntry()), Function(r) r.Command)
    End Function

    ' A system section whose program writes its arguments to out.txt.
    Private Function Echo(ByVal key As String, ByVal parameters As String) As String
        Return key & "=/bin/sh" & vbLf & parameters & "=-c 'echo ""$0 $*"" > " & Path.Combine(folder, "out.txt") & "' " & key & vbLf
    End Function

    Private Function Output() As String
        Return File.ReadAllText(Path.Combine(folder, "out.txt")).Trim()
    End Function

    <Fact>
    Public Sub Play_HandsOnTheTablesFileWithItsExtension()
        Directory.CreateDirectory(Path.Combine(folder, "Tables"))
        File.WriteAllText(Path.Combine(folder, "Tables", "Attack from Mars.vpx"), "")
        Dim w As MainForm = Window("[VisualPinball]" & vbLf & Echo("Executable", "Parameters") & "TablePath=" & Path.Combine(folder, "Tables") & vbLf,
                                   Entry("Attack from Mars", "VisualPinball", ""))
        Choose(w, "PLAY")
        Assert.Equal(30, GetField(w, "gameState"))

        Invoke(w, "CleanUp")

        Assert.Equal("Executable " & Path.Combine(folder, "Tables", "Attack from Mars.vpx"), Output())
    End Sub

    <Fact>
    Public Sub PlayAlternate_RunsAltExecutableWithAltParametersAndTheTable()
        Dim w As MainForm = Window("[VisualPinball]" & vbLf & "Executable=/bin/false" & vbLf & "EnableAltExe=True" & vbLf & Echo("AltExecutable", "AltParameters") & "TablePath=/tables" & vbLf,
                                   Entry("Twilight Zone", "VisualPinball", ""))
        Choose(w, "PLAYALT")
        Assert.Equal(30, GetField(w, "gameState"))

        Invoke(w, "CleanUp")

        Assert.Equal("AltExecutable /tables/Twilight Zone", Output())
    End Sub

    <Fact>
    Public Sub FlyerAndInformation_StepAndCloseOnTheKeysAndReturnToTheList()
        Dim flyer As GameEntry = Entry("Attack from Mars", "VisualPinball", "")
        flyer.FlyerFiles = New String() {"front.png", "back.png"}
        Dim w As MainForm = Window("", flyer)
        Choose(w, "FLYER")
        Assert.Equal(14, GetField(w, "gameState"))
        Press(w, Keys.Right, "HandleInfoPageInput")
        Assert.Equal(1, GetField(w, "DMDTInformationFileO"))
        Press(w, Keys.Escape, "HandleInfoPageInput")
        Assert.Equal(10, GetField(w, "gameState"))

        SetField(w, "gameState", 16)
        Press(w, Keys.Return, "HandleInfoPageInput")
        Assert.Equal(10, GetField(w, "gameState"))
    End Sub

    <Fact>
    Public Sub RateTable_OpensTheRatingRowsAndTheDataKeyRatesTheTable()
        Directory.CreateDirectory(Path.Combine(folder, "Databases", "Visual Pinball"))
        File.WriteAllText(Path.Combine(folder, "Databases", "Visual Pinball", "Visual Pinball.xml"), "<menu>" & vbCrLf & "<game name=""Attack from Mars"">" & vbCrLf & "</game>" & vbCrLf & "</menu>" & vbCrLf)
        Dim table As GameEntry = Entry("Attack from Mars", "VisualPinball", "")
        table.DatabaseName = "Visual Pinball\Visual Pinball"
        Dim w As MainForm = Window("", table)
        SetField(w, "hp", CType(GetField(w, "gameList"), GameEntry()).Clone())
        SetField(w, "iniStatistics", New IniFile3(Path.Combine(folder, "Statistics.ini")))
        Choose(w, "RateTable")
        Assert.Equal(25, GetField(w, "gameState"))
        Assert.Equal("Rate|0,Rate|-1,Rate|1,Rate|2,Rate|3,Rate|4,Rate|5,RETURNINGAME", String.Join(",", Commands(w)))

        For i As Integer = 1 To 5
            Press(w, Keys.Right, "HandleMenuInput")
        Next
        Press(w, Keys.D, "HandleMenuInput")

        Assert.Equal(4, CType(GetField(w, "gameList"), GameEntry())(0).Rating)
    End Sub

    <Fact>
    Public Sub Instructions_IsARowOnlyForATableWithAnInstructionsFile()
        Dim card As String = Path.Combine(folder, "card.png")
        File.WriteAllText(card, "")
        Dim withCard As GameEntry = Entry("Attack from Mars", "VisualPinball", "")
        withCard.InstructionsFile = card
        Dim w As MainForm = Window("", withCard, Entry("Twilight Zone", "VisualPinball", ""))
        Choose(w, "INSTRUCTIONS")
        Assert.NotNull(GetField(w, "previewRenderer"))
        Assert.Equal(0, GetField(w, "previewIndex"))

        SetField(w, "SelectedIndex", 1)
        Invoke(w, "BuildMenuItems")
        Assert.DoesNotContain("INSTRUCTIONS", Commands(w))
    End Sub

    <Fact>
    Public Sub Apps_RunsTheAppsExecutable()
        Dim w As MainForm = Window("[App_1]" & vbLf & "Enabled=True" & vbLf & "Name=Shell" & vbLf & Echo("Executable", "Parameters"), Entry("Attack from Mars", "VisualPinball", ""))
        SetField(w, "ie", True)
        Invoke(w, "BuildMenuItems")
        Choose(w, "Apps")
        Assert.Equal("APP|1,RETURN", String.Join(",", Commands(w)))
        Choose(w, "APP|1")
        Assert.Equal(40, GetField(w, "gameState"))

        Invoke(w, "CleanUpMenu")

        Assert.Equal("Executable", Output())
    End Sub

    <Fact>
    Public Sub Shutdown_EndsTheProgramWithTheShutdownThatTheExitCodeHandsPowerControlAsLevelOne()
        Dim w As MainForm = Window("", Entry("Attack from Mars", "VisualPinball", ""))
        SetField(w, "MenuItems", New MenuEntry() {New MenuEntry With {.Command = "RETURN"}, New MenuEntry With {.Command = "EXIT"}, New MenuEntry With {.Command = "SHUTDOWN"}, New MenuEntry With {.Command = "RESTART"}})
        Choose(w, "SHUTDOWN")

        Assert.True(AppState.QuitRequested)
        Assert.True(CBool(GetField(w, "bShutdownPC")))
        Assert.False(CBool(GetField(w, "bRestartPC")))
    End Sub

    ' The sample's two systems, a list of the first and a rated table, loaded as startup loads them.
    Private Function LoadedWindow() As MainForm
        Dim databases As String = Path.Combine(folder, "Databases")
        For Each system As String In New String() {"Visual Pinball", "Future Pinball", "Groups"}
            Directory.CreateDirectory(Path.Combine(databases, system))
            ' The scans also read the lower-case spelling.
            Process.Start("ln", "-s """ & system & """ """ & Path.Combine(databases, system.ToLower()) & """").WaitForExit()
        Next
        File.WriteAllText(Path.Combine(databases, "Visual Pinball", "Visual Pinball.xml"), "<menu>" & vbCrLf & Game("Attack from Mars") & Game("Medieval Madness", "<rating>5</rating>") & Game("Twilight Zone") & "</menu>" & vbCrLf)
        File.WriteAllText(Path.Combine(databases, "Visual Pinball", "Bally Tables.xml"), "<menu>" & vbCrLf & Game("Attack from Mars") & Game("Twilight Zone") & "</menu>" & vbCrLf)
        File.WriteAllText(Path.Combine(databases, "Future Pinball", "Future Pinball.xml"), "<menu>" & vbCrLf & Game("Firepower") & "</menu>" & vbCrLf)
        Dim w As MainForm = Window("[VisualPinball]" & vbLf & "Enabled=True" & vbLf & "[FuturePinball]" & vbLf & "Enabled=True" & vbLf, Entry("", "", ""))
        ' The arrays and collections that the constructor would create start empty.
        For Each field As Reflection.FieldInfo In GetType(MainForm).GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
            If field.GetValue(w) Is Nothing Then
                If field.FieldType.IsArray Then
                    field.SetValue(w, Array.CreateInstance(field.FieldType.GetElementType(), 0))
                ElseIf field.FieldType.Namespace IsNot Nothing AndAlso field.FieldType.Namespace.StartsWith("System.Collections") Then
                    field.SetValue(w, Activator.CreateInstance(field.FieldType))
                End If
            End If
        Next
        If GetField(w, "hq") Is Nothing Then SetField(w, "hq", New ArrayList())
        SetField(w, "display", New ScreenLayout())
        SetField(w, "aoc", New Object(700) {})
        ' As in the program, the group load sets the names of the lists only where a group links them.
        SetField(w, "akv", Nothing)
        SetField(w, "akt", Path.Combine(folder, "cache"))
        Directory.CreateDirectory(Path.Combine(folder, "cache"))
        SetField(w, "iniStatistics", New IniFile3(Path.Combine(databases, "Statistics.ini")))
        SetField(w, "amq", True)
        SetField(w, "booSystemsListEnable", True)
        Invoke(w, "AddSimpleEntry", "", "", "")
        SetField(w, "SelectedIndex", 0)
        Invoke(w, "BuildMenuItems")
        Return w
    End Function

    Private Function Game(ByVal name As String, Optional ByVal tags As String = "") As String
        Return "<game name=""" & name & """>" & vbCrLf & "<description>" & name & "</description>" & vbCrLf & tags & "</game>" & vbCrLf
    End Function

    ' The descriptions in the list (the list is padded with repeats of its entries).
    Private Function Tables(ByVal w As MainForm) As String
        Dim names As New SortedSet(Of String)
        For Each game As GameEntry In CType(GetField(w, "gameList"), GameEntry())
            names.Add(game.Description)
        Next
        Return String.Join(",", names)
    End Function

    <Fact>
    Public Sub Systems_SwitchesTheListToAnotherSystem()
        Dim w As MainForm = LoadedWindow()
        Assert.Equal("Attack from Mars,Firepower,Medieval Madness,Twilight Zone", Tables(w))
        Choose(w, "Systems")
        Dim systems As GameEntry() = CType(GetField(w, "gameList"), GameEntry())
        Assert.True(systems(0).IsCategory)
        Assert.Equal("Future Pinball,Visual Pinball", Tables(w))

        ' The select key on a system entry, as the list handles it.
        Dim chosen As GameEntry = Array.Find(systems, Function(g) g.Description = "Future Pinball")
        Invoke(w, "AddNamedEntry", "", "", "", False, False, False, 0, chosen.Description)
        Assert.Equal("Firepower", Tables(w))
    End Sub

    <Fact>
    Public Sub RatingsAndLists_NarrowTheListAndAllRestoresIt()
        Dim w As MainForm = LoadedWindow()
        Choose(w, "Ratings")
        Assert.Equal("RATING|-1,RATING|1,RATING|2,RATING|3,RATING|4,RATING|5,RETURN", String.Join(",", Commands(w)))
        Choose(w, "RATING|5")
        Assert.Equal("Medieval Madness", Tables(w))

        Invoke(w, "BuildMenuItems")
        Choose(w, "Lists")
        Assert.Equal("LIST|Bally Tables,RETURN", String.Join(",", Commands(w)))
        Choose(w, "LIST|Bally Tables")
        Assert.Equal("Attack from Mars,Twilight Zone", Tables(w))

        Invoke(w, "BuildMenuItems")
        Choose(w, "All")
        Assert.Equal("Attack from Mars,Firepower,Medieval Madness,Twilight Zone", Tables(w))
    End Sub

End Class
