''' <summary>
''' Holds seven auto-implemented string properties with no validation or defaults, so each is
''' Nothing until set.
''' </summary>
Public Class serieName
    Public Property banner As String
    Public Property firstAired As String
    Public Property id As String
    Public Property network As String
    Public Property overview As String
    Public Property seriesName As String
    Public Property status As String
End Class
