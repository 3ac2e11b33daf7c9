''' <summary>
''' Groups of lists, the description and file pickers, systems past System_20 and wheel
''' thumbnails, on a case-sensitive file system.
''' </summary>
Public Class ListGroupMediaTests

    <Fact>
    Public Sub GroupWithTwoListsReopensWithBothAndRemovesOne()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       Dim GroupFile As String = R.AppDir & "/Databases/groups/Cabinet.xml"
                       ' The sample group holds the Visual Pinball list; Add puts the Future
                       ' Pinball list beside it.
                       R.Answer(Of Form3)(Sub(F3)
                                              F3.cmdAdd.PerformClick()
                                              F3.Close()
                                          End Sub)
                       F.cmdGroups.PerformClick()
                       Assert.Contains(vbTab & "<database>Future Pinball\Future Pinball</database>", File.ReadAllText(GroupFile))

                       Dim Shown As New List(Of String)
                       R.Answer(Of Form3)(Sub(F3)
                                              Shown.AddRange(F3.PanelList.Controls.OfType(Of UserControl2).Select(Function(U) U.lbltxt.Text))
                                              F3.PanelList.Controls.OfType(Of UserControl2).First.cmdDelete.PerformClick()
                                              R.WaitFor(Function() Split(File.ReadAllText(GroupFile), "<database>").Length = 2)
                                              F3.Close()
                                          End Sub)
                       F.cmdGroups.PerformClick()
                       Assert.Equal({"Visual Pinball\Visual Pinball", "Future Pinball\Future Pinball"}, Shown)
                       Assert.Contains("<database>Future Pinball\Future Pinball</database>", File.ReadAllText(GroupFile))
                   End Sub)
    End Sub

    <Fact>
    Public Sub DescriptionPickerWithNothingChosenLeavesRow()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       R.Answer(Of Form2)(Sub(F2)
                                              F2.ListBox1.SelectedIndex = -1
                                              F2.Button1.PerformClick()
                                          End Sub)
                       JobTests.Row(F, "n0").cmdDesc.PerformClick()
                       Assert.Equal({"Attack from Mars (Bally 1995)", "Bally", "1995"}, {JobTests.Row(F, "n0").txtDesc.Text, JobTests.Row(F, "n0").txtManu.Text, JobTests.Row(F, "n0").txtYear.Text})
                   End Sub)
    End Sub

    <Fact>
    Public Sub FilePickerListsSubfolderAndTableByName()
        AppRun.Run(Sub(R)
                       Directory.CreateDirectory(R.AppDir & "/tables/Space Cadet")
                       Dim F = R.Start()
                       Dim Shown As New List(Of String)
                       R.Answer(Of Form2)(Sub(F2)
                                              Shown.AddRange(F2.ListBox1.Items.Cast(Of String))
                                              F2.Close()
                                          End Sub)
                       JobTests.Row(F, "n0").cmdGame.PerformClick()
                       Assert.Equal({"Attack from Mars", "Space Cadet"}, Shown)
                   End Sub)
    End Sub

    <Fact>
    Public Sub TableImportForSystem25CopiesIntoItsTablePath()
        AppRun.Run(Sub(R)
                       File.AppendAllText(R.AppDir & "/config/PinballX.ini", "[System_25]" & vbCrLf & "Name=Arcade" & vbCrLf & "Enabled=true" & vbCrLf & "TablePath=arcade" & vbCrLf)
                       Directory.CreateDirectory(R.AppDir & "/Databases/Arcade")
                       Directory.CreateDirectory(R.AppDir & "/arcade")
                       Dim Source As String = R.AppDir & "/Medieval Madness.vpx"
                       File.WriteAllText(Source, "table")
                       Dim F = R.Start()
                       F.DropSystem.SelectedItem = "Arcade"
                       F.cmdAdd.PerformClick()
                       R.PickFile(Source)
                       JobTests.Row(F, "n0").cmdImportTable.PerformClick()
                       Assert.Equal("table", File.ReadAllText(R.AppDir & "/arcade/Medieval Madness.vpx"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SampleWheelGivesThumbnail()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       Assert.NotNull(JobTests.Row(F, "n0").PictureBox1.Image)
                       Assert.Equal("Missing: None", JobTests.Row(F, "n0").lblMissing.Text)
                   End Sub)
    End Sub

End Class
