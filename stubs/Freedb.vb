' Stands in for the Freedb client library and for the freedb server, which has closed: lookups
' go to a local freedb database, a folder ($FREEDB_DIR, default ~/.freedb) with one subfolder per
' category (rock, jazz, ...) holding xmcd files named by the 8-hex-digit disc id.
Namespace Freedb

    ''' <summary>A database site; here the one local database folder.</summary>
    Public Class Site
        Public Property SiteAddress As String
        Public Property Protocol As String
        Public Property Description As String

        Public Sub New(ByVal siteAddress As String, ByVal protocol As String, ByVal description As String)
            Me.SiteAddress = siteAddress
            Me.Protocol = protocol
            Me.Description = description
        End Sub

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    Public Class SiteCollection
        Inherits List(Of Site)
    End Class

    ''' <summary>One disc found by a query.</summary>
    Public Class QueryResult
        Public Property Category As String
        Public Property Discid As String
        Public Property Artist As String
        Public Property Title As String

        Public Sub New(ByVal category As String, ByVal discid As String, ByVal artist As String, ByVal title As String)
            Me.Category = category
            Me.Discid = discid
            Me.Artist = artist
            Me.Title = title
        End Sub

        ''' <summary>"Artist / Title (category)", the text the choice dialog lists.</summary>
        Public Overrides Function ToString() As String
            Return Artist & " / " & Title & " (" & Category & ")"
        End Function
    End Class

    Public Interface IQueryResultEnumerator
        ReadOnly Property Current() As QueryResult
        Function MoveNext() As Boolean
        Sub Reset()
    End Interface

    Public Class QueryResultCollection
        Inherits List(Of QueryResult)

        Public Shadows Function GetEnumerator() As IQueryResultEnumerator
            Return New QueryResultEnumerator(Me)
        End Function

        Private Class QueryResultEnumerator
            Implements IQueryResultEnumerator

            Private m_List As List(Of QueryResult)
            Private m_Index As Integer = -1

            Public Sub New(ByVal list As List(Of QueryResult))
                m_List = list
            End Sub

            Public ReadOnly Property Current() As QueryResult Implements IQueryResultEnumerator.Current
                Get
                    Return m_List(m_Index)
                End Get
            End Property

            Public Function MoveNext() As Boolean Implements IQueryResultEnumerator.MoveNext
                If m_Index < m_List.Count Then m_Index += 1
                Return m_Index < m_List.Count
            End Function

            Public Sub Reset() Implements IQueryResultEnumerator.Reset
                m_Index = -1
            End Sub
        End Class
    End Class

    Public Class Track
        Public Property Title As String

        Public Sub New(ByVal title As String)
            Me.Title = title
        End Sub

        Public Overrides Function ToString() As String
            Return Title
        End Function
    End Class

    ''' <summary>A disc entry read from the database. Tracks are indexed from 0.</summary>
    Public Class CDEntry
        Public Property Discid As String = ""
        Public Property Artist As String = ""
        Public Property Title As String = ""
        Public Property Genre As String = ""
        Public Property Year As String = ""
        Public Property Tracks As New List(Of Track)
    End Class

    ''' <summary>Looks discs up in the local freedb database (see the top of this file).</summary>
    Public Class FreedbHelper
        Public Property UserName As String
        Public Property Hostname As String
        Public Property ClientName As String
        Public Property Version As String

        ''' <summary>The database folder: $FREEDB_DIR, else ~/.freedb.</summary>
        Public Shared Function DatabaseDir() As String
            Dim dir As String = Environment.GetEnvironmentVariable("FREEDB_DIR")
            If String.IsNullOrEmpty(dir) Then
                dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".freedb")
            End If
            Return dir
        End Function

        ''' <summary>
        ''' Fills sites with the local database and returns "210". Throws
        ''' "FreedbHelper.GetSites: Error retrieving Sites." (cause in InnerException) when the
        ''' database folder is missing.
        ''' </summary>
        Public Function GetSites(ByRef sites As SiteCollection) As String
            Dim dir As String = DatabaseDir()
            Try
                If Not Directory.Exists(dir) Then
                    Throw New DirectoryNotFoundException("The freedb database folder " & dir & " does not exist.")
                End If
                sites = New SiteCollection()
                sites.Add(New Site(dir, "file", "Local freedb database"))
                Return "210"
            Catch ex As Exception
                Throw New Exception("FreedbHelper.GetSites: Error retrieving Sites.", ex)
            End Try
        End Function

        ''' <summary>
        ''' Looks up the disc id (first word of a CDDB query "discid ntracks offsets... seconds") in
        ''' every category folder: "200" with result for one match, "211" with results for
        ''' several, "202" for none, "500" for a malformed query.
        ''' </summary>
        Public Function Query(ByVal queryText As String, ByRef result As QueryResult, ByRef results As QueryResultCollection) As String
            result = Nothing
            results = Nothing
            ' Only the disc id, the first word, is used here; the track count, frame offsets and
            ' disc length that a CDDB query carries are ignored, so two discs with the same id are
            ' never told apart by their offsets.
            Dim parts() As String = If(queryText, "").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If parts.Length < 1 OrElse parts(0).Length <> 8 OrElse Not IsHex(parts(0)) Then Return "500"
            Dim discid As String = parts(0).ToLowerInvariant()
            Dim found As New QueryResultCollection()
            Try
                Dim dir As String = DatabaseDir()
                If Directory.Exists(dir) Then
                    Dim categories As New List(Of String)(Directory.GetDirectories(dir))
                    categories.Sort(StringComparer.Ordinal)
                    For Each catDir As String In categories
                        Dim f As String = FindEntryFile(catDir, discid)
                        If f Is Nothing Then Continue For
                        Dim e As CDEntry = ParseEntry(f)
                        found.Add(New QueryResult(Path.GetFileName(catDir), discid, e.Artist, e.Title))
                    Next
                End If
            Catch ex As Exception
                Throw New Exception("FreedbHelper.Query: Error querying the database.", ex)
            End Try
            If found.Count = 0 Then Return "202"
            If found.Count = 1 Then
                result = found(0)
                Return "200"
            End If
            results = found
            ' In the CDDB protocol 211 marks inexact matches; this stub returns it when the same
            ' exact disc id is found in more than one category folder.
            Return "211"
        End Function

        ''' <summary>
        ''' Reads the entry a query found: "210" with entry, "401" when it is not in the database,
        ''' "403" when the file is corrupt, "500" when result is Nothing. Read errors are thrown with
        ''' the cause in InnerException.
        ''' </summary>
        Public Function Read(ByVal result As QueryResult, ByRef entry As CDEntry) As String
            entry = Nothing
            If result Is Nothing OrElse String.IsNullOrEmpty(result.Category) OrElse String.IsNullOrEmpty(result.Discid) Then Return "500"
            Try
                Dim catDir As String = Path.Combine(DatabaseDir(), result.Category)
                If Not Directory.Exists(catDir) Then Return "401"
                Dim f As String = FindEntryFile(catDir, result.Discid.ToLowerInvariant())
                If f Is Nothing Then Return "401"
                Dim e As CDEntry = ParseEntry(f)
                If e Is Nothing Then Return "403"
                If e.Genre = "" Then e.Genre = result.Category
                entry = e
                Return "210"
            Catch ex As Exception
                Throw New Exception("FreedbHelper.Read: Error reading the entry.", ex)
            End Try
        End Function

        ''' <summary>Undoes the xmcd escapes \n, \t and \\.</summary>
        Private Shared Function Unescape(ByVal s As String) As String
            If s.IndexOf("\"c) < 0 Then Return s
            Dim sb As New System.Text.StringBuilder()
            Dim i As Integer = 0
            Do While i < s.Length
                If s(i) = "\"c AndAlso i + 1 < s.Length Then
                    Select Case s(i + 1)
                        Case "n"c : sb.Append(ControlChars.Lf)
                        Case "t"c : sb.Append(ControlChars.Tab)
                        Case "\"c : sb.Append("\"c)
                        Case Else : sb.Append(s(i)).Append(s(i + 1))
                    End Select
                    i += 2
                Else
                    sb.Append(s(i))
                    i += 1
                End If
            Loop
            Return sb.ToString()
        End Function

        Private Shared Function IsHex(ByVal s As String) As Boolean
            For Each c As Char In s
                If Not Uri.IsHexDigit(c) Then Return False
            Next
            Return True
        End Function

        Private Shared Function FindEntryFile(ByVal catDir As String, ByVal discid As String) As String
            For Each f As String In Directory.GetFiles(catDir)
                If String.Equals(Path.GetFileName(f), discid, StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            Return Nothing
        End Function

        ''' <summary>Parses an xmcd file; Nothing when it has no DTITLE.</summary>
        Public Shared Function ParseEntry(ByVal fileName As String) As CDEntry
            Dim bytes() As Byte = File.ReadAllBytes(fileName)
            Dim text As String
            Try
                text = New System.Text.UTF8Encoding(False, True).GetString(bytes)
            Catch ex As System.Text.DecoderFallbackException
                text = System.Text.Encoding.GetEncoding("iso-8859-1").GetString(bytes)
            End Try
            Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each rawLine As String In text.Split(New Char() {ControlChars.Lf})
                Dim line As String = rawLine.TrimEnd(ControlChars.Cr)
                If line.StartsWith("#") Then Continue For
                Dim eq As Integer = line.IndexOf("="c)
                If eq <= 0 Then Continue For
                Dim key As String = line.Substring(0, eq).Trim()
                Dim value As String = line.Substring(eq + 1)
                ' Repeated keys continue the value.
                If values.ContainsKey(key) Then values(key) &= value Else values(key) = value
            Next
            For Each k As String In New List(Of String)(values.Keys)
                values(k) = Unescape(values(k))
            Next
            Dim dtitle As String = Nothing
            If Not values.TryGetValue("DTITLE", dtitle) Then Return Nothing

            Dim e As New CDEntry()
            Dim sep As Integer = dtitle.IndexOf(" / ")
            If sep >= 0 Then
                e.Artist = dtitle.Substring(0, sep).Trim()
                e.Title = dtitle.Substring(sep + 3).Trim()
            Else
                e.Artist = dtitle.Trim()
                e.Title = dtitle.Trim()
            End If
            Dim v As String = Nothing
            If values.TryGetValue("DISCID", v) Then e.Discid = v.Split(","c)(0).Trim()
            If values.TryGetValue("DYEAR", v) Then e.Year = v.Trim()
            If values.TryGetValue("DGENRE", v) Then e.Genre = v.Trim()

            Dim maxTrack As Integer = -1
            For Each k As String In values.Keys
                Dim n As Integer
                If k.StartsWith("TTITLE", StringComparison.OrdinalIgnoreCase) AndAlso Integer.TryParse(k.Substring(6), n) AndAlso n >= 0 Then
                    maxTrack = Math.Max(maxTrack, n)
                End If
            Next
            For i As Integer = 0 To maxTrack
                Dim t As String = Nothing
                values.TryGetValue("TTITLE" & i, t)
                e.Tracks.Add(New Track(If(t, "").Trim()))
            Next
            Return e
        End Function
    End Class

End Namespace
