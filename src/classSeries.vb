' Serie holds one series' metadata as strings, plus its actors and episodes, and sorts by name
' through CompareTo. Its shared helpers turn dates into yyyyMMdd integers so air dates can be
' compared as numbers. toSee and getNextEp scan the given series' episodes in list order against
' today's date. classActors and Season only hold data.
Imports System.Xml.Serialization
<Serializable()>
Public Class Serie
    Implements IComparable


    '<------------------VARIABLE DECLARATION------------------>
    Public Property id As String
    Public Property seriesName As String
    Public Property banner As String
    Public Property status As String
    Public Property firstAired As String
    Public Property network As String
    Public Property runtime As String
    Public Property genre As String
    Public Property overview As String
    Public Property lastUpdated As String
    Public Property airsDayOfWeek As String
    Public Property airsTime As String
    Public Property rating As String
    Public Property imdbId As String
    Public Property siteRating As String
    Public Property siteRatingCount As String
    ''' <summary>
    ''' Both lists start empty rather than Nothing, so a new Serie can be iterated at once.
    ''' </summary>
    Public Property actors As New List(Of classActors)
    Public Property episodes As New List(Of Episode)

    'New Additions
    Public Property arquived As String
    Public Property userLink1 As String
    Public Property userLink2 As String
    Public Property comments As String
    Public Property seriesPath As String


    '<------------------FUNCTIONS------------------>

    'ADDITION: ORGANIZE BY NAME IN COMBO-X
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' obj must be a Serie, because DirectCast throws for any other type.
        Dim other As Serie = DirectCast(obj, Serie)

        If Me.seriesName < other.seriesName Then
            Return -1
        ElseIf Me.seriesName = other.seriesName Then
            Return 0
        Else
            Return 1
        End If
    End Function

    'Replace Date
    Public Shared Function replaceDate(ByVal data As DateTime) As Integer
        ' The "/" in a custom date format is written as the culture's date separator, which is why
        ' the dash and dot are also removed; 7 March 2015 becomes "20150307" and is returned as
        ' 20150307.
        Dim convDate As String = Format(data, "yyyy/MM/dd")
        If convDate.Contains("-") Then
            convDate = convDate.Replace("-", "")
        End If
        If convDate.Contains("/") Then
            convDate = convDate.Replace("/", "")
        End If
        If convDate.Contains(".") Then
            convDate = convDate.Replace(".", "")
        End If
        Return convDate
    End Function

    'Replace Date String
    Public Shared Function replaceDateString(ByVal data As String) As Integer
        ' An empty string returns 0, so it sorts below every real date; "2016-05-20" returns
        ' 20160520.
        If data <> "" Then
            If data.Contains("-") Then
                data = data.Replace("-", "")
            End If
            If data.Contains("/") Then
                data = data.Replace("/", "")
            End If
            If data.Contains(".") Then
                data = data.Replace(".", "")
            End If
            Return data
        Else
            Return 0
        End If

    End Function

    'Actors to String
    Public Function actorsToString() As String
        Dim lblActors As String = ""
        ' Names are joined with "; ", so actors A and B give "A; B", and an empty list gives "".
        For Each a As classActors In actors
            If lblActors = "" Then
                lblActors = a.name
            Else
                lblActors += ("; " + a.name)
            End If
        Next
        Return lblActors
    End Function

    'Find a episode to watch
    Public Function toSee(ByVal serie As Serie) As Episode
        For Each ep As Episode In serie.episodes
            ' This returns the first episode in list order that is marked unwatched and has an air
            ' date on or before today.
            If ep.viewed.ToLower = "false" And ep.firstAired <> "" And replaceDateString(ep.firstAired) <= replaceDate(Now) Then
                Return ep
            End If
        Next
        Return Nothing
    End Function

    'Find the next episode
    Public Function getNextEp(ByVal serie As Serie) As Episode
        For Each ep As Episode In serie.episodes
            ' Only episodes with a season number above 0 and an air date are considered.
            If ep.firstAired <> "" And CDbl(ep.airedSeason) > 0 Then
                ' Only dashes are stripped here, so firstAired is expected as yyyy-MM-dd. An
                ' episode airing today counts as the next one.
                If replaceDate(Now) <= CInt(ep.firstAired.Replace("-", "")) Then
                    If ep.airedEpisodeNumber <> "" Then
                        Return ep
                    End If
                End If
            End If
        Next

        Return Nothing

    End Function
End Class
Public Class classActors
    Public Property id As String
    Public Property name As String
    Public Property role As String
    Public Property image As String
End Class
Public Class Season
    Public Property ep As List(Of Episode)
End Class
