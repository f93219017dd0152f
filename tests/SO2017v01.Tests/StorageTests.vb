''' <summary>
''' Checks that series written by writeSerieToXml load back through loadSeriesArray with their
''' fields, actor and episodes. It also checks that files with the older capitalised tags load, that
''' season 0 loads as viewed, and that a folder whose xml does not carry its own name is skipped.
''' Lookups go through getSerie and getEpisode on the loaded list.
''' </summary>
Public Class StorageTests
    <Fact>
    Public Sub WrittenSerieLoadsBackWithActorsAndEpisodes()
        Dim s As Serie = MakeSerie("301", "Gamma", MakeEp(1, 1, -20, True), MakeEp(1, 2, -13, False))
        s.comments = "mine"
        WriteSeries(s)
        Dim loaded As Serie = getSerie("301")
        Assert.Equal("Gamma", loaded.seriesName)
        Assert.Equal("mine", loaded.comments)
        Assert.Equal("Jane Doe", loaded.actors.Single().name)
        Assert.Equal({"true", "false"}, loaded.episodes.Select(Function(e) e.viewed))
        ' Looked up by series, season and number, the second episode keeps its date as written.
        Assert.Equal(s.episodes(1).firstAired, getEpisode("301", "1", "2").firstAired)
    End Sub

    ''' <summary>
    ''' A file of the older layout, with its capitalised tag names.
    ''' </summary>
    <Fact>
    Public Sub OlderTagNamesLoad()
        WriteSeries()
        Directory.CreateDirectory(Path.Combine(SeriesDir, "302"))
        File.WriteAllText(Path.Combine(SeriesDir, "302", "302.xml"),
            "<Data><Series><id>302</id><SeriesName>Old</SeriesName><Status>Ended</Status><Airs_DayOfWeek>Friday</Airs_DayOfWeek><IMDB_ID>tt9</IMDB_ID></Series>" &
            "<Episode><id>1</id><SeasonNumber>2</SeasonNumber><EpisodeNumber>3</EpisodeNumber><EpisodeName>Pilot</EpisodeName><FirstAired>2010-01-01</FirstAired><Overview>Plot</Overview><viewed>false</viewed></Episode></Data>")
        ' WriteSeries loaded the list before this file existed, so it is loaded again.
        loadSeriesArray()
        Dim old As Serie = getSerie("302")
        Assert.Equal({"Old", "Ended", "Friday", "tt9"}, {old.seriesName, old.status, old.airsDayOfWeek, old.imdbId})
        Dim ep As Episode = getEpisode("302", "2", "3")
        ' The episode is looked up as season 2, number 3, taken from the older tags.
        Assert.Equal({"Pilot", "2010-01-01", "Plot", "false"}, {ep.episodeName, ep.firstAired, ep.overview, ep.viewed})
    End Sub

    <Fact>
    Public Sub SeasonZeroLoadsAsViewed()
        Dim special As Episode = MakeEp(0, 1, -30, False)
        WriteSeries(MakeSerie("303", "Delta", special))
        ' The file keeps "false"; only the loaded episode is viewed.
        Assert.Equal("false", XmlOf("303").<Episode>.<viewed>.Value)
        Assert.Equal("true", getEpisode("303", "0", "1").viewed)
    End Sub

    <Fact>
    Public Sub FolderWithoutItsXmlIsSkipped()
        WriteSeries(MakeSerie("304", "Epsilon"))
        Directory.CreateDirectory(Path.Combine(SeriesDir, "305"))
        ' The folder holds no 305.xml, so no series 305 is loaded.
        File.WriteAllText(Path.Combine(SeriesDir, "305", "other.xml"), "<Data/>")
        loadSeriesArray()
        Assert.Equal({"304"}, seriesList.Select(Function(s) s.id))
    End Sub
End Class
