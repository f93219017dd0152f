' Loads the per-series XML files under data\series into the shared in-memory list, writes one
' series back to its XML file, and looks series and episodes up in that list. It also reads or
' replaces single lines of plain text files. loadSeriesArray rebuilds seriesList from disk, and
' getSerie and getEpisode then search it. writeSerieToXml emits the Data/Series/Actor/Episode
' layout that the loader parses, using the lower-camel element names the loader tries first. When
' those names are absent, the loader falls back to an alternate naming (capitalised or
' underscored) for most fields. The loader, the error log and the line helpers catch their own
' exceptions and pass them to visuals.showError with a code string.
Imports Newtonsoft.Json
Imports System.IO
Imports System.Xml

''' <summary>
''' Members of a Module are shared, so seriesList and the three selection properties are one
''' program-wide state that every caller reads and changes.
''' </summary>
Module fileCommand

    ''' <summary>
    ''' The list is created once and cleared, never replaced, by loadSeriesArray, so references to
    ''' the list itself stay valid across reloads. Serie objects previously obtained from it are not
    ''' the ones in the rebuilt list.
    ''' </summary>
    Property seriesList As New List(Of Serie)
    Property selectedSerieId As String
    Property selectedSeason As String
    Property selectedEpisode As String

    ''' <summary>
    ''' Empties seriesList, then adds one Serie per folder under data\series whose XML file parses
    ''' without an exception. A folder whose file fails to parse is reported and left out, and the
    ''' loop goes on to the next folder.
    ''' </summary>
    Public Sub loadSeriesArray()
        seriesList.Clear()
        Dim startPathLength As Byte
        ' The length of the "<startup>\data\series\" prefix is used below to cut each full folder
        ' path down to the bare folder name.
        startPathLength = (Application.StartupPath & "\data\series\").Length

        ' Directory.GetDirectories throws if data\series does not exist, and this call sits
        ' outside any Try, so that exception reaches the caller.
        For Each dir As String In Directory.GetDirectories(Application.StartupPath + "\data\series\")
            Dim tmpSerieXml As String
            ' Builds "folder\folderName.xml". For example, "<startup>\data\series\12345" becomes
            ' "<startup>\data\series\12345\12345.xml", so the XML file must be named after its own
            ' folder.
            tmpSerieXml = dir + "\" + dir.Substring(startPathLength) + ".xml"
            ' A folder without that file is skipped without any message.
            If File.Exists(tmpSerieXml) Then
                Dim newSerie As New Serie
                Dim rdr As XmlReader
                ' The reader is created before the Try, and both the success path and the Catch
                ' close it, so it is not left open on a parse error.
                rdr = XmlReader.Create(tmpSerieXml)
                Try
                    ' XElement.Load reads the whole document at once, and the root's name is never
                    ' checked. Only the root's direct children are looked at, by their element
                    ' name.
                    Dim xmlSerie As XElement = XElement.Load(rdr)
                    Dim nodes As IEnumerable(Of XElement) = xmlSerie.Elements()
                    For Each node As XElement In nodes
                        ' The comparison is case-sensitive, so only children named exactly
                        ' "Series", "Actor" or "Episode" are used, and any other child is ignored.
                        If node.Name.ToString = "Series" Then
                            ' The id has no fallback name. If <id> is missing, newSerie.id is
                            ' Nothing, and VB then concatenates it as empty text in the error
                            ' message below.
                            newSerie.id = node.<id>.Value
                            ' Pattern used for most fields: the lower-camel element wins if
                            ' present, otherwise the alternate name is read. Because VB compares a
                            ' Nothing string as equal to "", a field missing under both names ends
                            ' up as "". Example: a node with only <SeriesName>X</SeriesName> gives
                            ' seriesName "X".
                            If IsNothing(node.<seriesName>.Value) Then
                                If node.<SeriesName>.Value <> "" Then
                                    newSerie.seriesName = node.<SeriesName>.Value
                                Else
                                    newSerie.seriesName = ""
                                End If
                            Else
                                If node.<seriesName>.Value <> "" Then
                                    newSerie.seriesName = node.<seriesName>.Value
                                Else
                                    newSerie.seriesName = ""
                                End If

                            End If
                            If node.<banner>.Value <> "" Then
                                ' When the banner value is exactly "<id>.jpg" and that file exists
                                ' in the series folder, the file is deleted and any deletion error
                                ' is swallowed. The banner text itself is still kept on the next
                                ' line.
                                If node.<banner>.Value = newSerie.id + ".jpg" And File.Exists(Application.StartupPath + "\data\series\" + newSerie.id + "\" + newSerie.id + ".jpg") Then
                                    Try
                                        My.Computer.FileSystem.DeleteFile(Application.StartupPath + "\data\series\" + newSerie.id + "\" + newSerie.id + ".jpg")
                                    Catch ex As Exception

                                    End Try
                                End If
                                newSerie.banner = node.<banner>.Value
                            Else
                                newSerie.banner = ""
                            End If
                            If IsNothing(node.<status>.Value) Then
                                If node.<Status>.Value <> "" Then
                                    newSerie.status = node.<Status>.Value
                                Else
                                    newSerie.status = ""
                                End If
                            Else
                                If node.<status>.Value <> "" Then
                                    newSerie.status = node.<status>.Value
                                Else
                                    newSerie.status = ""
                                End If
                            End If
                            If IsNothing(node.<firstAired>.Value) Then
                                If node.<FirstAired>.Value <> "" Then
                                    newSerie.firstAired = node.<FirstAired>.Value
                                Else
                                    newSerie.firstAired = ""
                                End If
                            Else
                                If node.<firstAired>.Value <> "" Then
                                    newSerie.firstAired = node.<firstAired>.Value
                                Else
                                    newSerie.firstAired = ""
                                End If
                            End If
                            If IsNothing(node.<network>.Value) Then
                                If node.<Network>.Value <> "" Then
                                    newSerie.network = node.<Network>.Value
                                Else
                                    newSerie.network = ""
                                End If
                            Else
                                If node.<network>.Value <> "" Then
                                    newSerie.network = node.<network>.Value
                                Else
                                    newSerie.network = ""
                                End If
                            End If
                            If IsNothing(node.<runtime>.Value) Then
                                If node.<Runtime>.Value <> "" Then
                                    newSerie.runtime = node.<Runtime>.Value
                                Else
                                    newSerie.runtime = ""
                                End If
                            Else
                                If node.<runtime>.Value <> "" Then
                                    newSerie.runtime = node.<runtime>.Value
                                Else
                                    newSerie.runtime = ""
                                End If
                            End If
                            If IsNothing(node.<overview>.Value) Then
                                If node.<Overview>.Value <> "" Then
                                    newSerie.overview = node.<Overview>.Value
                                Else
                                    newSerie.overview = ""
                                End If
                            Else
                                If node.<overview>.Value <> "" Then
                                    newSerie.overview = node.<overview>.Value
                                Else
                                    newSerie.overview = ""
                                End If
                            End If
                            ' The fallback here is the all-lowercase <lastupdated>, not a
                            ' capitalised name.
                            If IsNothing(node.<lastUpdated>.Value) Then
                                If node.<lastupdated>.Value <> "" Then
                                    newSerie.lastUpdated = node.<lastupdated>.Value
                                Else
                                    newSerie.lastUpdated = ""
                                End If
                            Else
                                If node.<lastUpdated>.Value <> "" Then
                                    newSerie.lastUpdated = node.<lastUpdated>.Value
                                Else
                                    newSerie.lastUpdated = ""
                                End If
                            End If
                            ' The fallback names for the air day and time use underscores,
                            ' <Airs_DayOfWeek> and <Airs_Time>.
                            If IsNothing(node.<airsDayOfWeek>.Value) Then
                                If node.<Airs_DayOfWeek>.Value <> "" Then
                                    newSerie.airsDayOfWeek = node.<Airs_DayOfWeek>.Value
                                Else
                                    newSerie.airsDayOfWeek = ""
                                End If
                            Else
                                If node.<airsDayOfWeek>.Value <> "" Then
                                    newSerie.airsDayOfWeek = node.<airsDayOfWeek>.Value
                                Else
                                    newSerie.airsDayOfWeek = ""
                                End If
                            End If
                            If IsNothing(node.<airsTime>.Value) Then
                                If node.<Airs_Time>.Value <> "" Then
                                    newSerie.airsTime = node.<Airs_Time>.Value
                                Else
                                    newSerie.airsTime = ""
                                End If
                            Else
                                If node.<airsTime>.Value <> "" Then
                                    newSerie.airsTime = node.<airsTime>.Value
                                Else
                                    newSerie.airsTime = ""
                                End If
                            End If
                            If IsNothing(node.<rating>.Value) Then
                                If node.<Rating>.Value <> "" Then
                                    newSerie.rating = node.<Rating>.Value
                                Else
                                    newSerie.rating = ""
                                End If
                            Else
                                If node.<rating>.Value <> "" Then
                                    newSerie.rating = node.<rating>.Value
                                Else
                                    newSerie.rating = ""
                                End If
                            End If
                            ' Falls back to <IMDB_ID> when <imdbId> is absent.
                            If IsNothing(node.<imdbId>.Value) Then
                                If node.<IMDB_ID>.Value <> "" Then
                                    newSerie.imdbId = node.<IMDB_ID>.Value
                                Else
                                    newSerie.imdbId = ""
                                End If
                            Else
                                If node.<imdbId>.Value <> "" Then
                                    newSerie.imdbId = node.<imdbId>.Value
                                Else
                                    newSerie.imdbId = ""
                                End If
                            End If
                            ' siteRating has no alternate name. Both tested branches read the same
                            ' element, so a missing element gives "".
                            If Not IsNothing(node.<siteRating>.Value) Then
                                newSerie.siteRating = node.<siteRating>.Value
                            ElseIf node.<siteRating>.Value <> "" Then
                                newSerie.siteRating = node.<siteRating>.Value
                            Else
                                newSerie.siteRating = ""
                            End If
                            ' The fallback for the rating count is <RatingCount>, not
                            ' <SiteRatingCount>.
                            If IsNothing(node.<siteRatingCount>.Value) Then
                                If node.<RatingCount>.Value <> "" Then
                                    newSerie.siteRatingCount = node.<RatingCount>.Value
                                Else
                                    newSerie.siteRatingCount = ""
                                End If
                            Else
                                If node.<siteRatingCount>.Value <> "" Then
                                    newSerie.siteRatingCount = node.<siteRatingCount>.Value
                                Else
                                    newSerie.siteRatingCount = ""
                                End If
                            End If
                            If IsNothing(node.<genre>.Value) Then
                                If node.<Genre>.Value <> "" Then
                                    newSerie.genre = node.<Genre>.Value
                                Else
                                    newSerie.genre = ""
                                End If
                            Else
                                If node.<genre>.Value <> "" Then
                                    newSerie.genre = node.<genre>.Value
                                Else
                                    newSerie.genre = ""
                                End If
                            End If
                            ' arquived is lowercased on load, so "True" becomes "true". Code
                            ' comparing it against lowercase text therefore works whatever case
                            ' the file used.
                            If node.<arquived>.Value <> "" Then
                                newSerie.arquived = node.<arquived>.Value.ToLower
                            Else
                                newSerie.arquived = ""
                            End If
                            ' userLink1, userLink2, comments and seriesPath have no alternate
                            ' names. A missing or empty element gives "".
                            If node.<userLink1>.Value <> "" Then
                                newSerie.userLink1 = node.<userLink1>.Value
                            Else
                                newSerie.userLink1 = ""
                            End If
                            If node.<userLink2>.Value <> "" Then
                                newSerie.userLink2 = node.<userLink2>.Value
                            Else
                                newSerie.userLink2 = ""
                            End If

                            If node.<comments>.Value <> "" Then
                                newSerie.comments = node.<comments>.Value
                            Else
                                newSerie.comments = ""
                            End If
                            If node.<seriesPath>.Value <> "" Then
                                newSerie.seriesPath = node.<seriesPath>.Value
                            Else
                                newSerie.seriesPath = ""
                            End If
                        End If
                        ' Each Actor child becomes one classActors appended to newSerie.actors, in
                        ' document order.
                        If node.Name.ToString = "Actor" Then
                            Dim tmpActor As New classActors
                            ' Actor fields are only assigned when their element exists. A missing
                            ' element leaves that field at whatever value classActors starts with,
                            ' rather than "".
                            If Not IsNothing(node.<actorId>.Value) Then
                                If node.<actorId>.Value <> "" Then
                                    tmpActor.id = node.<actorId>.Value
                                Else
                                    tmpActor.id = ""
                                End If
                            End If

                            If Not IsNothing(node.<actorName>.Value) Then
                                If node.<actorName>.Value <> "" Then
                                    tmpActor.name = node.<actorName>.Value
                                Else
                                    tmpActor.name = ""
                                End If
                            End If

                            If Not IsNothing(node.<actorRole>.Value) Then
                                If node.<actorRole>.Value <> "" Then
                                    tmpActor.role = node.<actorRole>.Value
                                Else
                                    tmpActor.role = ""
                                End If
                            End If

                            If Not IsNothing(node.<actorImage>.Value) Then
                                If node.<actorImage>.Value <> "" Then
                                    tmpActor.image = node.<actorImage>.Value
                                Else
                                    tmpActor.image = ""
                                End If
                            End If
                            ' Added even when every field was missing, so the empty <Actor/> that
                            ' writeSerieToXml emits for a Nothing actor list loads back as one
                            ' actor with default fields.
                            newSerie.actors.Add(tmpActor)
                        End If
                        ' Each Episode child becomes one Episode appended to newSerie.episodes, in
                        ' document order.
                        If node.Name.ToString = "Episode" Then
                            Dim tmpEpisode As New Episode
                            ' Season falls back to <SeasonNumber>. When both are missing or empty,
                            ' the season becomes "0", which also switches on the forced "viewed"
                            ' rule further down.
                            If IsNothing(node.<airedSeason>.Value) Then
                                If node.<SeasonNumber>.Value <> "" Then
                                    tmpEpisode.airedSeason = node.<SeasonNumber>.Value
                                Else
                                    tmpEpisode.airedSeason = "0"
                                End If
                            Else
                                If node.<airedSeason>.Value <> "" Then
                                    tmpEpisode.airedSeason = node.<airedSeason>.Value
                                Else
                                    tmpEpisode.airedSeason = "0"
                                End If
                            End If
                            ' Three outcomes. A missing element gives "0"; a non-empty value is
                            ' copied. An empty element gives "0" only when the season is "0" and
                            ' otherwise leaves absoluteNumber unassigned.
                            If Not IsNothing(node.<absoluteNumber>.Value) Then
                                If node.<absoluteNumber>.Value <> "" Then
                                    tmpEpisode.absoluteNumber = node.<absoluteNumber>.Value
                                ElseIf tmpEpisode.airedSeason = "0" Then
                                    tmpEpisode.absoluteNumber = "0"
                                End If
                            Else
                                tmpEpisode.absoluteNumber = "0"
                            End If

                            ' Falls back to <EpisodeNumber>; the result stays a string. getEpisode
                            ' later matches it by exact text, so "01" and "1" are different.
                            If IsNothing(node.<airedEpisodeNumber>.Value) Then
                                If node.<EpisodeNumber>.Value <> "" Then
                                    tmpEpisode.airedEpisodeNumber = node.<EpisodeNumber>.Value
                                Else
                                    tmpEpisode.airedEpisodeNumber = ""
                                End If
                            Else
                                If node.<airedEpisodeNumber>.Value <> "" Then
                                    tmpEpisode.airedEpisodeNumber = node.<airedEpisodeNumber>.Value
                                Else
                                    tmpEpisode.airedEpisodeNumber = ""
                                End If
                            End If
                            If IsNothing(node.<episodeName>.Value) Then
                                If node.<EpisodeName>.Value <> "" Then
                                    tmpEpisode.episodeName = node.<EpisodeName>.Value
                                Else
                                    tmpEpisode.episodeName = ""
                                End If
                            Else
                                If node.<episodeName>.Value <> "" Then
                                    tmpEpisode.episodeName = node.<episodeName>.Value
                                Else
                                    tmpEpisode.episodeName = ""
                                End If
                            End If
                            If IsNothing(node.<firstAired>.Value) Then
                                If node.<FirstAired>.Value <> "" Then
                                    tmpEpisode.firstAired = node.<FirstAired>.Value
                                Else
                                    tmpEpisode.firstAired = ""
                                End If
                            Else
                                If node.<firstAired>.Value <> "" Then
                                    tmpEpisode.firstAired = node.<firstAired>.Value
                                Else
                                    tmpEpisode.firstAired = ""
                                End If
                            End If

                            ' The episode id has no alternate name. A missing or empty element
                            ' gives "".
                            If node.<id>.Value <> "" Then
                                tmpEpisode.id = node.<id>.Value
                            Else
                                tmpEpisode.id = ""
                            End If
                            If IsNothing(node.<lastUpdated>.Value) Then
                                If node.<lastupdated>.Value <> "" Then
                                    tmpEpisode.lastUpdated = node.<lastupdated>.Value
                                Else
                                    tmpEpisode.lastUpdated = ""
                                End If
                            Else
                                If node.<lastUpdated>.Value <> "" Then
                                    tmpEpisode.lastUpdated = node.<lastUpdated>.Value
                                Else
                                    tmpEpisode.lastUpdated = ""
                                End If
                            End If
                            If IsNothing(node.<overview>.Value) Then
                                If node.<Overview>.Value <> "" Then
                                    tmpEpisode.overview = node.<Overview>.Value
                                Else
                                    tmpEpisode.overview = ""
                                End If
                            Else
                                If node.<overview>.Value <> "" Then
                                    tmpEpisode.overview = node.<overview>.Value
                                Else
                                    tmpEpisode.overview = ""
                                End If
                            End If
                            If IsNothing(node.<guestStars>.Value) Then
                                If node.<GuestStars>.Value <> "" Then
                                    tmpEpisode.guestStars = node.<GuestStars>.Value
                                Else
                                    tmpEpisode.guestStars = ""
                                End If
                            Else
                                If node.<guestStars>.Value <> "" Then
                                    tmpEpisode.guestStars = node.<guestStars>.Value
                                Else
                                    tmpEpisode.guestStars = ""
                                End If
                            End If
                            ' Directors and writers fall back to the singular <Director> and
                            ' <Writer>.
                            If IsNothing(node.<directors>.Value) Then
                                If node.<Director>.Value <> "" Then
                                    tmpEpisode.directors = node.<Director>.Value
                                Else
                                    tmpEpisode.directors = ""
                                End If
                            Else
                                If node.<directors>.Value <> "" Then
                                    tmpEpisode.directors = node.<directors>.Value
                                Else
                                    tmpEpisode.directors = ""
                                End If
                            End If
                            If IsNothing(node.<writers>.Value) Then
                                If node.<Writer>.Value <> "" Then
                                    tmpEpisode.writers = node.<Writer>.Value
                                Else
                                    tmpEpisode.writers = ""
                                End If
                            Else
                                If node.<writers>.Value <> "" Then
                                    tmpEpisode.writers = node.<writers>.Value
                                Else
                                    tmpEpisode.writers = ""
                                End If
                            End If
                            If node.<filename>.Value <> "" Then
                                tmpEpisode.filename = node.<filename>.Value
                            Else
                                tmpEpisode.filename = ""
                            End If
                            ' For imdbId, siteRating, siteRatingCount and filePath, both branches
                            ' read the same element name. The outcome is just the value, or ""
                            ' when the element is missing or empty.
                            If IsNothing(node.<imdbId>.Value) Then
                                If node.<imdbId>.Value <> "" Then
                                    tmpEpisode.imdbId = node.<imdbId>.Value
                                Else
                                    tmpEpisode.imdbId = ""
                                End If
                            Else
                                If node.<imdbId>.Value <> "" Then
                                    tmpEpisode.imdbId = node.<imdbId>.Value
                                Else
                                    tmpEpisode.imdbId = ""
                                End If
                            End If
                            If IsNothing(node.<siteRating>.Value) Then
                                If node.<siteRating>.Value <> "" Then
                                    tmpEpisode.siteRating = node.<siteRating>.Value
                                Else
                                    tmpEpisode.siteRating = ""
                                End If

                            Else
                                If node.<siteRating>.Value <> "" Then
                                    tmpEpisode.siteRating = node.<siteRating>.Value
                                Else
                                    tmpEpisode.siteRating = ""
                                End If
                            End If
                            If IsNothing(node.<siteRatingCount>.Value) Then
                                If node.<siteRatingCount>.Value <> "" Then
                                    tmpEpisode.siteRatingCount = node.<siteRatingCount>.Value
                                Else
                                    tmpEpisode.siteRatingCount = ""
                                End If
                            Else
                                If node.<siteRatingCount>.Value <> "" Then
                                    tmpEpisode.siteRatingCount = node.<siteRatingCount>.Value
                                Else
                                    tmpEpisode.siteRatingCount = ""
                                End If
                            End If
                            ' The viewed text is kept as read here. It is lowercased only when
                            ' written back.
                            If node.<viewed>.Value <> "" Then
                                tmpEpisode.viewed = node.<viewed>.Value
                            Else
                                tmpEpisode.viewed = ""
                            End If
                            ' The string season is compared numerically, so "0" or "00" forces
                            ' viewed to "true" whatever the file said. A season that is not
                            ' numeric makes this comparison throw, which lands in the Catch below
                            ' and leaves the whole serie out.
                            If tmpEpisode.airedSeason = 0 Then
                                tmpEpisode.viewed = "true"
                            End If
                            ' Episode comments fall back to <Comments>, unlike serie comments,
                            ' which have no fallback.
                            If IsNothing(node.<comments>.Value) Then
                                If node.<Comments>.Value <> "" Then
                                    tmpEpisode.comments = node.<Comments>.Value
                                Else
                                    tmpEpisode.comments = ""
                                End If
                            Else
                                If node.<comments>.Value <> "" Then
                                    tmpEpisode.comments = node.<comments>.Value
                                Else
                                    tmpEpisode.comments = ""
                                End If
                            End If
                            If IsNothing(node.<filePath>.Value) Then
                                If node.<filePath>.Value <> "" Then
                                    tmpEpisode.filePath = node.<filePath>.Value
                                Else
                                    tmpEpisode.filePath = ""
                                End If
                            Else
                                If node.<filePath>.Value <> "" Then
                                    tmpEpisode.filePath = node.<filePath>.Value
                                Else
                                    tmpEpisode.filePath = ""
                                End If
                            End If
                            ' The episode is added only after all its fields are set. An exception
                            ' partway through discards the whole serie, not just this episode.
                            newSerie.episodes.Add(tmpEpisode)
                        End If
                    Next
                    ' The reader is closed before the serie is added. A serie therefore reaches
                    ' seriesList only when its whole file was walked without an exception.
                    rdr.Close()
                    seriesList.Add(newSerie)
                Catch ex As Exception
                    ' On any failure the reader is closed and the partly built serie is dropped.
                    ' The message shows whatever id and name had been read before the failure,
                    ' which may be empty.
                    rdr.Close()
                    visuals.showError("0", "Failed to load serie: " + newSerie.id + " - " + newSerie.seriesName + "! Please go into the SO\data\series\ and delete the serie folder!")
                End Try
            End If


        Next

    End Sub
    ''' <summary>
    ''' Rewrites "&lt;startup&gt;\data\series\&lt;id&gt;\&lt;id&gt;.xml" from the given Serie, so
    ''' that loadSeriesArray can read it back under the same folder and file name rule. seriesList
    ''' is not touched here.
    ''' </summary>
    Public Sub writeSerieToXml(serie As Serie)
        ' The old file is deleted before the new one is written, so the writer always starts from
        ' an empty file.
        If File.Exists(Application.StartupPath + "\data\series\" + serie.id + "\" + serie.id + ".xml") Then
            My.Computer.FileSystem.DeleteFile(Application.StartupPath + "\data\series\" + serie.id + "\" + serie.id + ".xml")
        End If
        Dim settings As New XmlWriterSettings()
        settings.Indent = True
        ' Creates the series folder for a serie being saved for the first time. CreateDirectory
        ' does nothing if the folder already exists.
        My.Computer.FileSystem.CreateDirectory(Application.StartupPath + "\data\series\" + serie.id)
        Using writer As XmlWriter = XmlWriter.Create(Application.StartupPath + "\data\series\" + serie.id + "\" + serie.id + ".xml", settings)
            writer.WriteStartDocument()
            ' Root element. The loader ignores its name and reads only its Series, Actor and
            ' Episode children.
            writer.WriteStartElement("Data")
            ' The element names written here are the lower-camel names the loader tries first, so
            ' a saved file never needs the fallback names.
            writer.WriteStartElement("Series")
            writer.WriteElementString("id", serie.id)
            writer.WriteElementString("seriesName", serie.seriesName)
            writer.WriteElementString("banner", serie.banner)
            writer.WriteElementString("status", serie.status)
            writer.WriteElementString("firstAired", serie.firstAired)
            writer.WriteElementString("network", serie.network)
            writer.WriteElementString("runtime", serie.runtime)
            writer.WriteElementString("overview", serie.overview)
            writer.WriteElementString("lastUpdated", serie.lastUpdated)
            writer.WriteElementString("airsDayOfWeek", serie.airsDayOfWeek)
            writer.WriteElementString("airsTime", serie.airsTime)
            writer.WriteElementString("rating", serie.rating)
            writer.WriteElementString("imdbId", serie.imdbId)
            writer.WriteElementString("siteRating", serie.siteRating)
            writer.WriteElementString("siteRatingCount", serie.siteRatingCount)
            writer.WriteElementString("genre", serie.genre)
            writer.WriteElementString("arquived", serie.arquived)
            writer.WriteElementString("userLink1", serie.userLink1)
            writer.WriteElementString("userLink2", serie.userLink2)
            writer.WriteElementString("comments", serie.comments)
            writer.WriteElementString("seriesPath", serie.seriesPath)
            writer.WriteEndElement()
            ' With a Nothing actor list, one empty <Actor/> is written. Reloading that file yields
            ' one actor with default fields instead of an empty list.
            If Not IsNothing(serie.actors) Then
                For Each actor As classActors In serie.actors
                    writer.WriteStartElement("Actor")
                    writer.WriteElementString("actorId", actor.id)
                    writer.WriteElementString("actorName", actor.name)
                    writer.WriteElementString("actorRole", actor.role)
                    writer.WriteElementString("actorImage", actor.image)
                    writer.WriteEndElement()
                Next
            Else
                writer.WriteStartElement("Actor")
                writer.WriteEndElement()
            End If

            ' serie.episodes is read without a Nothing check, so the caller must pass a Serie
            ' whose episodes list exists. Otherwise the exception leaves the file partly written.
            For Each episode In serie.episodes
                writer.WriteStartElement("Episode")
                writer.WriteElementString("absoluteNumber", episode.absoluteNumber)
                writer.WriteElementString("airedEpisodeNumber", episode.airedEpisodeNumber)
                writer.WriteElementString("airedSeason", episode.airedSeason)
                writer.WriteElementString("episodeName", episode.episodeName)
                writer.WriteElementString("firstAired", episode.firstAired)
                writer.WriteElementString("id", episode.id)
                writer.WriteElementString("lastUpdated", episode.lastUpdated)
                writer.WriteElementString("overview", episode.overview)
                writer.WriteElementString("guestStars", episode.guestStars)
                writer.WriteElementString("directors", episode.directors)
                writer.WriteElementString("writers", episode.writers)
                writer.WriteElementString("filename", episode.filename)
                writer.WriteElementString("imdbId", episode.imdbId)
                writer.WriteElementString("siteRating", episode.siteRating)
                writer.WriteElementString("siteRatingCount", episode.siteRatingCount)
                ' viewed is lowercased on save, so it must not be Nothing. For example, "True" is
                ' stored as "true".
                writer.WriteElementString("viewed", episode.viewed.ToLower)
                writer.WriteElementString("comments", episode.comments)
                writer.WriteElementString("filePath", episode.filePath)
                writer.WriteEndElement()
            Next
            ' Closes the Data root opened at the start. Series, Actor and Episode were each closed
            ' right after their children.
            writer.WriteEndElement()
            writer.WriteEndDocument()
            writer.Close()
        End Using


    End Sub
    ''' <summary>
    ''' Linear search of seriesList by exact id text. It returns the first match, or Nothing when
    ''' the id is not loaded, so callers must check for Nothing.
    ''' </summary>
    Public Function getSerie(serieId As String) As Serie
        For Each serie As Serie In seriesList
            If serieId = serie.id Then
                Return serie
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Finds the serie by id, then the first episode whose airedEpisodeNumber and airedSeason equal
    ''' the given strings exactly. For example, season "1" and episode "3" do not match a stored
    ''' "01"/"03". It returns Nothing when no serie or episode matches.
    ''' </summary>
    Public Function getEpisode(serieId As String, seasonNumber As String, episodeNumber As String) As Episode
        For Each serie As Serie In seriesList
            If serie.id = serieId Then
                For Each episode In serie.episodes
                    If episode.airedEpisodeNumber = episodeNumber And episode.airedSeason = seasonNumber Then
                        Return episode
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Appends errorStr as one line to data\errorLog.txt, creating the file if needed. Failures are
    ''' passed to visuals.showError with code "1" rather than thrown, so logging never stops the
    ''' caller.
    ''' </summary>
    Public Sub writeErrorLog(errorStr As String)
        Try
            ' The True argument opens the file for appending, so earlier log lines are kept.
            Dim tw As New StreamWriter(Application.StartupPath + "\data\errorLog.txt", True)
            tw.WriteLine(errorStr)
            tw.Close()
        Catch ex As Exception
            visuals.showError("1", ex)
        End Try
    End Sub
    Public Function readLineTextFile(ByVal path As String, ByVal line As Byte) As String
        Try
            Dim str As String = ""
            Dim linecount As Byte
            linecount = 1
            Using sr As StreamReader = New StreamReader(path)
                While Not sr.EndOfStream
                    str = sr.ReadLine()
                    ' linecount starts at 1 and only advances on lines that are not the wanted
                    ' one. The Return inside Using still disposes the reader.
                    If linecount = line Then
                        Return str
                    Else
                        linecount += 1
                    End If

                End While
            End Using
        Catch ex As Exception
            visuals.showError("3", ex)
        End Try
        ' Reached when no line matched or an exception was caught, so callers cannot tell an empty
        ' line from a missing one.
        Return ""
    End Function
    ''' <summary>
    ''' Replaces the line at a 1-based position and rewrites the whole file with the same number of
    ''' lines. It cannot add a line past the end.
    ''' </summary>
    Public Sub writeLineTextFile(ByVal path As String, ByVal line As Byte, ByVal str As String)
        Try
            Dim fileData() As String = IO.File.ReadAllLines(path)
            ' line - 1 converts the 1-based position to an array index. A line of 0 or past the
            ' last line throws here, before the write, so the file is left unchanged and the error
            ' goes to showError with code "2".
            fileData(line - 1) = str
            File.WriteAllLines(path, fileData)
        Catch ex As Exception
            visuals.showError("2", ex)
        End Try

    End Sub
    ''' <summary>
    ''' True when data\SO2017.cfg exists and holds the 26 lines the program reads.
    ''' </summary>
    Public Function checkConfigFile() As Boolean
        Dim configPath As String = Application.StartupPath & "\data\SO2017.cfg"
        ' AndAlso skips reading the file when it is missing. A file with more than 26 lines also
        ' passes.
        Return File.Exists(configPath) AndAlso File.ReadAllLines(configPath).Length >= 26
    End Function
End Module
