Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Threading
Imports Xunit

''' <summary>
''' The game list's filters, favourites, systems list, groups, jump keys and paths, on a copy of
''' the front end's sample folder (two systems, a custom list of each, a group of both lists and a
''' filter file).
''' </summary>
Public Class ListTests

    Private Shared Function SampleCopy() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "FrontEndTests_" & Guid.NewGuid().ToString("N"))
        Dim sample As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "005_part", "sample"))
        Process.Start("cp", "-a """ & sample & """ """ & folder & """").WaitForExit()
        Return folder
    End Function

    ' The whole front end on the folder with the settings added, as Main starts it: it runs until
    ' its list is up, the select key opens the table menu and chooses the rows given, then the exit
    ' flag ends the main loop and the settings are saved.
    Private Shared Function RunFrontEnd(ByVal folder As String, ByVal settings As String, ParamArray rows As String()) As MainForm
        File.AppendAllText(Path.Combine(folder, "config", "PinballX.ini"), settings & vbCrLf)
        Dim savedPath As String = AppState.AppPath
        Dim log As String = Path.Combine(folder, "log", "log.txt")
        ' The log of an earlier run in this folder holds "Started" until the new run rewrites it.
        If File.Exists(log) Then File.Delete(log)
        Dim started As Boolean = False
        Dim watcher As New Thread(Sub()
                                      For i As Integer = 1 To 600
                                          Thread.Sleep(100)
                                          Try
                                              If File.Exists(log) AndAlso File.ReadAllText(log).Contains("Started") Then Exit For
                                          Catch
                                          End Try
                                      Next
                                      If rows.Length > 0 Then TapSelect(DisplayOptions.frmMain)
                                      For Each caption As String In rows
                                          SetField(DisplayOptions.frmMain, "MenuIndex", Array.IndexOf(MenuRows(DisplayOptions.frmMain), caption))
                                          TapSelect(DisplayOptions.frmMain)
                                      Next
                                      started = True
                                      SetField(DisplayOptions.frmMain, "bExitProgram", True)
                                  End Sub)
        Try
            AppState.AppPath = folder
            watcher.Start()
            Dim window As MainForm = CType(Activator.CreateInstance(GetType(MainForm), True), MainForm)
            ' Another copy of the program running keeps the constructor from starting it.
            If Not started Then window.RunFrontend()
            Return window
        Finally
            watcher.Join()
            AppState.AppPath = savedPath
        End Try
    End Function

    ' Taps the select key as the windows hand it on and waits until the main loop has acted on it.
    Private Shared Sub TapSelect(ByVal window As MainForm)
        Dim rows As Object = GetField(window, "MenuItems")
        Dim state As Object = GetField(window, "gameState")
        Dim setKey As MethodInfo = GetType(InputState).GetMethod("SetKey", BindingFlags.Static Or BindingFlags.NonPublic)
        setKey.Invoke(Nothing, New Object() {13, True})
        setKey.Invoke(Nothing, New Object() {13, False})
        For i As Integer = 1 To 100
            If GetField(window, "MenuItems") IsNot rows OrElse Not GetField(window, "gameState").Equals(state) Then Exit For
            Thread.Sleep(100)
        Next
    End Sub

    Private Shared Function MenuRows(ByVal window As MainForm) As String()
        Return CType(GetField(window, "MenuItems"), MenuEntry()).Select(Function(r) r.Caption).ToArray()
    End Function

    Private Shared Function ListWindow(ByVal folder As String) As MainForm
        Dim savedPath As String = AppState.AppPath
        Try
            ' The constructor's front end finds no settings in an empty folder and ends at once.
            AppState.AppPath = Path.Combine(folder, "log")
            Dim window As MainForm = CType(Activator.CreateInstance(GetType(MainForm), True), MainForm)
            AppState.AppPath = folder
            SetField(window, "SettingStore", New SettingsStore())
            SetField(window, "amv", Array.CreateInstance(GetType(MainForm).GetField("amv", BindingFlags.Instance Or BindingFlags.NonPublic).FieldType.GetElementType(), 0))
            SetField(window, "iniStatistics", New IniFile3(Path.Combine(folder, "Databases", "Statistics.ini")))
            Invoke(window, "AddSimpleEntry", "", "", "")
            Return window
        Finally
            AppState.AppPath = savedPath
        End Try
    End Function

    Private Shared Function Descriptions(ByVal window As MainForm) As String()
        Return CType(GetField(window, "gameList"), GameEntry()).Select(Function(e) e.Description).Distinct().ToArray()
    End Function

    <Fact>
    Public Sub SavedFilter_IsStillAppliedAfterARestart()
        Dim folder As String = SampleCopy()
        Dim filter As String = Path.Combine(folder, "Databases", "Visual Pinball", "Williams.ini")
        Dim window As MainForm = RunFrontEnd(folder, "[Internal]" & vbCrLf & "Filter_FilterINI=" & filter)

        Assert.Equal(New String() {"Medieval Madness (Williams 1997)"}, Descriptions(window))
        Assert.Equal(filter, New IniFile3(Path.Combine(folder, "config", "PinballX.ini")).GetString("Internal", "Filter_FilterINI", ""))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub Favourite_IsAFavouriteAfterARestart()
        Dim folder As String = SampleCopy()
        Dim window As MainForm = ListWindow(folder)
        Dim index As Integer = Array.FindIndex(CType(GetField(window, "gameList"), GameEntry()), Function(e) e.Description.StartsWith("Monster Bash"))
        SetField(window, "SelectedIndex", index)

        Invoke(window, "UpdateFavourite", False)
        Dim restarted As GameEntry() = CType(GetField(ListWindow(folder), "gameList"), GameEntry())

        Assert.True(restarted.First(Function(e) e.Description.StartsWith("Monster Bash")).IsFavourite)
        Assert.False(restarted.First(Function(e) e.Description.StartsWith("Black Knight")).IsFavourite)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub SystemsList_BuildsWithTwoSystems()
        Dim folder As String = SampleCopy()
        Dim window As MainForm = RunFrontEnd(folder, "[Interface]" & vbCrLf & "SystemsListShowFirst=True")

        Assert.DoesNotContain("Error. Exiting", File.ReadAllText(Path.Combine(folder, "log", "log.txt")))
        Assert.Equal(New String() {"Future Pinball", "Visual Pinball"}, Descriptions(window))
        Directory.Delete(folder, True)
    End Sub

    ' The tables of the sample's group Classics, of its two lists.
    Private Shared ReadOnly ClassicsTables As String() = {"Attack from Mars (Bally 1995)", "Black Knight (Williams 1980)", "Twilight Zone (Bally 1993)"}

    <Fact>
    Public Sub ListsRows_OfferTheGroupInPlaceOfItsMembers()
        Dim folder As String = SampleCopy()
        Dim window As MainForm = RunFrontEnd(folder, "", "Lists", "Classics")

        Assert.Equal(New String() {"Bally Tables", "Classics", "Williams", "Back"}, MenuRows(window))
        Assert.Equal(ClassicsTables, Descriptions(window))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ListChosenInTheMenu_IsTheListAfterARestart()
        Dim folder As String = SampleCopy()
        RunFrontEnd(folder, "", "Lists", "Bally Tables")

        Assert.Equal(New String() {"Attack from Mars (Bally 1995)", "Twilight Zone (Bally 1993)"}, Descriptions(RunFrontEnd(folder, "")))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub Group_WrittenWithLineFeedsGathersBothLists()
        Dim folder As String = SampleCopy()
        ' As the game manager writes it, under its spelling of the folder.
        File.WriteAllText(Path.Combine(folder, "Databases", "groups", "Classics.xml"), String.Join(vbLf, File.ReadAllLines(Path.Combine(folder, "Databases", "Groups", "Classics.xml"))) & vbLf)
        Dim window As MainForm = ListWindow(folder)
        Invoke(window, "AddEntryWithOptions", "", "", "Classics", False, False, False, 0, "", True, False)

        Assert.Equal(ClassicsTables, Descriptions(window))
        Directory.Delete(folder, True)
    End Sub

    ' Presses a key for one frame of the list screen and lets the frame end move the selection.
    Private Shared Sub PressNavigationKey(ByVal window As MainForm, ByVal key As Integer)
        GetType(InputState).GetField("previousKeys", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, New Boolean(255) {})
        InputState.Keys = New Boolean(255) {}
        InputState.Keys(key) = True
        Try
            Invoke(window, "HandleNavigationKey")
        Finally
            InputState.Keys = New Boolean(255) {}
        End Try
        Invoke(window, "FinishFrame")
    End Sub

    <Fact>
    Public Sub JumpNext_LandsOnTheFirstTableOfTheNextLetter()
        Dim folder As String = SampleCopy()
        Dim window As MainForm = ListWindow(folder)
        SetField(window, "gameState", 10)
        SetField(window, "SelectedIndex", Array.IndexOf(Descriptions(window), "Medieval Madness (Williams 1997)"))
        SetField(window, "ItemHeight", 10)
        SetField(window, "jk", FormatterServices.GetUninitializedObject(GetType(RenderContext)))
        PressNavigationKey(window, InputState.KeyAction.JumpNext)

        Dim games As GameEntry() = CType(GetField(window, "gameList"), GameEntry())
        Assert.Equal("Twilight Zone (Bally 1993)", games(CInt(GetField(window, "SelectedIndex"))).Description)
        Directory.Delete(folder, True)
    End Sub

    ' From the last entry the next letter starts at the first entry; from the first entry the
    ' previous letter is the last entry's.
    <Fact>
    Public Sub LetterJumps_ContinueAcrossTheEndsOfTheList()
        Dim folder As String = SampleCopy()
        Dim window As MainForm = ListWindow(folder)
        SetField(window, "gameState", 10)
        SetField(window, "ItemHeight", 10)
        SetField(window, "jk", FormatterServices.GetUninitializedObject(GetType(RenderContext)))
        Dim jump = Function(names As String(), selected As Integer, key As Integer) As String
                       Dim games(11) As GameEntry
                       For i As Integer = 0 To 11
                           games(i) = Entry(names(i Mod 3), "VisualPinball", "")
                       Next
                       SetField(window, "gameList", games)
                       SetField(window, "SelectedIndex", selected)
                       PressNavigationKey(window, key)
                       Return games(CInt(GetField(window, "SelectedIndex"))).Description
                   End Function

        Assert.Equal("Alpha", jump({"Alpha", "Beta", "Bravo"}, 11, InputState.KeyAction.JumpNext))
        Assert.Equal("Beta", jump({"Alpha", "Avocado", "Beta"}, 0, InputState.KeyAction.JumpPrevious))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub FilterFile_UnderARootedPathOfThisPlatform_IsRead()
        Dim folder As String = SampleCopy()
        Dim window As MainForm = ListWindow(folder)

        Invoke(window, "AppPaths", "", "", "", False, False, False, 0, "", False, False, Path.Combine(folder, "Databases", "Visual Pinball", "Williams.ini"))

        Assert.Equal(New String() {"Medieval Madness (Williams 1997)"}, Descriptions(window))
        ' With favourites only, the one table that the file leaves is not a favourite.
        Invoke(window, "AppPaths", "", "", "", True, False, False, 0, "", False, False, Path.Combine(folder, "Databases", "Visual Pinball", "Williams.ini"))
        Assert.Empty(Descriptions(window))
        Directory.Delete(folder, True)
    End Sub

End Class
