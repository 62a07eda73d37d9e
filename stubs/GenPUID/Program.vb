' Stands in for genpuid.exe, MusicIP's command-line fingerprinter that the Auto-Lookup runs
' (<program folder>\GenPUID\genpuid.exe). Called as the program calls it:
'   genpuid.exe [key] -ext=mb -nopuid -threads=10 -xml="<file>".xml "<file>"
' it fingerprints the file's MPEG audio (the bytes from the first frame after any ID3v2 tag up to
' any ID3v1 tag, so tags do not change it), looks the fingerprint up in genpuid.table beside it
' (or in $GENPUID_TABLE) and, when found, writes the -xml file in the shape the program's
' ReadTrackXML reads. An unknown fingerprint writes no file. Each run logs one line to
' ${STUB_HOST_LOG:-$HOME/stub-host.log} and prints the fingerprint.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml

Module Program

    Function Main(ByVal args() As String) As Integer
        Dim xmlFile As String = ""
        For Each a As String In args
            If a.StartsWith("-xml=") Then xmlFile = a.Substring(5)
        Next
        If args.Length = 0 OrElse args(args.Length - 1).StartsWith("-") Then
            Console.Error.WriteLine("usage: genpuid [key] [-options] -xml=<out>.xml <audio file>")
            Return 2
        End If
        Dim audio As String = args(args.Length - 1)
        Dim fp As String
        Try
            fp = Fingerprint(File.ReadAllBytes(Local(audio)))
        Catch ex As Exception
            Log(args, "error " & ex.Message)
            Console.Error.WriteLine(audio & ": " & ex.Message)
            Return 1
        End Try
        Dim row() As String = Lookup(fp)
        Log(args, fp & If(row Is Nothing, " unknown", " found"))
        Console.WriteLine(audio & ": " & fp & If(row Is Nothing, " unknown", " found"))
        If row Is Nothing OrElse xmlFile = "" Then Return 0
        WriteXml(Local(xmlFile), audio, fp, row)
        Return 0
    End Function

    ''' <summary>The program's paths use "\"; they name the same file with "/".</summary>
    Function Local(ByVal p As String) As String
        If Path.DirectorySeparatorChar = "/"c Then Return p.Replace("\"c, "/"c)
        Return p
    End Function

    ''' <summary>Hex SHA-1 (first 16 digits) of the MPEG audio between the tags.</summary>
    Function Fingerprint(ByVal data() As Byte) As String
        Dim first As Integer = 0
        Dim last As Integer = data.Length
        If data.Length >= 10 AndAlso data(0) = AscW("I") AndAlso data(1) = AscW("D") AndAlso data(2) = AscW("3") Then
            first = 10 + ((data(6) And &H7F) << 21 Or (data(7) And &H7F) << 14 Or (data(8) And &H7F) << 7 Or (data(9) And &H7F))
            If (data(5) And &H10) <> 0 Then first += 10
        End If
        If last - first >= 128 AndAlso data(last - 128) = AscW("T") AndAlso data(last - 127) = AscW("A") AndAlso data(last - 126) = AscW("G") Then last -= 128
        Do While first + 1 < last AndAlso Not (data(first) = &HFF AndAlso (data(first + 1) And &HE0) = &HE0)
            first += 1
        Loop
        If first + 1 >= last Then Throw New InvalidDataException("no MPEG audio frames")
        Using sha As SHA1 = SHA1.Create()
            Dim hash() As Byte = sha.ComputeHash(data, first, last - first)
            Return BitConverter.ToString(hash, 0, 8).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    ''' <summary>
    ''' The table's line for a fingerprint: fingerprint|title|artist|album|track|year|genre.
    ''' Blank lines and lines starting with # are skipped. Nothing when the fingerprint is unknown.
    ''' </summary>
    Function Lookup(ByVal fp As String) As String()
        Dim table As String = Environment.GetEnvironmentVariable("GENPUID_TABLE")
        If String.IsNullOrEmpty(table) Then table = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "genpuid.table")
        If Not File.Exists(table) Then Return Nothing
        For Each line As String In File.ReadAllLines(table)
            If line.Trim() = "" OrElse line.TrimStart().StartsWith("#") Then Continue For
            Dim f() As String = line.Split("|"c)
            If f(0).Trim().ToLowerInvariant() = fp Then
                ReDim Preserve f(6)
                For i As Integer = 0 To 6
                    f(i) = If(f(i), "").Trim()
                Next
                Return f
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the result. ReadTrackXML reads it through a DataSet, by column position: track
    ''' (id, puid, file, title), artist (name), release (id, title, date), track-list (offset, one
    ''' less than the track number), genre (name).
    ''' </summary>
    Sub WriteXml(ByVal xmlFile As String, ByVal audio As String, ByVal fp As String, ByVal row() As String)
        Dim s As New XmlWriterSettings With {.Indent = True, .Encoding = New UTF8Encoding(False)}
        Using w As XmlWriter = XmlWriter.Create(xmlFile, s)
            w.WriteStartElement("metadata")
            w.WriteStartElement("track")
            w.WriteElementString("id", "track-" & fp)
            w.WriteElementString("puid", fp)
            w.WriteElementString("file", audio)
            w.WriteElementString("title", row(1))
            w.WriteStartElement("artist")
            w.WriteElementString("name", row(2))
            w.WriteEndElement()
            w.WriteStartElement("release-list")
            w.WriteStartElement("release")
            w.WriteElementString("id", "release-" & fp)
            w.WriteElementString("title", row(3))
            w.WriteElementString("date", row(5))
            w.WriteStartElement("track-list")
            Dim n As Integer
            w.WriteAttributeString("offset", If(Integer.TryParse(row(4), n) AndAlso n > 0, (n - 1).ToString(), ""))
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteStartElement("genre-list")
            w.WriteStartElement("genre")
            w.WriteElementString("name", row(6))
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
        End Using
    End Sub

    Sub Log(ByVal args() As String, ByVal result As String)
        Try
            Dim logFile As String = Environment.GetEnvironmentVariable("STUB_HOST_LOG")
            If String.IsNullOrEmpty(logFile) Then logFile = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "stub-host.log")
            File.AppendAllText(logFile, "genpuid.exe " & String.Join(" ", args) & " -> " & result & vbLf)
        Catch
        End Try
    End Sub

End Module
