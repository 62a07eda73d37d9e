Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Xml
Imports Mp3TagExpressV3x.MusicExplorer

''' <summary>
''' Client of the MusicBrainz XML web service (version 2). The service's base URL is the
''' MusicBrainzUrl key of the program's appSettings.
''' </summary>
Public Class MusicBrainz

    ''' <summary>
    ''' Every element lookup in this class is qualified by this namespace: the mb prefix in
    ''' SelectNodes, ChildText and the recording lookup in FindTracks.
    ''' </summary>
    Private Const MmdNamespace As String = "http://musicbrainz.org/ns/mmd-2.0#"

    ''' <summary>
    ''' The id of the best-matching artist, or Nothing when there is none.
    ''' </summary>
    Public Shared Function FindArtistId(ByVal artistName As String) As String
        ' The name is quoted as a phrase for the search, then the whole query is percent-escaped
        ' so spaces and quotes in the name do not break the URL.
        Dim doc As XmlDocument = GetXml("artist/?query=" & Uri.EscapeDataString("artist:""" & artistName & """"))
        If doc Is Nothing Then Return Nothing
        Dim bestId As String = Nothing
        ' Starting at -1 lets any listed artist win, even one scored 0, so only an empty list
        ' leaves Nothing.
        Dim bestScore As Integer = -1
        For Each node As XmlElement In SelectNodes(doc, "//mb:artist-list/mb:artist")
            Dim score As Integer
            ' The score attribute lives in a separate extension namespace; a missing or
            ' non-numeric score counts as 0.
            If Not Integer.TryParse(node.GetAttribute("score", "http://musicbrainz.org/ns/ext#-2.0"), score) Then score = 0
            ' Strict greater-than keeps the first of equal scores, so scores 100, 100, 90 pick the
            ' first artist.
            If score > bestScore Then
                bestScore = score
                bestId = node.GetAttribute("id")
            End If
        Next
        Return bestId
    End Function

    ''' <summary>
    ''' The artist's releases, or Nothing when the request fails. Without an artist id the releases
    ''' are searched by the artist's name.
    ''' </summary>
    Public Shared Function FindAlbums(ByVal artistId As String, ByVal artistName As String) As List(Of Album)
        Dim doc As XmlDocument
        If String.IsNullOrEmpty(artistId) Then
            doc = GetXml("release/?query=" & Uri.EscapeDataString("artist:""" & artistName & """"))
        Else
            ' Only the id lookup asks for up to 100 releases; the name search sends no limit.
            doc = GetXml("release/?artist=" & Uri.EscapeDataString(artistId) & "&limit=100")
        End If
        If doc Is Nothing Then Return Nothing
        Dim albums As New List(Of Album)
        For Each node As XmlElement In SelectNodes(doc, "//mb:release-list/mb:release")
            Dim objAlbum As New Album
            objAlbum.Id = node.GetAttribute("id")
            objAlbum.Title = ChildText(node, "title")
            objAlbum.Asin = ChildText(node, "asin")
            ' The artist is the name passed in, not read from the release.
            objAlbum.Artist = artistName
            ' A missing date element gives Nothing, which ParseReleaseDate turns into the default
            ' DateTime.
            objAlbum.Date = ParseReleaseDate(ChildText(node, "date"))
            albums.Add(objAlbum)
        Next
        Return albums
    End Function

    ''' <summary>
    ''' The release's tracks in disc order; an empty list when the request fails.
    ''' </summary>
    Public Shared Function FindTracks(ByVal albumId As String) As List(Of Track)
        ' Created before the request so a failure returns an empty list, unlike FindAlbums, which
        ' returns Nothing.
        Dim tracks As New List(Of Track)
        Dim doc As XmlDocument = GetXml("release/" & Uri.EscapeDataString(albumId) & "?inc=recordings")
        If doc Is Nothing Then Return tracks
        ' Media are walked in document order, so a two-disc release lists disc 1's tracks and then
        ' disc 2's, with no disc number kept.
        For Each node As XmlElement In SelectNodes(doc, "//mb:medium-list/mb:medium/mb:track-list/mb:track")
            Dim recording As XmlElement = CType(node.Item("recording", MmdNamespace), XmlElement)
            Dim objTrack As New Track
            objTrack.Title = ChildText(node, "title")
            ' The track's own title wins; the recording's title is used only when the track has
            ' none.
            If objTrack.Title Is Nothing AndAlso recording IsNot Nothing Then objTrack.Title = ChildText(recording, "title")
            If recording IsNot Nothing Then objTrack.Id = recording.GetAttribute("id")
            Dim strLength As String = ChildText(node, "length")
            If strLength Is Nothing AndAlso recording IsNot Nothing Then strLength = ChildText(recording, "length")
            Dim lngMilliseconds As Long
            ' The length is in milliseconds, so "225000" becomes 3:45; a missing or non-numeric
            ' length leaves duration unset.
            If Long.TryParse(strLength, lngMilliseconds) Then objTrack.duration = TimeSpan.FromMilliseconds(lngMilliseconds)
            tracks.Add(objTrack)
        Next
        Return tracks
    End Function

    Private Shared Function GetXml(ByVal strQuery As String) As XmlDocument
        Try
            ' Trimming trailing slashes means "base" and "base/" both give a single slash before
            ' the query.
            Dim strBase As String = ConfigurationManager.AppSettings("MusicBrainzUrl").TrimEnd("/"c)
            Dim request As HttpWebRequest = CType(WebRequest.Create(strBase & "/" & strQuery), HttpWebRequest)
            request.UserAgent = Application.ProductName & "/" & Application.ProductVersion
            ' The timeout is in milliseconds, so GetResponse gives up after 15 seconds.
            request.Timeout = 15000
            Using response As WebResponse = request.GetResponse(), stream As Stream = response.GetResponseStream()
                Dim doc As New XmlDocument
                doc.Load(stream)
                Return doc
            End Using
        Catch ex As Exception
            ' A timeout, an HTTP error and malformed XML all end here, so callers see only
            ' Nothing.
            Return Nothing
        End Try
    End Function

    Private Shared Function SelectNodes(ByVal doc As XmlDocument, ByVal strXPath As String) As XmlNodeList
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("mb", MmdNamespace)
        Return doc.SelectNodes(strXPath, ns)
    End Function

    Private Shared Function ChildText(ByVal node As XmlElement, ByVal strName As String) As String
        ' Only direct children are matched, and InnerText joins the text of all the child's
        ' descendants.
        Dim child As XmlElement = node.Item(strName, MmdNamespace)
        If child Is Nothing Then Return Nothing
        Return child.InnerText
    End Function

    ''' <summary>
    ''' Release dates come as YYYY, YYYY-MM or YYYY-MM-DD; an unknown date stays the default.
    ''' </summary>
    Private Shared Function ParseReleaseDate(ByVal strDate As String) As DateTime
        ' Returning Nothing from a DateTime function yields DateTime's default value.
        If String.IsNullOrEmpty(strDate) Then Return Nothing
        Dim parts() As String = strDate.Split("-"c)
        Dim iYear, iMonth, iDay As Integer
        If Not Integer.TryParse(parts(0), iYear) OrElse iYear < 1 Then Return Nothing
        ' Missing parts default to 1, so "1999" becomes 1 January 1999 and "1999-07" becomes 1
        ' July 1999.
        If parts.Length < 2 OrElse Not Integer.TryParse(parts(1), iMonth) Then iMonth = 1
        If parts.Length < 3 OrElse Not Integer.TryParse(parts(2), iDay) Then iDay = 1
        Return New DateTime(iYear, iMonth, iDay)
    End Function

End Class
