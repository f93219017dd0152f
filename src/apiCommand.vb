' Talks to an online series database's REST API through WebClient and Newtonsoft JSON, turning its
' replies into Serie, Episode, classActors and serieName objects. The episode, serie, extra-detail
' and search fetches all share the module-wide apiToken, log in through getToken when it is empty,
' and send it as a Bearer header, so a failed login makes them return an empty or Nothing result.
' Adding a serie runs addSerie, then getSerieFromJson, then the add worker, which fetches the
' episode list, actors, per-episode details and the banner before saving with writeSerieToXml.
' Updating walks seriesList in the update worker, re-fetches each serie and merges the stored user
' values into the new data. Both workers end by reloading and redrawing the series list on
' formMain.
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports Newtonsoft.Json.Linq

Public Module apiCommand


#Region "API TOKEN"
    ''' <summary>
    ''' The API and banner addresses, read once from the environment variables TVDB_API_URL and
    ''' TVDB_BANNER_URL; without them, the online database's own.
    ''' </summary>
    Public ReadOnly apiUrl As String = If(Environment.GetEnvironmentVariable("TVDB_API_URL"), "https://api.thetvdb.com")
    ''' <summary>
    ''' Banner names from the API are appended straight to this value, so it has to end with a slash
    ''' for the file address to form.
    ''' </summary>
    Public ReadOnly bannerUrl As String = If(Environment.GetEnvironmentVariable("TVDB_BANNER_URL"), "http://thetvdb.com/banners/")

    ''' <summary>
    ''' Session token shared by the authorised requests; an empty string means no login yet, and the
    ''' episode, serie, extra-detail and search fetches log in when they find it empty.
    ''' </summary>
    Public apiToken As String

    ''' <summary>
    ''' Logs in by posting a one-field JSON object holding the apikey to the login endpoint and
    ''' returns the reply's token field. Any failure, from the network or from parsing, is reported
    ''' through showError and gives an empty string, which every caller treats as having no token.
    ''' </summary>
    Public Function getToken() As String
        Dim wClient As New Net.WebClient
        Dim returnStr As Byte()
        Dim stringContent As Byte()
        Dim tokenArray As New Dictionary(Of String, Object)
        tokenArray.Add("apikey", "YOUR_API_KEY")

        Try
            wClient.Headers("content-type") = "application/json"
            stringContent = System.Text.Encoding.Default.GetBytes(JsonConvert.SerializeObject(tokenArray, Formatting.Indented))
            ' UploadData with the post method sends the serialised bytes as the request body and
            ' hands back the raw reply bytes.
            returnStr = wClient.UploadData(apiUrl & "/login", "post", stringContent)
            Dim tempString As String = System.Text.Encoding.Default.GetString(returnStr)
            wClient.Dispose()
            Dim jsonList As JObject = JObject.Parse(tempString)
            ' The refresh timer on formMain starts only after a login reply has been received and
            ' parsed, so a request or parse failure never starts it.
            formMain.tmr_refreshToken.Start()

            Return jsonList.SelectToken("token").ToString

        Catch ex As Exception
            showError("0", ex)
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Requests a new token, sending the current one as a Bearer header, and returns the reply's
    ''' token field, or an empty string on any failure. Unlike getToken it shows no error and does
    ''' not write apiToken, so the caller has to store the result.
    ''' </summary>
    Public Function refreshToken() As String
        Dim strUrl As String = apiUrl & "/refresh_token"
        Dim strAuth As String = "Bearer " & apiToken

        Dim wClient As New Net.WebClient

        Try
            wClient.Headers("content-type") = "application/json"
            wClient.Headers("Authorization") = strAuth
            Dim returnstring As Byte() = wClient.DownloadData(strUrl)
            Dim jsonList As JObject = JObject.Parse(System.Text.Encoding.Default.GetString(returnstring))
            Return jsonList.SelectToken("token").ToString

        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region

