' Plain data holders for album and track metadata; each album starts with an empty track list, so
' callers can add tracks without creating the list first.
Imports System.Collections.Generic
Imports System.Web

Namespace MusicExplorer
    Public Class Album
        Public Id As String
        Public Asin As String
        Public Title As String
        Public [Date] As DateTime
        Public ImageUrl As String
        Public Label As String
        Public Discs As Integer
        Public Genre As String
        Public Artist As String
        Public Tracks As New List(Of Track)()

    End Class

    Public Class Track
        Public Id As String
        Public duration As System.TimeSpan
        Public Title As String
    End Class

End Namespace
