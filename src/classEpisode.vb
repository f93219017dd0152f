''' <summary>
''' Every field is a string, as in Serie; callers convert.
''' </summary>
<Serializable()>
Public Class Episode
    Implements IComparable


    '<------------------VARIABLE DECLARATION------------------>
    Public Property absoluteNumber As String
    Public Property airedEpisodeNumber As String
    Public Property airedSeason As String
    Public Property episodeName As String
    Public Property firstAired As String
    Public Property id As String
    Public Property lastUpdated As String
    Public Property overview As String
    Public Property guestStars As String
    Public Property directors As String
    Public Property writers As String
    Public Property filename As String
    Public Property imdbId As String
    Public Property siteRating As String
    Public Property siteRatingCount As String

    'User Data
    Public Property viewed As String
    Public Property comments As String
    Public Property filePath As String


    '<------------------FUNCTIONS------------------>

    'ORGANIZE BY EPISODE NUMBER IN A SEASON
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Compared as numbers, so episode 2 comes before episode 10; an empty number counts as 0.
        Dim other As Episode = DirectCast(obj, Episode)
        Return Val(Me.airedEpisodeNumber).CompareTo(Val(other.airedEpisodeNumber))
    End Function
End Class
