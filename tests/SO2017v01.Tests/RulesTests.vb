''' <summary>
''' Checks the Serie rules that decide which episode is the one to see and which is next, then the
''' date-to-number conversion, then the orders that CompareTo gives series and episodes. The date
''' rules are run on a series built in memory, with dates relative to today. The series order is
''' read from the rows of the shown main window.
''' </summary>
Public Class RulesTests
    <Fact>
    Public Sub ToSeeAndNextEpAroundToday()
        ' The special aired nine days ago, S01E01 yesterday (seen), S01E02 today and S01E03
        ' tomorrow.
        Dim s As Serie = MakeSerie("501", "Rules", MakeEp(0, 1, -9, False), MakeEp(1, 1, -1, True), MakeEp(1, 2, 0, False), MakeEp(1, 3, 1, False))
        ' The special aired and is unseen, so it is the one to see; the episode airing today is next.
        Assert.Equal("0", s.toSee(s).airedSeason)
        Assert.Equal("2", s.getNextEp(s).airedEpisodeNumber)
        s.episodes(0).viewed = "true"
        ' An episode airing today counts as one to see.
        Assert.Equal("2", s.toSee(s).airedEpisodeNumber)
        s.episodes(2).viewed = "true"
        ' Only S01E03 is left unseen and it has not aired, so there is nothing to see.
        Assert.Null(s.toSee(s))
        s.episodes(2).firstAired = Today.AddDays(-1).ToString("yyyy-MM-dd")
        ' Once S01E02 has a past date, the next episode is the one airing tomorrow.
        Assert.Equal("3", s.getNextEp(s).airedEpisodeNumber)
    End Sub

    <Fact>
    Public Sub ReplaceDateGivesComparableNumbers()
        Assert.Equal(20170305, Serie.replaceDate(New Date(2017, 3, 5)))
        Assert.Equal(20170305, Serie.replaceDateString("2017-03-05"))
        Assert.Equal(20170305, Serie.replaceDateString("2017/03/05"))
        ' An empty date gives 0.
        Assert.Equal(0, Serie.replaceDateString(""))
    End Sub

    <Fact>
    Public Sub CompareToOrdersSeriesByNameAndEpisodesByNumber()
        WriteSeries(MakeSerie("601", "beta"), MakeSerie("602", "Alpha"), MakeSerie("603", "Gamma"))
        Ui.Open()
        ' Binary compare: capitals before small letters.
        Assert.Equal({"602", "603", "601"}, ListedIds())
        Ui.CloseWindow()
        Dim eps As New List(Of Episode) From {MakeEp(1, 10, 0, False), MakeEp(1, 2, 0, False), MakeEp(1, 1, 0, False)}
        eps.Sort()
        ' Episodes sort by number as integers: text order would give 1, 10, 2.
        Assert.Equal({"1", "2", "10"}, eps.Select(Function(e) e.airedEpisodeNumber))
    End Sub
End Class
