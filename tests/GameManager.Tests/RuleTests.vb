''' <summary>
''' The rules the list jobs rest on: rating index mapping, apostrophes in the XML, IPDB lines.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub RatingIndexSavesAsRatingAndLoadsBack()
        AppRun.Run(Sub(R)
                       Dim F = R.Start()
                       Dim Rows = F.PanelList.Controls.OfType(Of UserControl1).OrderBy(Function(U) U.Name).ToList
                       ' Index 0 is rating 0, index 1 is -1, index n above 1 is n - 1.
                       Rows(0).DropRating.SelectedIndex = 1
                       Rows(1).DropRating.SelectedIndex = 6
                       R.Click("Yes")
                       F.Close()
                       Dim Xml = File.ReadAllText(R.AppDir & "/Databases/Visual Pinball/Visual Pinball.xml")
                       Assert.Equal({"-1", "5"}, Xml.Split({"<rating>"}, StringSplitOptions.None).Skip(1).Select(Function(X) X.Split("<"c)(0)))
                       F = R.Start()
                       Assert.Equal({1, 6}, F.PanelList.Controls.OfType(Of UserControl1).OrderBy(Function(U) U.Name).Select(Function(U) U.DropRating.SelectedIndex))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ApostrophesAreWrittenAsAposAndReadBack()
        AppRun.Run(Sub(R)
                       Dim F As New Form1
                       Assert.Equal("Rock &apos;n&apos; Roll &amp; &lt;Co&gt;", F.EncodeXML("Rock 'n' Roll & <Co>"))
                       Assert.Equal("Rock 'n' Roll & <Co>", F.DecodeXML("Rock &apos;n&apos; Roll &amp; &lt;Co&gt;"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub IpdbLinesWithFewerThanFourFieldsAreSkippedAndRatingOrders()
        AppRun.Run(Sub(R)
                       File.AppendAllText(R.AppDir & "/Databases/IPDB List.txt", "notes|||none" & vbCrLf & vbCrLf)
                       R.Start()
                       Assert.Equal({"Attack from Mars", "Jurassic Park", "The X Files", "Cirqus Voltaire"}, IPDBList.Select(Function(G) G.Name))
                       Assert.Equal("7.6", IPDBList(1).Rating)
                       Assert.Equal("jurassicparkdataeast1993", IPDBList(1).MatchString)
                       ' Highest rating rounded to a whole number first (7.6 ties with 8.4), ties in descending
                       ' name order.
                       Assert.Equal({"Jurassic Park", "Cirqus Voltaire", "Attack from Mars", "The X Files"}, IPDBListByRating.Select(Function(G) G.Name))
                   End Sub)
    End Sub

    <Fact>
    Public Sub IpdbLineWithoutRatingIsKeptWithAnEmptyRating()
        AppRun.Run(Sub(R)
                       File.AppendAllText(R.AppDir & "/Databases/IPDB List.txt", "Funhouse|||Williams|||1990|||SS" & vbCrLf)
                       ' An earlier start in this process trims the list to its lines.
                       ReDim IPDBList(7000)
                       R.Start()
                       Assert.Equal("Funhouse", IPDBList(4).Name)
                       Assert.Equal("", IPDBList(4).Rating)
                   End Sub)
    End Sub

End Class
