''' <summary>
''' The list's jobs, driven through the real handlers on the shown main window.
''' </summary>
Public Class BrowseTests
    Implements IDisposable

    ''' <summary>
    ''' Two seasons and a special without a number; season 1 goes 1, 2, 10, S01E02 is the next to see,
    ''' S02E02 airs in a week.
    ''' </summary>
    Public Sub New()
        ' The special is season 0, aired 400 days ago and unseen, and its episode number is
        ' blanked, so the row code must cope with an empty number.
        Dim special As Episode = MakeEp(0, 1, -400, False)
        special.airedEpisodeNumber = ""
        ' Only S01E01 is seen, so S01E02 is the one to see; S02E02 airs in seven days and gives
        ' the Next label. Viewed() lists the file's episodes in this written order: special,
        ' S01E01, S01E02, S01E10, S02E01, S02E02.
        WriteSeries(MakeSerie("401", "Alpha", special, MakeEp(1, 1, -300, True), MakeEp(1, 2, -290, False),
                              MakeEp(1, 10, -280, False), MakeEp(2, 1, -10, False), MakeEp(2, 2, 7, False)))
        Ui.Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseWindow()
    End Sub

    Private Function Row() As Control
        ' Row panels are named "panel_" plus the series id; Find throws if the row is not drawn.
        Return Find(Window.flp_seriesList, "panel_401")
    End Function

    Private Function Viewed() As String()
        ' Reads the file on disk rather than seriesList, so the asserts check what the handlers
        ' saved.
        Return XmlOf("401").<Episode>.Select(Function(e) e.<viewed>.Value).ToArray()
    End Function

    <Fact>
    Public Sub ClickOnARowLabelFillsTheDetailsTab()
        ' Any row label selects the row: it gets a 3D border, selectedSerieId is set and the
        ' series tab, index 0, is filled. The IMDB text is built from the imdbId "tt401" that
        ' MakeSerie gives.
        Click(Find(Row(), "lb_nextEp"))
        Assert.Equal(BorderStyle.Fixed3D, CType(Row(), Panel).BorderStyle)
        Assert.Equal("401", selectedSerieId)
        Assert.Equal(0, Window.tab_main.SelectedIndex)
        Assert.StartsWith("Name: Alpha" & vbNewLine & "Status: Continuing", Window.rtb_serieDetails.Text)
        Assert.Equal("IMDB:http://www.imdb.com/title/tt401", Window.bt_serieImdb.Text)
        Assert.False(Window.cb_serieArchived.Checked)
    End Sub

    <Fact>
    Public Sub SeenPlusOneMarksTheNextEpisodeAndRedraws()
        ' S01E02 becomes seen. The special reads "true" because season 0 loads as viewed. The
        ' label then moves to S01E10, because episodes are ordered by number (1, 2, 10) and not as
        ' text.
        Click(Find(Row(), "bt_upEp"))
        Assert.Equal({"true", "true", "true", "false", "false", "false"}, Viewed())
        Assert.StartsWith("To see: S01E10", Find(Row(), "lb_toSeeEp").Text)
    End Sub

    <Fact>
    Public Sub EpisodesShowsTheSeasonBarOverTheBanner()
        Click(Find(Row(), "bt_episodes"))
        ' The back button comes first, then one button per season, including season 0.
        Assert.Equal({"bt_goBack", "bt_season0", "bt_season1", "bt_season2"}, Window.flp_seasons.Controls.Cast(Of Control).Select(Function(c) c.Name))
        Assert.Equal(55, Window.flp_seasons.Height)
        Assert.NotNull(Window.flp_seasons.BackgroundImage)
        Assert.Equal(0, Window.flp_seriesList.Height)
    End Sub

    <Fact>
    Public Sub SeasonButtonListsItsEpisodesAndGoBackReturns()
        OpenSeason("401", "2")
        ' Controls(0) of the episodes list is always the bar, so episode rows start at index 1.
        Assert.Equal({"flp_episodesBar", "pnl_episodes1", "pnl_episodes2"}, Window.flp_episodesList.Controls.Cast(Of Control).Select(Function(c) c.Name))
        Assert.Equal(515, Window.flp_episodesList.Height)
        Click(Find(Window.flp_seasons, "bt_goBack"))
        Assert.Equal({"401"}, ListedIds())
        Assert.Equal(530, Window.flp_seriesList.Height)
        Assert.Equal(0, Window.flp_episodesList.Height)
    End Sub

    <Fact>
    Public Sub ClickOnAnEpisodeRowFillsTheEpisodeTab()
        OpenSeason("401", "1")
        ' Controls(3) is the third episode row, S01E10, and Controls(1) is a child of that row.
        ' The click fills tab index 1 with that episode's "Plot 10" and "tt10".
        Click(Window.flp_episodesList.Controls(3).Controls(1))
        Assert.Equal(1, Window.tab_main.SelectedIndex)
        Assert.StartsWith("Overview: Plot 10", Window.rtb_episodeDetails.Text)
        Assert.Equal("IMDB:http://www.imdb.com/title/tt10", Window.bt_episodeImdb.Text)
    End Sub

    ''' <summary>
    ''' Ticking S01E10, the third row, marks it and every earlier episode seen; unticking S01E02
    ''' unmarks it and all after it.
    ''' </summary>
    <Fact>
    Public Sub TickAndUntickMarkAcrossSeasons()
        OpenSeason("401", "1")
        ' Ticking S01E10 also marks the special, S01E01 and S01E02, but leaves season 2 unseen.
        Click(Find(Window.flp_episodesList.Controls(3), "cb_viewed"))
        Assert.Equal({"true", "true", "true", "true", "false", "false"}, Viewed())
        Click(Find(Window.flp_episodesList.Controls(2), "cb_viewed"))
        Assert.Equal({"true", "true", "false", "false", "false", "false"}, Viewed())
        ' The list is redrawn after unticking, so S01E10's box is cleared as well as its file
        ' value.
        Assert.False(CType(Find(Window.flp_episodesList.Controls(3), "cb_viewed"), CheckBox).Checked)
    End Sub

    <Fact>
    Public Sub UpEpWithNothingLeftToSeeChangesNothing()
        Dim serie As Serie = getSerie("401")
        serie.episodes.ForEach(Sub(e) e.viewed = "true")
        writeSerieToXml(serie)
        ' Reloading goes through Ui.Run so that it happens on the window's thread and any worker
        ' it starts has finished.
        Ui.Run(Sub() loadSeriesArray())
        Click(Find(Row(), "bt_upEp"))
        Assert.Equal({"true", "true", "true", "true", "true", "true"}, Viewed())
        ' The label text starts with five spaces.
        Assert.Equal("     Nothing to see", Find(Row(), "lb_toSeeEp").Text)
    End Sub
End Class

Public Class RowLabelTests
    <Fact>
    Public Sub RowsShowToSeeNextAndTheirColours()
        ' An ended series whose only episode is seen has nothing to see, and its Next label reads
        ' "Unknown" in the ended colour.
        Dim ended As Serie = MakeSerie("411", "Ended", MakeEp(1, 1, -50, True))
        ended.status = "Ended"
        Dim unnumbered As Serie = MakeSerie("412", "Unnumbered", MakeEp(1, 1, -2, False))
        unnumbered.episodes(0).airedEpisodeNumber = ""
        ' On the Airing row, S01E09 aired three days ago and is unseen, so it is the one to see;
        ' S01E10 airs today, so it takes the today colour. Both labels put two spaces before the
        ' date.
        WriteSeries(MakeSerie("410", "Airing", MakeEp(1, 9, -3, False), MakeEp(1, 10, 0, False)), ended, unnumbered)
        Ui.Open()
        Assert.Equal({"410", "411", "412"}, ListedIds())
        Dim airing As Control = Find(Window.flp_seriesList, "panel_410")
        Assert.Equal("To see: S01E09  " & Today.AddDays(-3).ToString("yyyy-MM-dd"), Find(airing, "lb_toSeeEp").Text)
        Assert.Equal("Next:S01E10  " & Today.ToString("yyyy-MM-dd"), Find(airing, "lb_nextEp").Text)
        Assert.Equal(panel_serieLabelTodayNormalColor, Find(airing, "lb_nextEp").ForeColor)
        Dim over As Control = Find(Window.flp_seriesList, "panel_411")
        Assert.Equal("     Nothing to see", Find(over, "lb_toSeeEp").Text)
        Assert.Equal("Unknown", Find(over, "lb_nextEp").Text)
        Assert.Equal(panel_serieLabelEndedNormalColor, Find(over, "lb_nextEp").ForeColor)
        ' This class has no Dispose, so the window is closed here.
        Ui.CloseWindow()
    End Sub
End Class