#Region "get episode metadata by ID"
    ''' <summary>
    ''' Downloads every page of a serie's episode list, builds an Episode per entry from the fields
    ''' that list carries, then regroups the episodes by aired season and sorts each season. An
    ''' empty list comes back when no token can be had, and Nothing, after showError, when any page
    ''' fails, so callers must test for Nothing apart from an empty list.
    ''' </summary>
    Public Function getEpisodeListFromJson(ByVal seriesId As String) As List(Of Episode)
        Dim tempEpList As New List(Of Episode)

        If apiToken = "" Then apiToken = getToken()

        If apiToken = "" Then
            Return tempEpList
        Else

            ' numberOfPages starts at 1 so the first page is always requested; the real count only
            ' becomes known from that page's reply.
            Dim flagDownLoadSeries As Boolean = True
            Dim numberOfPages As Integer = 1
            Dim tempPage As Integer = 1

            Do While flagDownLoadSeries
                ' Example: if links.last is 3, pages 1, 2 and 3 are fetched and the fourth pass
                ' ends the loop.
                If tempPage > numberOfPages Then
                    flagDownLoadSeries = False
                Else

                    ' Each page uses its own WebClient, which is disposed only after the whole
                    ' page has been read.
                    Dim strUrl As String = apiUrl & "/series/" & seriesId & "/episodes?page=" & tempPage.ToString
                    Dim strAuth As String = "Bearer " & apiToken
                    Dim wClient As New Net.WebClient

                    Try
                        wClient.Headers("content-type") = "application/json"
                        wClient.Headers("Authorization") = strAuth

                        Dim returnstring As Byte() = wClient.DownloadData(strUrl)
                        Dim jsonList As JObject = JObject.Parse(System.Text.Encoding.UTF8.GetString(returnstring))
                        ' Every page overwrites the page count with its own links.last value.
                        numberOfPages = jsonList.SelectToken("links").SelectToken("last")

                        For Each singleEpisode As JObject In jsonList.SelectToken("data")
                            Dim ep As New Episode

                            ep.airedEpisodeNumber = singleEpisode.SelectToken("airedEpisodeNumber")
                            ' Missing fields become empty strings, or "0" for the numbers, so
                            ' later code can compare them without null checks.
                            If IsNothing(ep.airedEpisodeNumber) Then ep.airedEpisodeNumber = ""

                            ' An episode whose aired number is "0" is moved to season 0 whatever
                            ' its aired season, so season 0 also collects those entries.
                            ep.airedSeason = singleEpisode.SelectToken("airedSeason")
                            If IsNothing(ep.airedSeason) Then
                                ep.airedSeason = "0"

                            ElseIf ep.airedSeason <> "0" And ep.airedEpisodeNumber = "0" Then
                                ep.airedSeason = "0"
                            End If

                            ep.episodeName = singleEpisode.SelectToken("episodeName")
                            If IsNothing(ep.episodeName) Then ep.episodeName = ""

                            ep.firstAired = singleEpisode.SelectToken("firstAired")
                            If IsNothing(ep.firstAired) Then ep.firstAired = ""

                            ep.id = singleEpisode.SelectToken("id")
                            If IsNothing(ep.id) Then ep.id = ""

                            ep.lastUpdated = singleEpisode.SelectToken("lastUpdated")
                            If IsNothing(ep.lastUpdated) Then ep.lastUpdated = ""

                            ep.overview = singleEpisode.SelectToken("overview")
                            If IsNothing(ep.overview) Then ep.overview = ""

                            'setting temporary empty variables for fields not present in the list of episodes
                            'will be filled when user accepts the update on a single serie.

                            ep.guestStars = ""
                            ep.directors = ""
                            ep.writers = ""
                            ep.filename = ""
                            ep.imdbId = ""
                            ep.siteRating = ""
                            ep.siteRatingCount = ""

                            ep.absoluteNumber = singleEpisode.SelectToken("absoluteNumber")
                            If IsNothing(ep.absoluteNumber) Then ep.absoluteNumber = "0"

                            tempEpList.Add(ep)


                        Next


                        wClient.Dispose()
                        tempPage += 1
                    Catch ex As Exception


                        showError("3", ex)
                        ' Returning Nothing here drops the episodes already read from earlier
                        ' pages.
                        Return Nothing


                    End Try

                End If

            Loop

            'seasonList Contain the LIST of seasons
            'tempEpsInSeason contains the LIST of episodes to add to the current season

            Dim highestSeason As Integer = 1
            ' seasonList is indexed by season number, with slot 0 holding season 0.
            Dim seasonList As New List(Of Season)

            ' highestSeason starts at 1, so slots 0 and 1 exist even when every episode is in
            ' season 0.
            For Each episode As Episode In tempEpList
                If Not episode.airedSeason = "0" Then
                    If episode.airedSeason > highestSeason Then highestSeason = episode.airedSeason
                End If
            Next

            ' Creates one empty Season per number from 0 to highestSeason. Example: episodes in
            ' seasons 0, 1 and 3 give highestSeason 3 and four Season objects, the one at index 2
            ' staying empty.
            For i = 0 To highestSeason
                Dim tempSeason As New Season
                Dim tempEpsInSeason As New List(Of Episode)
                tempSeason.ep = tempEpsInSeason
                seasonList.Add(tempSeason)

            Next

            For Each episode As Episode In tempEpList
                If episode.airedSeason = 0 Then
                    seasonList(0).ep.Add(episode)
                Else
                    ' The season number is used directly as the list index, and the highest-season
                    ' pass above keeps it in range.
                    seasonList(episode.airedSeason).ep.Add(episode)
                End If
            Next

            For Each currentSeason In seasonList
                ' Sort without a comparer uses Episode's own default comparison, so that
                ' comparison decides the order within a season.
                currentSeason.ep.Sort()
            Next

            ' Flattens the seasons back into one list in season order 0, 1, 2 and so on, and this
            ' list replaces the unsorted one returned to the caller.
            Dim s As New List(Of Episode)

            For Each [single] In seasonList
                For Each singleEp In [single].ep
                    s.Add(singleEp)
                Next
            Next

            tempEpList = s


        End If
        Return tempEpList
    End Function
