' Stand-in for the online TV database's v2 JSON API (TheTVDB) and its banner host, which cannot be
' reached here. It answers, on 127.0.0.1, every call the program makes, computed from tvdb\tvdb.json
' (series with their actors and episodes) and the images under tvdb\banners\.

''' <summary>
''' Start: mono TvdbServer.exe [port], 8931 by default. Stops with the process.
''' </summary>
Public Module Program
    Public Sub Main(args As String())
        Dim server As New TvdbServer(If(args.Length > 0, CInt(args(0)), 8931))
        server.Start()
        Console.WriteLine("TV database stand-in on " & server.Address)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module

Public Class TvdbServer
    ''' <summary>
    ''' Episodes a page: small, so that a series spans several pages.
    ''' </summary>
    Public Const PageSize As Integer = 3
    Public ReadOnly Address As String
    Private ReadOnly listener As New HttpListener
    Private ReadOnly series As JArray
    Private ReadOnly bannersDir As String
    ''' <summary>
    ''' Each token handed out, with the time it expires: a day after it was made.
    ''' </summary>
    Private ReadOnly tokens As New Dictionary(Of String, Date)

    Public Sub New(port As Integer)
        Dim dataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tvdb")
        series = JArray.Parse(File.ReadAllText(Path.Combine(dataDir, "tvdb.json")))
        bannersDir = Path.GetFullPath(Path.Combine(dataDir, "banners"))
        Address = "http://127.0.0.1:" & port & "/"
        listener.Prefixes.Add(Address)
    End Sub

    Public Sub Start()
        listener.Start()
        Dim serving As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        serving.Start()
    End Sub

    Public Sub [Stop]()
        listener.Stop()
    End Sub

    Private Sub Serve()
        Do While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Try
                Answer(context)
            Catch ex As Exception
                Send(context, 500, New JObject From {{"Error", ex.Message}})
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Headers other than Authorization, such as Accept-Language, which TheTVDB uses to choose the
    ''' language of names and overviews, are never read here.
    ''' </summary>
    Private Sub Answer(context As HttpListenerContext)
        Dim request As HttpListenerRequest = context.Request
        Dim parts As String() = request.Url.AbsolutePath.Trim("/"c).Split("/"c)
        If parts(0) = "banners" Then
            SendFile(context, Path.GetFullPath(Path.Combine(bannersDir, String.Join("/", parts.Skip(1)))))
        ElseIf parts(0) = "login" AndAlso request.HttpMethod = "POST" Then
            Dim body As JObject = JObject.Parse(New StreamReader(request.InputStream).ReadToEnd())
            ' Any non-empty apikey passes and userkey and username are not read, whereas TheTVDB
            ' checks the key against its registered keys and answers 401 for an unknown one.
            If CStr(body("apikey")) = "" Then
                Send(context, 401, New JObject From {{"Error", "API Credentials are incorrect"}})
            Else
                Send(context, 200, NewToken())
            End If
        ElseIf Not Authorized(request.Headers("Authorization")) Then
            Send(context, 401, New JObject From {{"Error", "Not Authorized"}})
        ElseIf parts(0) = "refresh_token" Then
            Send(context, 200, NewToken())
        ElseIf parts(0) = "search" AndAlso parts.Length = 2 AndAlso parts(1) = "series" Then
            Dim name As String = If(request.QueryString("name"), "")
            Dim found = From s In series Where If(CStr(s("seriesName")), "").IndexOf(name, StringComparison.OrdinalIgnoreCase) >= 0
                        Select Pick(s, "banner", "firstAired", "id", "network", "overview", "seriesName", "status")
            Send(context, 200, New JObject From {{"data", New JArray(found)}})
        Else
            Dim item As JToken = Find(parts)
            If item Is Nothing Then
                Send(context, 404, New JObject From {{"Error", "ID: " & parts.Last() & " not found"}})
            ElseIf parts.Length = 3 AndAlso parts(2) = "episodes" Then
                SendPage(context, CType(item, JArray), request.QueryString("page"))
            Else
                Send(context, 200, New JObject From {{"data", item}})
            End If
        End If
    End Sub

    ''' <summary>
    ''' series/{id}, series/{id}/actors, series/{id}/episodes and episodes/{id}; Nothing when unknown.
    ''' </summary>
    Private Function Find(parts As String()) As JToken
        If parts(0) = "episodes" AndAlso parts.Length = 2 Then
            Return series.SelectMany(Function(s) s("episodes")).FirstOrDefault(Function(e) CStr(e("id")) = parts(1))
        End If
        If parts(0) <> "series" Then Return Nothing
        Dim serie As JObject = series.Cast(Of JObject).FirstOrDefault(Function(s) CStr(s("id")) = parts(1))
        If serie Is Nothing OrElse parts.Length > 3 Then Return Nothing
        If parts.Length = 2 Then
            Dim details As JObject = CType(serie.DeepClone(), JObject)
            details.Remove("actors")
            details.Remove("episodes")
            Return details
        End If
        If parts(2) = "actors" OrElse parts(2) = "episodes" Then Return serie(parts(2))
        Return Nothing
    End Function

    ''' <summary>
    ''' One page of a series' episodes, as the list call gives them, with links.last the page count.
    ''' </summary>
    Private Sub SendPage(context As HttpListenerContext, episodes As JArray, page As String)
        Dim number As Integer = If(page Is Nothing, 1, CInt(page))
        ' TheTVDB gives 100 episodes a page, but PageSize is 3 here, so for the same series
        ' links.last and links.next differ from the real service.
        Dim last As Integer = Math.Max(1, CInt(Math.Ceiling(episodes.Count / PageSize)))
        If number < 1 OrElse number > last Then
            Send(context, 404, New JObject From {{"Error", "No results for your query"}})
            Exit Sub
        End If
        Dim data = From e In episodes.Skip((number - 1) * PageSize).Take(PageSize)
                   Select Pick(e, "absoluteNumber", "airedEpisodeNumber", "airedSeason", "episodeName", "firstAired", "id", "lastUpdated", "overview")
        Dim links As New JObject From {{"first", 1}, {"last", last}, {"next", If(number < last, CType(number + 1, JToken), JValue.CreateNull())},
                                       {"prev", If(number > 1, CType(number - 1, JToken), JValue.CreateNull())}}
        Send(context, 200, New JObject From {{"links", links}, {"data", New JArray(data)}})
    End Sub

    Private Shared Function Pick(item As JToken, ParamArray names As String()) As JObject
        Return New JObject(names.Select(Function(n) New JProperty(n, item(n))))
    End Function

    Private Function NewToken() As JObject
        ' The token is a random hex string here, not the signed JWT that TheTVDB issues.
        Dim token As String = Guid.NewGuid().ToString("N")
        tokens(token) = Now.AddDays(1)
        Return New JObject From {{"token", token}}
    End Function

    Private Function Authorized(header As String) As Boolean
        If header Is Nothing OrElse Not header.StartsWith("Bearer ") Then Return False
        Dim expires As Date
        Return tokens.TryGetValue(header.Substring(7), expires) AndAlso expires > Now
    End Function

    Private Sub SendFile(context As HttpListenerContext, file As String)
        If Not file.StartsWith(bannersDir) OrElse Not IO.File.Exists(file) Then
            Send(context, 404, New JObject From {{"Error", "Not found"}})
            Exit Sub
        End If
        Dim bytes As Byte() = IO.File.ReadAllBytes(file)
        context.Response.ContentType = "image/jpeg"
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Private Sub Send(context As HttpListenerContext, status As Integer, json As JObject)
        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(json.ToString())
        context.Response.StatusCode = status
        context.Response.ContentType = "application/json"
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub
End Class
