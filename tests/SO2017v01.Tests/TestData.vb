''' <summary>
''' Series written into the test run's own data\series folder through the program's writeSerieToXml.
''' </summary>
Public Module TestData
    Public ReadOnly DataDir As String = Path.Combine(Application.StartupPath, "data")
    Public ReadOnly SeriesDir As String = Path.Combine(DataDir, "series")
    Public ReadOnly ConfigPath As String = Path.Combine(DataDir, "SO2017.cfg")

    ''' <summary>
    ''' Runs the test body and puts the config file back as it was.
    ''' </summary>
    Public Sub KeepingConfig(body As Action)
        Dim saved As String() = File.ReadAllLines(ConfigPath)
        Try
            body()
        Finally
            File.WriteAllLines(ConfigPath, saved)
        End Try
    End Sub

    Public Function ConfigLine(line As Integer) As String
        Return File.ReadAllLines(ConfigPath)(line - 1)
    End Function

    ''' <summary>
    ''' Empties data\series, writes the series and loads them as the program does.
    ''' </summary>
    Public Sub WriteSeries(ParamArray series As Serie())
        For Each folder In Directory.GetDirectories(SeriesDir)
            Directory.Delete(folder, True)
        Next
        For Each s In series
            writeSerieToXml(s)
        Next
        loadSeriesArray()
    End Sub

    Public Function MakeSerie(id As String, name As String, ParamArray episodes As Episode()) As Serie
        Dim s As New Serie With {.id = id, .seriesName = name, .banner = "", .status = "Continuing", .firstAired = "2015-01-01",
            .network = "Net", .runtime = "45", .genre = "Drama", .overview = "About " & name, .lastUpdated = "100",
            .airsDayOfWeek = "Monday", .airsTime = "21:00", .rating = "TV-14", .imdbId = "tt" & id, .siteRating = "8",
            .siteRatingCount = "10", .arquived = "false", .userLink1 = "", .userLink2 = "", .comments = "", .seriesPath = ""}
        s.actors.Add(New classActors With {.id = "1", .name = "Jane Doe", .role = "Lead", .image = ""})
        s.episodes.AddRange(episodes)
        Return s
    End Function

    ''' <summary>
    ''' An episode that aired the given number of days from today (negative: in the past).
    ''' </summary>
    Public Function MakeEp(season As Integer, number As Integer, days As Integer, viewed As Boolean) As Episode
        Return New Episode With {.absoluteNumber = "0", .airedSeason = season.ToString, .airedEpisodeNumber = number.ToString,
            .episodeName = "Episode " & season & "x" & number, .firstAired = Today.AddDays(days).ToString("yyyy-MM-dd"),
            .id = (1000 + season * 100 + number).ToString, .lastUpdated = "100", .overview = "Plot " & number, .guestStars = "",
            .directors = "", .writers = "", .filename = "", .imdbId = "tt" & number, .siteRating = "7", .siteRatingCount = "3",
            .viewed = viewed.ToString.ToLower, .comments = "", .filePath = ""}
    End Function

    Public Function XmlOf(id As String) As XElement
        Return XElement.Load(Path.Combine(SeriesDir, id, id & ".xml"))
    End Function
End Module
