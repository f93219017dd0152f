''' <summary>
''' Search, add and update against the TV database stand-in, started here on the address that
''' tests/run.sh hands the program in TVDB_API_URL.
''' </summary>
Public Class ApiTests
    Implements IDisposable

    Private Shared server As TvdbServer

    Public Sub New()
        If server Is Nothing Then
            server = New TvdbServer(New Uri(apiUrl).Port)
            server.Start()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseWindow()
    End Sub

    ''' <summary>
    ''' Searches in the add dialog opened from the main window, and hands the dialog on.
    ''' </summary>
    Private Sub InAddDialog(search As String, act As Action(Of form_addSeries))
        ClickClosing(Window.button_addSerie, Sub(dialog)
                                                 Dim add As form_addSeries = CType(dialog, form_addSeries)
                                                 add.tb_searchSerie.Text = search
                                                 add.bt_searchSerie.PerformClick()
                                                 act(add)
                                             End Sub)
    End Sub

    Private Sub AddTestPattern()
        InAddDialog("test pattern", Sub(add)
                                        add.lb_seriesName.SelectedIndex = 0
                                        add.bt_addExit.PerformClick()
                                    End Sub)
    End Sub

    Private Function Episodes(id As String, field As String) As String()
        Return XmlOf(id).<Episode>.Select(Function(e) e.Element(field).Value).ToArray()
    End Function

    <Fact>
    Public Sub SearchByNameListsTheMatches()
        WriteSeries()
        Ui.Open()
        Dim found As New List(Of String())
        InAddDialog("PATTERN", Sub(add) found.Add(add.lb_seriesName.Items.Cast(Of String).ToArray()))
        InAddDialog("zzz", Sub(add) found.Add(add.lb_seriesName.Items.Cast(Of String).ToArray()))
        Assert.Equal({"The Test Pattern", "The Other Pattern"}, found(0))
        Assert.Empty(found(1))
    End Sub

    <Fact>
    Public Sub AddedSerieHoldsEveryPageGroupedBySeasonWithActorsDetailsAndBanner()
        WriteSeries()
        Ui.Open()
        AddTestPattern()
        Assert.Equal({"0", "1", "1", "1", "1", "2", "2", "2"}, Episodes("81001", "airedSeason"))
        Assert.Equal({"1", "1", "2", "3", "10", "1", "2", "3"}, Episodes("81001", "airedEpisodeNumber"))
        Assert.Equal({"true", "false", "false", "false", "false", "false", "false", "false"}, Episodes("81001", "viewed"))
        Assert.Equal("AnnLee", Episodes("81001", "directors")(1))
        Assert.Equal("BoChen,CyDiaz", Episodes("81001", "writers")(1))
        Assert.Equal("tt0009101", Episodes("81001", "imdbId")(1))
        Assert.Equal("Drama,Mystery", XmlOf("81001").<Series>.<genre>.Value)
        Assert.True(File.Exists(Path.Combine(SeriesDir, "81001", "graphical", "81001.jpg")))
        Assert.Equal("Ava Stone; Ben Hart", getSerie("81001").actorsToString())
        Assert.Equal({"81001"}, ListedIds())
    End Sub

    ''' <summary>
    ''' The stored copy is stale and marked by the user; after the override, Update DB brings the
    ''' source's values and keeps the user's.
    ''' </summary>
    <Fact>
    Public Sub UpdateAfterOverrideBringsNewValuesAndKeepsTheUsers()
        WriteSeries()
        Ui.Open()
        AddTestPattern()
        Dim stale As Serie = getSerie("81001")
        stale.overview = "old"
        stale.episodes(2).episodeName = "old"
        stale.episodes(2).viewed = "true"
        stale.episodes(2).comments = "liked it"
        stale.episodes(2).filePath = "/videos/e2.mkv"
        writeSerieToXml(stale)
        Ui.Run(Sub() loadSeriesArray())
        ClickInOptions(Function(options) options.bt_overrideLastUpdate)
        Click(Window.bt_updateDb)
        Dim serie As XElement = XmlOf("81001")
        Assert.Equal({"A show called The Test Pattern.", "1500000000"}, {serie.<Series>.<overview>.Value, serie.<Series>.<lastUpdated>.Value})
        Assert.Equal({"Colour Bars", "true", "liked it", "/videos/e2.mkv"}, serie.<Episode>(2).Elements.Where(Function(x) {"episodeName", "viewed", "comments", "filePath"}.Contains(x.Name.LocalName)).Select(Function(x) x.Value))
        Dim updated As ListBox = CType(Window.Invoke(Function() My.MyProject.Forms.formSeriesUpdated.lb_seriesUpdated), ListBox)
        Assert.Equal({"The Test Pattern"}, updated.Items.Cast(Of String))
        Assert.Empty(tempSeriesUpdated)
        Window.Invoke(Sub() My.MyProject.Forms.formSeriesUpdated.Close())
    End Sub

    ''' <summary>
    ''' The search lists the kept series too: the other one is added, the kept one is not added again.
    ''' </summary>
    <Fact>
    Public Sub AddExitAddsTheSelectedSerieBesideAKeptOne()
        WriteSeries(MakeSerie("81001", "The Test Pattern", MakeEp(1, 1, -10, True)))
        Dim kept As String = File.ReadAllText(Path.Combine(SeriesDir, "81001", "81001.xml"))
        Ui.Open()
        For Each picked In {1, 0}
            InAddDialog("pattern", Sub(add)
                                       add.lb_seriesName.SelectedIndex = picked
                                       add.bt_addExit.PerformClick()
                                   End Sub)
        Next
        Assert.Equal({"81001", "81002"}, Directory.GetDirectories(SeriesDir).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d))
        Assert.Equal(kept, File.ReadAllText(Path.Combine(SeriesDir, "81001", "81001.xml")))
    End Sub

    ''' <summary>
    ''' Night Shift is added though the database has no actors for it, an episode without a number
    ''' and one whose details cannot be fetched.
    ''' </summary>
    <Fact>
    Public Sub AddSavesTheSerieWithWhatTheDatabaseHas()
        WriteSeries()
        Ui.Open()
        Dim boxes As List(Of String) = Messages(Sub() InAddDialog("night", Sub(add)
                                                                               add.lb_seriesName.SelectedIndex = 0
                                                                               add.bt_addExit.PerformClick()
                                                                           End Sub))
        Assert.Equal({"81003"}, Directory.GetDirectories(SeriesDir).Select(Function(d) Path.GetFileName(d)))
        Assert.Equal({"", "1", "2", "3"}, Episodes("81003", "airedEpisodeNumber"))
        Assert.Equal({"Déjà Vu", "Clock In", "Clock Out", "Night Off"}, Episodes("81003", "episodeName"))
        Assert.Equal({"AnnLee", "AnnLee", "AnnLee", ""}, Episodes("81003", "directors"))
        Assert.Contains("(404)", Assert.Single(boxes))
    End Sub

    ''' <summary>
    ''' The database keeps 81005 without a name: the add says it failed and saves nothing.
    ''' </summary>
    <Fact>
    Public Sub AddOfASerieWithoutANameSaysSoAndSavesNothing()
        WriteSeries()
        Ui.Open()
        Assert.Equal({"Failed to save serie"}, Messages(Sub() Ui.Run(Sub() addSerie("81005"))))
        Assert.Empty(Directory.GetDirectories(SeriesDir))
    End Sub

    ''' <summary>
    ''' The database has no actors for Night Shift: Update DB keeps the stored ones and goes on to the
    ''' other series.
    ''' </summary>
    <Fact>
    Public Sub UpdateGoesOnPastASerieWithoutActors()
        WriteSeries(MakeSerie("81003", "Night Shift", MakeEp(1, 1, -10, True)), MakeSerie("81002", "The Other Pattern", MakeEp(1, 1, -10, True)))
        Ui.Open()
        Assert.Empty(Messages(Sub() Click(Window.bt_updateDb)))
        Assert.Equal({"A show called Night Shift.", "A show called The Other Pattern."}, {"81003", "81002"}.Select(Function(id) XmlOf(id).<Series>.<overview>.Value))
        Assert.Equal("Jane Doe", getSerie("81003").actorsToString())
        Window.Invoke(Sub() My.MyProject.Forms.formSeriesUpdated.Close())
    End Sub

    <Fact>
    Public Sub RefreshTimerReplacesTheToken()
        WriteSeries()
        Ui.Open()
        Ui.Run(Sub() apiToken = getToken())
        Dim first As String = apiToken
        Assert.True(Window.tmr_refreshToken.Enabled)
        Ui.Run(Sub() GetType(Windows.Forms.Timer).GetMethod("OnTick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Window.tmr_refreshToken, {EventArgs.Empty}))
        Assert.NotEqual(first, apiToken)
        Assert.NotEmpty(getSeriesByName("night"))
    End Sub

    ''' <summary>
    ''' With the database unreachable there is no token, and each call gives what its comment says.
    ''' </summary>
    <Fact>
    Public Sub WithoutATokenTheCallsGiveTheirEmptyAnswers()
        server.Stop()
        Try
            apiToken = ""
            Assert.Null(getSeriesByName("pattern"))
            Assert.Null(getSerieFromJson("81001").id)
            Dim episodes As List(Of Episode) = getEpisodeListFromJson("81001")
            Assert.NotNull(episodes)
            Assert.Empty(episodes)
        Finally
            server.Start()
        End Try
    End Sub
End Class
