''' <summary>
''' The row's import buttons, fed from files on disk.
''' </summary>
Public Class ImportTests

    <Fact>
    Public Sub ImportTableCopiesIntoTablePathAndNamesRow()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       Dim Source As String = R.AppDir & "/Medieval Madness.vpx"
                       File.WriteAllText(Source, "table")
                       F.cmdAdd.PerformClick()
                       Dim NewRow = F.PanelList.Controls.OfType(Of UserControl1).Single(Function(U) U.Name = "n2")
                       R.PickFile(Source)
                       NewRow.cmdImportTable.PerformClick()
                       Assert.Equal("table", File.ReadAllText(R.AppDir & "/tables/Medieval Madness.vpx"))
                       Assert.Equal("Medieval Madness", NewRow.txtGame.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ImportWheelCopiesIntoMediaFolderUnderDescription()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       Dim Source As String = R.AppDir & "/picked.png"
                       File.Copy(AppRun.SampleDir & "/media/visual pinball/wheel images/attack from mars (bally 1995).png", Source)
                       Dim Row0 = F.PanelList.Controls.OfType(Of UserControl1).Single(Function(U) U.Name = "n0")
                       Row0.DropImport.SelectedItem = "Wheel"
                       R.PickFile(Source)
                       Row0.cmdImport.PerformClick()
                       ' Media\Visual Pinball\Wheel Images in the code's spelling is a link to the
                       ' sample's lower-case folder, where the lookups find it.
                       Assert.Equal(File.ReadAllBytes(Source), File.ReadAllBytes(R.AppDir & "/media/visual pinball/wheel images/Attack from Mars (Bally 1995).png"))
                   End Sub)
    End Sub

End Class
