Imports Microsoft.Win32

''' <summary>
''' Each job as a user starts it from Form1 on a copy of the sample folder.
''' </summary>
Public Class JobTests

    Friend Shared Function Row(ByVal F As Form1, ByVal Name As String) As UserControl1
        Return F.PanelList.Controls.OfType(Of UserControl1).Single(Function(U) U.Name = Name)
    End Function

    Private Shared Function ListXml(ByVal R As AppRun) As String
        Return File.ReadAllText(R.AppDir & "/Databases/Visual Pinball/Visual Pinball.xml")
    End Function

    <Fact>
    Public Sub AddedGameIsSavedOnCloseAndReloads()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       Assert.False(ChangesMade)
                       F.cmdAdd.PerformClick()
                       Dim NewRow = Row(F, "n2")
                       NewRow.txtDesc.Text = "Bram Stoker's Dracula (Williams 1993)"
                       NewRow.txtGame.Text = "Dracula"
                       Assert.True(ChangesMade)
                       R.Click("Yes")
                       F.Close()
                       Assert.Contains("<description>Bram Stoker&apos;s Dracula (Williams 1993)</description>", ListXml(R))

                       F = R.Start()
                       Dim Reloaded = Row(F, "n1")
                       Assert.Equal("Bram Stoker's Dracula (Williams 1993)", Reloaded.txtDesc.Text)
                       Assert.Equal("Dracula", Reloaded.txtGame.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub NewListWritesXmlOrAutomaticIniList()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       R.Choose("Visual Pinball")
                       R.Click("OK", "Favourites")
                       R.Click("No")
                       F.cmdNewList.PerformClick()
                       Assert.Equal("<menu>" & vbLf & "</menu>" & vbLf, File.ReadAllText(R.AppDir & "/Databases/Visual Pinball/Favourites.xml"))
                       Assert.Equal("Favourites", F.DropSystem.Text)
                       Assert.Equal(1, F.DropSystem.Items.Cast(Of Object).Count(Function(X) X.ToString = "Visual Pinball"))

                       R.Choose("Visual Pinball")
                       R.Click("OK", "Auto")
                       R.Click("Yes")
                       R.Click("Close")
                       F.cmdNewList.PerformClick()
                       Assert.Equal("Auto", F.DropSystem.Text)
                       Assert.Equal("[filter]" & vbLf & "System=Visual Pinball" & vbLf & "Description=" & vbLf, File.ReadAllText(R.AppDir & "/Databases/Visual Pinball/Auto.ini"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ManageGroupsCreatesFillsAndDeletesGroupFile()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       Dim GroupFile As String = R.AppDir & "/Databases/groups/Tables.xml"
                       Dim Saved As String = ""
                       R.Answer(Of Form3)(Sub(F3) F3.cmdNewList.PerformClick())
                       R.Click("OK", "Tables")
                       R.Answer(Of Form3)(Sub(F3)
                                              F3.cmdAdd.PerformClick()
                                              Saved = File.ReadAllText(GroupFile)
                                              F3.PanelList.Controls.OfType(Of UserControl2).Single.cmdDelete.PerformClick()
                                              R.WaitFor(Function() Not File.ReadAllText(GroupFile).Contains("<database>"))
                                              F3.cmdDelete.PerformClick()
                                              F3.Close()
                                          End Sub)
                       R.Click("OK")
                       F.cmdGroups.PerformClick()
                       Assert.Equal("<group name=""Tables"">" & vbLf & vbTab & "<database>Visual Pinball\Visual Pinball</database>" & vbLf & "</group>" & vbLf, Saved)
                       Assert.False(File.Exists(GroupFile))
                       Assert.Equal("Visual Pinball", LastSys)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ImportRatingsRewritesListsFromIpdbList()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       R.Click("Yes")
                       F.cmdRatings.PerformClick()
                       ' Attack from Mars is rated 8.2 and Jurassic Park 7.6: both round to 8, less 4.
                       Assert.Equal(2, Split(ListXml(R), "<rating>4</rating>").Length - 1)
                       Assert.Contains("<rom>afm_113b</rom>", ListXml(R))
                       Assert.Equal(5, Row(F, "n0").DropRating.SelectedIndex)
                   End Sub)
    End Sub

    <Fact>
    Public Sub RomButtonPicksFromTheEmulatorRomList()
        AppRun.Run(Sub(R)
                       Dim RomDir As String = R.AppDir & "/roms"
                       Directory.CreateDirectory(RomDir)
                       For Each Rom As String In {"xfiles", "jupk_513", "unknown"}
                           File.WriteAllText(RomDir & "/" & Rom & ".zip", "")
                       Next
                       Registry.SetValue("HKEY_CURRENT_USER\software\FreeWare\Visual PinMAME\Globals", "RomPath", RomDir)
                       Try
                           Dim F = R.Start()
                           Assert.Equal({"Jurassic Park - jupk_513 (Data East 1993)", "The X Files - xfiles (Sega 1997)"}, VPinMAMEList)
                           R.Choose("The X Files")
                           Row(F, "n0").cmdROM.PerformClick()
                           Assert.Equal("xfiles", Row(F, "n0").cmdROM.Text)
                       Finally
                           Registry.CurrentUser.OpenSubKey("software\FreeWare\Visual PinMAME\Globals", True).DeleteValue("RomPath")
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub DescriptionButtonFillsRowFromIpdbList()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       R.Choose("Cirqus Voltaire")
                       Row(F, "n0").cmdDesc.PerformClick()
                       Dim R0 = Row(F, "n0")
                       Assert.Equal({"Cirqus Voltaire (Bally 1997)", "Bally", "1997", "SS"}, {R0.txtDesc.Text, R0.txtManu.Text, R0.txtYear.Text, R0.txtType.Text})
                   End Sub)
    End Sub

    <Fact>
    Public Sub StoredPasswordIsEncryptedAtStart()
        AppRun.Run(Sub(R)
                       Dim Key As String = "HKEY_CURRENT_USER\Software\PinballX"
                       Registry.SetValue(Key, "pass", "secret")
                       Try
                           R.Start()
                           Dim Stored As String = Registry.GetValue(Key, "pass", "").ToString
                           Assert.EndsWith("|||EE", Stored)
                           Dim Crypt As New SYC
                           Crypt.SetServiceProvider(SYC.SymmProvEnum.DES)
                           Assert.Equal("secret", Crypt.DecryptData(Split(Stored, "|||EE")(0), "ENCRYPTION_KEY_PLACEHOLDER"))
                           ' The downloader decrypts with another key: that fails, as for no login.
                           Assert.ThrowsAny(Of Exception)(Function() Crypt.Decrypt(Split(Stored, "|||EE")(0), "ENCRYPTION_KEY"))
                       Finally
                           Registry.CurrentUser.OpenSubKey("Software\PinballX", True).DeleteValue("pass")
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub DeletedRowLeavesListAndRenumbers()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       Row(F, "n0").cmdDelete.PerformClick()
                       R.WaitFor(Function() F.PanelHidden.Controls.Count = 1)
                       Assert.Equal("Jurassic Park (Data East 1993)", Row(F, "n0").txtDesc.Text)
                       Assert.Equal("n0copy", F.PanelHidden.Controls(0).Name)
                       Assert.True(ChangesMade)
                   End Sub)
    End Sub

End Class