#End Region

#Region "merge extra info from thetvdb (already installed serie)"
    ''' <summary>
    ''' Fetches one episode's full record and writes directors, filename, guest stars, imdbId,
    ''' overview, site rating, rating count and writers onto the given episode object itself,
    ''' returning that same object. A failed login shows an error and returns the episode unchanged,
    ''' while a failed request or parse returns Nothing.
    ''' </summary>
    Public Function mergeExtraEpisodeFromJson(ByVal episode As Episode) As Episode
        If apiToken = "" Then apiToken = getToken()

        If apiToken = "" Then
            showError("3", "Failed to get token in mergeExtraEpisodeFromJson")
            Return episode
        End If

        ' episode.id comes from the episode list, so this has to run after getEpisodeListFromJson
        ' has filled it.
        Dim strUrl As String = apiUrl & "/episodes/" & episode.id
        Dim strAuth As String = "Bearer " & apiToken
        Dim wClient As New Net.WebClient

        Try
            wClient.Headers("content-type") = "application/json"
            wClient.Headers("Authorization") = strAuth

            Dim returnstring As Byte() = wClient.DownloadData(strUrl)
            Dim jsonString As String = System.Text.Encoding.UTF8.GetString(returnstring)
            wClient.Dispose()

            Dim jsonList As JObject = JObject.Parse(jsonString)

            With episode
                'directors
                Dim tempDirectors As String
                ' The ?. operator turns a missing field into Nothing before ToString, so an absent
                ' field takes the empty-string branch.
                tempDirectors = jsonList.SelectToken("data").SelectToken("directors")?.ToString
                If IsNothing(tempDirectors) Then
                    .directors = ""
                Else
                    ' Array fields come back as indented JSON text; stripping brackets, quotes,
                    ' spaces and line breaks leaves a comma list. Example: ["Ann Lee", "Bo"] ends
                    ' as "AnnLee,Bo".
                    tempDirectors = tempDirectors.Replace("[", "").Replace("]", "")
                    tempDirectors = tempDirectors.Replace("""", "")
                    tempDirectors = tempDirectors.Replace(" ", "").Replace(Environment.NewLine, "").Trim
                    .directors = tempDirectors
                End If


                'File Name
                Dim tempFileName As String = jsonList.SelectToken("data").SelectToken("filename")?.ToString
                If IsNothing(tempFileName) Then
                    .filename = ""
                Else
                    .filename = tempFileName
                End If

                'Guest Stars
                Dim tempGStars As String
                tempGStars = jsonList.SelectToken("data").SelectToken("guestStars")?.ToString
                If IsNothing(tempGStars) Then
                    .guestStars = ""
                Else
                    tempGStars = tempGStars.Replace("[", "").Replace("]", "")
                    tempGStars = tempGStars.Replace("""", "")
                    tempGStars = tempGStars.Replace(" ", "").Replace(Environment.NewLine, "").Trim
                    .guestStars = tempGStars
                End If


                'IMDb Id
                Dim tempIMDb As String = jsonList.SelectToken("data").SelectToken("imdbId")?.ToString
                If IsNothing(tempIMDb) Then
                    .imdbId = ""
                Else
                    .imdbId = tempIMDb
                End If

                'Overview
                Dim tempOverview As String
                tempOverview = jsonList.SelectToken("data").SelectToken("overview")?.ToString
                If IsNothing(tempOverview) Then
                    .overview = ""
                Else
                    .overview = tempOverview
                End If


                'site rating
                Dim tempSiteRating As String
                tempSiteRating = jsonList.SelectToken("data").SelectToken("siteRating")?.ToString
                If IsNothing(tempSiteRating) Then
                    .siteRating = ""
                Else
                    .siteRating = tempSiteRating
                End If


                'site rating count
                Dim tempSiteRatingCount As String
                tempSiteRatingCount = jsonList.SelectToken("data").SelectToken("siteRatingCount")?.ToString
                If IsNothing(tempSiteRatingCount) Then
                    .siteRatingCount = ""
                Else
                    .siteRatingCount = tempSiteRatingCount
                End If


                'writers
                Dim tempWriters As String
                tempWriters = jsonList.SelectToken("data").SelectToken("writers")?.ToString
                If IsNothing(tempWriters) Then
                    .writers = ""
                Else
                    tempWriters = tempWriters.Replace("[", "").Replace("]", "")
                    tempWriters = tempWriters.Replace("""", "")
                    tempWriters = tempWriters.Replace(" ", "").Replace(Environment.NewLine, "").Trim
                    .writers = tempWriters
                End If


            End With

        Catch ex As Exception
            showError("2", ex)
            ' Any failure returns Nothing instead of the partly filled episode. The update and add
            ' loops check for this.
            Return Nothing
        End Try

        Return episode

    End Function
#End Region

#Region "Retrieve new serie"
    ''' <summary>
    ''' Fetches one serie's record and copies its fields into a new Serie, setting missing ones to
    ''' empty strings. It returns Nothing only when the record lacks an id or seriesName; a failed
    ''' login returns the blank Serie, and a failed request or parse shows an error and returns
    ''' whatever fields were filled by then, so callers that test only for Nothing still receive
    ''' those.
    ''' </summary>
    Public Function getSerieFromJson(ByVal seriesId As String) As Serie
        Dim tempSerie As New Serie

        If apiToken = "" Then apiToken = getToken()

        If apiToken = "" Then
            Return tempSerie
        End If

        Dim strUrl As String = apiUrl & "/series/" & seriesId
        Dim strAuth As String = "Bearer " & apiToken
        Dim wClient As New Net.WebClient

        Try
            wClient.Headers("content-type") = "application/json"
            wClient.Headers("Authorization") = strAuth

            Dim returnstring As Byte() = wClient.DownloadData(strUrl)
            Dim jsonString As String = System.Text.Encoding.UTF8.GetString(returnstring)
            wClient.Dispose()

            Dim jsonList As JObject = JObject.Parse(jsonString)

            With tempSerie
                'serie ID
                .id = jsonList.SelectToken("data").SelectToken("id")
                ' A reply without an id or name is unusable, and Nothing signals this to the
                ' update and add workers.
                If IsNothing(.id) Then
                    Return Nothing
                End If

                'Name
                .seriesName = jsonList.SelectToken("data").SelectToken("seriesName")
                If IsNothing(.seriesName) Then
                    Return Nothing
                End If


                'banner address
                .banner = jsonList.SelectToken("data").SelectToken("banner")
                If IsNothing(.banner) Then .banner = ""

                'Status
                .status = jsonList.SelectToken("data").SelectToken("status")
                If IsNothing(.status) Then .status = ""

                'First Aired date
                .firstAired = jsonList.SelectToken("data").SelectToken("firstAired")
                If IsNothing(.firstAired) Then .firstAired = ""


                'Network
                .network = jsonList.SelectToken("data").SelectToken("network")
                If IsNothing(.network) Then .network = ""


                'Runtime
                .runtime = jsonList.SelectToken("data").SelectToken("runtime")
                If IsNothing(.runtime) Then .runtime = ""

                'Overview
                .overview = jsonList.SelectToken("data").SelectToken("overview")
                If IsNothing(.overview) Then .overview = ""

                'LastUpdated Serie
                .lastUpdated = jsonList.SelectToken("data").SelectToken("lastUpdated")
                If IsNothing(.lastUpdated) Then .lastUpdated = ""

                'Airs Day of Week
                .airsDayOfWeek = jsonList.SelectToken("data").SelectToken("airsDayOfWeek")
                If IsNothing(.airsDayOfWeek) Then .airsDayOfWeek = ""

                'Serie Airs Time 
                .airsTime = jsonList.SelectToken("data").SelectToken("airsTime")
                If IsNothing(.airsTime) Then .airsTime = ""

                'Rating
                .rating = jsonList.SelectToken("data").SelectToken("rating")
                If IsNothing(.rating) Then .rating = ""

                'IMDb id
                .imdbId = jsonList.SelectToken("data").SelectToken("imdbId")
                If IsNothing(.imdbId) Then .imdbId = ""

                'Site Rating
                .siteRating = jsonList.SelectToken("data").SelectToken("siteRating")
                If IsNothing(.siteRating) Then .siteRating = ""

                'Site Rating Count
                .siteRatingCount = jsonList.SelectToken("data").SelectToken("siteRatingCount")
                If IsNothing(.siteRatingCount) Then .siteRatingCount = ""

                'genre
                Dim tempGenre As String
                tempGenre = jsonList.SelectToken("data").SelectToken("genre")?.ToString
                If IsNothing(tempGenre) Then
                    .genre = ""
                Else
                    ' Genre is flattened like the episode name lists; example: ["Drama", "Comedy"]
                    ' gives "Drama,Comedy".
                    tempGenre = tempGenre.Replace("[", "").Replace("]", "")
                    tempGenre = tempGenre.Replace("""", "")
                    tempGenre = tempGenre.Replace(" ", "").Replace(Environment.NewLine, "").Trim
                    .genre = tempGenre
                End If

            End With


        Catch ex As Exception
            showError("1", ex)
        End Try

        Return tempSerie
    End Function
#End Region

#Region "Get Actors"
    'GET ACTOR via ID
    Public Function getActorsFromJson(ByVal serieId As String) As List(Of classActors)
        ' A failed request or parse, such as the not-found reply for a serie without actors, is
        ' logged and gives Nothing. It uses apiToken as it stands and never requests one, so a
        ' token must already be set.
        Dim tempActorsList As New List(Of classActors)
        Dim strUrl As String = apiUrl & "/series/" & serieId & "/actors"
        Dim wClient As New Net.WebClient

        Try
            wClient.Headers("content-type") = "application/json"
            wClient.Headers("Authorization") = "Bearer " & apiToken
            Dim returnstring As Byte() = wClient.DownloadData(strUrl)
            wClient.Dispose()
            Dim jsonList As JObject = JObject.Parse(System.Text.Encoding.UTF8.GetString(returnstring))

            ' Each entry in data becomes one classActors with missing fields as empty strings; an
            ' empty data array gives an empty list rather than Nothing.
            For Each singleActor As JObject In jsonList.SelectToken("data")
                Dim newActor As New classActors
                With newActor
                    .id = singleActor.SelectToken("id")
                    If IsNothing(.id) Then .id = ""

                    .name = singleActor.SelectToken("name")
                    If IsNothing(.name) Then .name = ""

                    .role = singleActor.SelectToken("role")
                    If IsNothing(.role) Then .role = ""

                    .image = singleActor.SelectToken("image")
                    If IsNothing(.image) Then .image = ""
                End With
                tempActorsList.Add(newActor)
            Next

        Catch ex As Exception
            showError("0", ex)
            Return Nothing
        End Try

        Return tempActorsList
    End Function
#End Region


#Region "updateDatabase"
    ''' <summary>
    ''' Collects the stored version of each serie found newer online during an update, when the
    ''' setting read in the update worker is on; on completion the list is either handed to
    ''' formSeriesUpdated or cleared.
    ''' </summary>
    Public tempSeriesUpdated As New List(Of Serie)

    ''' <summary>
    ''' Maps a serie id and banner name to a file under data\series\&lt;id&gt;\ beside the
    ''' executable, turning forward slashes into backslashes. It gives Nothing when the id does not
    ''' resolve to a folder strictly inside data\series, when the banner resolves outside that
    ''' serie's folder, or when path resolution throws. Example: id "123" and banner
    ''' "graphical/123-g.jpg" give &lt;startup&gt;\data\series\123\graphical\123-g.jpg, while an id
    ''' of ".." gives Nothing.
    ''' </summary>
    Private Function bannerLocalPath(ByVal serieId As String, ByVal banner As String) As String
        Try
            Dim seriesRoot As String = IO.Path.GetFullPath(Application.StartupPath & "\data\series\")
            Dim serieDir As String = IO.Path.GetFullPath(seriesRoot & serieId & "\")
            ' Requiring serieDir to be longer than seriesRoot rejects ids that resolve to
            ' data\series itself.
            If Not serieDir.StartsWith(seriesRoot, StringComparison.OrdinalIgnoreCase) OrElse serieDir.Length <= seriesRoot.Length Then Return Nothing
            Dim fullPath As String = IO.Path.GetFullPath(serieDir & If(banner, "").Replace("/", "\"))
            If Not fullPath.StartsWith(serieDir, StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Return fullPath
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public WithEvents bWorker_updateDatabase As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' For each stored serie, re-fetches it and, only when the stored lastUpdated is lower than the
    ''' fetched one, rebuilds it from online data, carries the user values over, refreshes the
    ''' banner and rewrites it with writeSerieToXml. Series that fail to fetch are logged and
    ''' skipped, and progress is reported after every serie whether or not it changed.
    ''' </summary>
    Private Sub bWorker_updateDatabaseDoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bWorker_updateDatabase.DoWork
        formMain.prg_wait.Value = 0
        ' Progress reporting is switched on here inside DoWork, before the first ReportProgress
        ' call below.
        bWorker_updateDatabase.WorkerReportsProgress = True
        Dim localCounter As Integer = 0

        For Each singleSerie In seriesList
            Dim tempSerie As Serie = getSerieFromJson(singleSerie.id)
            ' Only a Nothing result is caught here; a blank or partly filled Serie from a failed
            ' login or request goes on to the date comparison.
            If IsNothing(tempSerie) Then
                writeErrorLog("Failed to update " & singleSerie.id & " - " & singleSerie.seriesName)
            Else
                ' When the online lastUpdated is equal or lower, nothing more is fetched or
                ' written for this serie.
                If singleSerie.lastUpdated < tempSerie.lastUpdated Then
                    ' The stored serie, not the fetched one, is what goes into the updated-series
                    ' list.
                    If readLineTextFile(fileConfig, 26).ToLower = "true" Then tempSeriesUpdated.Add(singleSerie)


                    With tempSerie
                        '******preserve user values from existing serie*****

                        'Almost useless, but in case of...:) 
                        .arquived = singleSerie.arquived
                        .userLink1 = singleSerie.userLink1
                        .userLink2 = singleSerie.userLink2
                        .comments = singleSerie.comments
                        .seriesPath = singleSerie.seriesPath

                        'actors update; when they cannot be fetched, the stored ones are kept
                        Dim tempActors As List(Of classActors) = getActorsFromJson(singleSerie.id)
                        .actors = If(tempActors, singleSerie.actors)

                        'XPATH reads genre attribute from single serie elements, so I put it back in the new inserted serie.
                        .genre = tempSerie.genre

                        'episodes*************************

                        ''merge other info from first "loading"
                        Dim tempEpisodeList As List(Of Episode) = getEpisodeListFromJson(singleSerie.id)

                        ' When the episode list fails, tempSerie.episodes is not assigned here, so
                        ' the stored episodes are not carried over by this step.
                        If Not IsNothing(tempEpisodeList) Then

                            ' Every stored episode is compared with every fetched one by id. The
                            ' fetched list later replaces the stored one, so a stored episode no
                            ' longer listed online is dropped. If the stored serie has no
                            ' episodes, this loop body never runs and the fetched episodes get no
                            ' viewed, comments or filePath values here.
                            For Each singleExistingEpisode In singleSerie.episodes

                                For Each singleNewEpisode In tempEpisodeList

                                    If singleExistingEpisode.id = singleNewEpisode.id Then
                                        'preserving user values
                                        If singleExistingEpisode.lastUpdated < singleNewEpisode.lastUpdated Then
                                            'got here if last updated serie is older than last updated episode serie

                                            Dim updatedEp As Episode = mergeExtraEpisodeFromJson(singleNewEpisode)
                                            ' On a failed merge the details stay as the empty
                                            ' strings set by getEpisodeListFromJson, and
                                            ' lastUpdated is set to "1", a value below the online
                                            ' one, so the next update sees this episode as older
                                            ' and tries the merge again.
                                            If Not IsNothing(updatedEp) Then
                                                singleNewEpisode.guestStars = updatedEp.guestStars
                                                singleNewEpisode.directors = updatedEp.directors
                                                singleNewEpisode.writers = updatedEp.writers
                                                singleNewEpisode.filename = updatedEp.filename
                                                singleNewEpisode.imdbId = updatedEp.imdbId
                                                singleNewEpisode.siteRating = updatedEp.siteRating
                                                singleNewEpisode.siteRatingCount = updatedEp.siteRatingCount
                                                singleNewEpisode.overview = updatedEp.overview
                                            Else
                                                singleNewEpisode.lastUpdated = "1"
                                                showError("4", "Nothing returned from mergeExtraEpisodeFrom Json - In bWorker_updateDatabase.doWork")

                                            End If

                                        Else
                                            'if same (or older?!?!), keep current value
                                            singleNewEpisode.guestStars = singleExistingEpisode.guestStars
                                            singleNewEpisode.directors = singleExistingEpisode.directors
                                            singleNewEpisode.writers = singleExistingEpisode.writers
                                            singleNewEpisode.filename = singleExistingEpisode.filename
                                            singleNewEpisode.imdbId = singleExistingEpisode.imdbId
                                            singleNewEpisode.siteRating = singleExistingEpisode.siteRating
                                            singleNewEpisode.siteRatingCount = singleExistingEpisode.siteRatingCount
                                            singleNewEpisode.overview = singleExistingEpisode.overview

                                        End If

                                        ' Viewed state, comments and file path come from the
                                        ' stored episode whenever the ids match, whichever branch
                                        ' ran above.
                                        singleNewEpisode.viewed = singleExistingEpisode.viewed
                                        singleNewEpisode.comments = singleExistingEpisode.comments
                                        singleNewEpisode.filePath = singleExistingEpisode.filePath

                                    Else
                                        ' check if episode exist in thetvdb (user added?)
                                        Dim keepChecking As Boolean = False
                                        ' A fetched episode whose id appears nowhere in the stored
                                        ' list is new; it gets default user values, with season 0
                                        ' episodes marked viewed as in the add worker.
                                        For Each singleSerieEpisodeOriginal In singleSerie.episodes
                                            If singleSerieEpisodeOriginal.id = singleNewEpisode.id Then keepChecking = True
                                        Next

                                        If keepChecking = False Then
                                            If singleNewEpisode.airedSeason <> 0 Then
                                                singleNewEpisode.viewed = "false"
                                                singleNewEpisode.comments = ""
                                                singleNewEpisode.filePath = ""
                                            Else
                                                singleNewEpisode.viewed = "true"
                                                singleNewEpisode.comments = ""
                                                singleNewEpisode.filePath = ""
                                            End If
                                        End If
                                    End If
                                Next

                            Next
                            tempSerie.episodes = tempEpisodeList

                        End If


                        'BANNERS TO BE CHECKED AFTER WRITING THE XML

                        'Serie data must be Update before this check is made 
                        If singleSerie.banner <> tempSerie.banner Then
                            'banner path are different, try to check if banner still exist in file, thene remove it.
                            If tempSerie.banner <> "" Then
                                ' The old banner file is removed only when the fetched banner name
                                ' is non-empty and differs from the stored one; both paths pass
                                ' through bannerLocalPath, and a Nothing path skips the delete.
                                Dim oldBannerPath As String = bannerLocalPath(singleSerie.id, singleSerie.banner)
                                If Not IsNothing(oldBannerPath) AndAlso IO.File.Exists(oldBannerPath) Then
                                    My.Computer.FileSystem.DeleteFile(oldBannerPath)
                                End If
                            End If

                            'download new banner
                            Try
                                ' A path outside the serie folder or a failed download ends in the
                                ' Catch, which clears the banner so the saved serie names no file.
                                Dim newBannerPath As String = bannerLocalPath(singleSerie.id, tempSerie.banner)
                                If IsNothing(newBannerPath) Then Throw New IO.IOException("Banner path outside series folder")
                                Dim wClient As New Net.WebClient
                                My.Computer.FileSystem.CreateDirectory(IO.Path.GetDirectoryName(newBannerPath))
                                wClient.DownloadFile(bannerUrl & tempSerie.banner, newBannerPath)
                                wClient.Dispose()

                            Catch ex As Exception
                                tempSerie.banner = ""
                            End Try

                        End If

                    End With

                    ' Only series found newer online reach writeSerieToXml; the others stay as
                    ' stored.
                    writeSerieToXml(tempSerie)

                End If
            End If



            localCounter += 1
            ' Percentage after each serie; example: the 3rd of 8 series gives 37.5, which CInt
            ' rounds to the even 38.
            bWorker_updateDatabase.ReportProgress(CInt(localCounter / seriesList.Count * 100))


        Next


    End Sub

    ''' <summary>
    ''' Shows the wait text read from the language file followed by the percentage, and moves the
    ''' progress bar to the reported value.
    ''' </summary>
    Private Sub bWorker_updateDatabaseProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bWorker_updateDatabase.ProgressChanged
        formMain.lbl_wait.Text = readLineTextFile(langPath, 17) & " " & e.ProgressPercentage.ToString & "%"

        formMain.prg_wait.Refresh()
        formMain.prg_wait.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' The same setting checked in DoWork decides whether the collected list is shown in
    ''' formSeriesUpdated or discarded. After that the wait panel is hidden, the series array is
    ''' reloaded, the filters are redrawn and the list-drawing worker is started, in that order.
    ''' </summary>
    Private Sub bWorker_updateDatabaseWorkCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bWorker_updateDatabase.RunWorkerCompleted
        If readLineTextFile(fileConfig, 26).ToLower = "true" Then
            formSeriesUpdated.Show()
        Else
            tempSeriesUpdated.Clear()
        End If


        formMain.panel_wait.Hide()
        formMain.flp_showHide.Show()

        loadSeriesArray()
        drawFiltersPanel()
        bWorker_drawSeriesList.RunWorkerAsync()
    End Sub
#End Region

#Region "Add Serie"
    ''' <summary>
    ''' Carries the serie fetched by addSerie into the add worker; addSerie sets it before starting
    ''' the worker, and DoWork reads it throughout.
    ''' </summary>
    Public tempAddSerie As New Serie

    ''' <summary>
    ''' Fetches the serie record on the calling thread, closes the add dialog, swaps the main form
    ''' to its wait panel and then starts the add worker, which does the slower episode and banner
    ''' downloads. A Nothing result is passed on and handled inside the worker.
    ''' </summary>
    Public Sub addSerie(ByVal serieId As String)
        tempAddSerie = getSerieFromJson(serieId)
        form_addSeries.Close()
        formMain.panel_wait.Show()
        formMain.flp_showHide.Hide()
        formMain.flp_rightSide.Hide()
        bWorker_addSerie.RunWorkerAsync()
    End Sub

    Public WithEvents bWorker_addSerie As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Builds the full serie (episode list, actors, per-episode details, user defaults and banner)
    ''' and then saves it with writeSerieToXml. Progress is reported once per episode while the
    ''' details are merged.
    ''' </summary>
    Private Sub bWorker_addSerieDoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bWorker_addSerie.DoWork
        formMain.prg_wait.Value = 0
        bWorker_addSerie.WorkerReportsProgress = True
        Dim localCounter As Integer = 0


        ' Stops without saving when the serie or the episode list is Nothing, before either is
        ' read. Actors that cannot be fetched leave Nothing, which is saved as an empty Actor.
        Dim tempEpisodeList As List(Of Episode) = If(IsNothing(tempAddSerie), Nothing, getEpisodeListFromJson(tempAddSerie.id))

        If IsNothing(tempAddSerie) Or IsNothing(tempEpisodeList) Then
            MsgBox("Failed to save serie")
            Exit Sub
        End If

        Dim actorsList As List(Of classActors) = getActorsFromJson(tempAddSerie.id)

        tempAddSerie.episodes = tempEpisodeList

        tempAddSerie.actors = actorsList


        With tempAddSerie
            'Setting variables for UserData
            .arquived = "false"
            .userLink1 = ""
            .userLink2 = ""
            .comments = ""
            .seriesPath = ""

        End With

        ' Each episode costs one details request. Example: with 20 episodes the bar reports 5, 10
        ' and so on up to 100 percent.
        For Each ep In tempAddSerie.episodes
            'Incrementing counter for progress bar

            localCounter += 1
            bWorker_addSerie.ReportProgress(CInt(localCounter / tempAddSerie.episodes.Count * 100))
            'Updating single episode
            Dim updatedEp As Episode
            ' On success mergeExtraEpisodeFromJson returns the same object it was given, and on
            ' failure the episode is kept without its details, so the viewed, comments and filePath
            ' values set below land on the episode stored in tempAddSerie.episodes.
            updatedEp = If(mergeExtraEpisodeFromJson(ep), ep)

            'Setting variables for UserData
            If updatedEp.airedSeason = "0" Then
                'Season Zero, I set the viewed to true
                updatedEp.viewed = "true"
                updatedEp.comments = ""
                updatedEp.filePath = ""
            Else
                'Not season zero, I set it to false
                updatedEp.viewed = "false"
                updatedEp.comments = ""
                updatedEp.filePath = ""
            End If


        Next


        'DOWNLOAD BANNER


        'First, Delete current banner if any (to be on the safe side)
        If tempAddSerie.banner <> "" Then
            ' Deletes any file already at the banner's local path, so a serie that is added again
            ' downloads a fresh copy.
            Dim oldBannerPath As String = bannerLocalPath(tempAddSerie.id, tempAddSerie.banner)
            If Not IsNothing(oldBannerPath) AndAlso IO.File.Exists(oldBannerPath) Then
                My.Computer.FileSystem.DeleteFile(oldBannerPath)
            End If
        End If


        'download new banner
        Try
            ' A path outside the serie folder or a failed download ends in the Catch, and the
            ' serie is then saved with an empty banner.
            Dim newBannerPath As String = bannerLocalPath(tempAddSerie.id, tempAddSerie.banner)
            If IsNothing(newBannerPath) Then Throw New IO.IOException("Banner path outside series folder")
            Dim wClient As New Net.WebClient
            My.Computer.FileSystem.CreateDirectory(IO.Path.GetDirectoryName(newBannerPath))
            wClient.DownloadFile(bannerUrl & tempAddSerie.banner, newBannerPath)
            wClient.Dispose()

        Catch ex As Exception
            tempAddSerie.banner = ""

        End Try

        writeSerieToXml(tempAddSerie)

    End Sub

    ''' <summary>
    ''' Works like the update progress handler but shows its own text from the language file.
    ''' </summary>
    Private Sub bWorker_addSerieProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bWorker_addSerie.ProgressChanged
        formMain.lbl_wait.Text = readLineTextFile(langPath, 40) & " " & e.ProgressPercentage.ToString & "%"
        formMain.prg_wait.Refresh()
        formMain.prg_wait.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Also runs after DoWork exits early on a failed fetch, so the wait panel is hidden and the
    ''' list redrawn in that case too.
    ''' </summary>
    Private Sub bWorker_addSerieWorkCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bWorker_addSerie.RunWorkerCompleted
        formMain.panel_wait.Hide()
        formMain.flp_showHide.Show()
        loadSeriesArray()
        drawFiltersPanel()
        bWorker_drawSeriesList.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Searches series by name and returns one serieName per hit, with missing fields as empty
    ''' strings. The name is URL-escaped and Nothing becomes an empty query. Nothing is returned
    ''' when no token can be had, or when the request or parse fails, the second case after
    ''' showError.
    ''' </summary>
    Public Function getSeriesByName(varSerieName As String) As List(Of serieName)
        If apiToken = "" Then apiToken = getToken()

        If apiToken = "" Then
            Return Nothing
        End If

        Dim strUrl As String = apiUrl & "/search/series?name=" & Uri.EscapeDataString(If(varSerieName, ""))
        Dim strAuth As String = "Bearer " & apiToken
        Dim wClient As New Net.WebClient

        Try
            wClient.Headers("content-type") = "application/json"
            wClient.Headers("Authorization") = strAuth
            Dim returnstring As Byte() = wClient.DownloadData(strUrl)

            Dim jsonList As JObject = JObject.Parse(System.Text.Encoding.UTF8.GetString(returnstring))

            Dim tempListSerieName As New List(Of serieName)

            ' A reply without a data array makes the For Each throw, and the Catch turns that into
            ' Nothing.
            For Each singleSerie As JObject In jsonList.SelectToken("data")
                Dim serie As New serieName


                serie.banner = singleSerie.SelectToken("banner")
                If IsNothing(serie.banner) Then serie.banner = ""

                serie.firstAired = singleSerie.SelectToken("firstAired")
                If IsNothing(serie.firstAired) Then serie.firstAired = ""

                serie.id = singleSerie.SelectToken("id")
                If IsNothing(serie.id) Then serie.id = ""

                serie.network = singleSerie.SelectToken("network")
                If IsNothing(serie.network) Then serie.network = ""

                serie.overview = singleSerie.SelectToken("overview")
                If IsNothing(serie.overview) Then serie.overview = ""

                serie.seriesName = singleSerie.SelectToken("seriesName")
                If IsNothing(serie.seriesName) Then serie.seriesName = ""

                serie.status = singleSerie.SelectToken("status")
                If IsNothing(serie.status) Then serie.status = ""

                tempListSerieName.Add(serie)

            Next

            wClient.Dispose()

            Return tempListSerieName

        Catch ex As Exception
            showError("999", ex)
            Return Nothing
        End Try
    End Function

#End Region

End Module
