Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Mp3TagExpressV3x

Public Class OwnClassesTests

    <Fact>
    Public Sub Mp3ClassMeasuresTheWholeStream()
        Dim folder As String = TestEnv.Fresh()
        Dim cbr As String = MakeMp3(Path.Combine(folder, "cbr.mp3"), 4, 96, artist:="A", title:="T")
        ' GetBitrate reports bits per second, so a constant 96 kbit/s stream must land within 1000
        ' of 96000.
        Assert.InRange(New Mp3Class(cbr).GetBitrate(), 95000, 97000)
        ' a VBR file's first frame is its info frame at the lowest rate; the average is what counts
        Dim vbr As String = MakeMp3(Path.Combine(folder, "vbr.mp3"), 4, vbr:=True)
        Dim first As New HundredMilesSoftware.UltraID3Lib.UltraID3()
        first.Read(vbr)
        Dim average As Double = New Mp3Class(vbr).GetBitrate()
        ' The reference average is the whole file size in bits over TagLib's decoded duration, so
        ' tag bytes count too; the 10% band on the next line absorbs them.
        Dim expected As Double = (New FileInfo(vbr).Length - 0) * 8 / TagLib.File.Create(vbr).Properties.Duration.TotalSeconds
        Assert.InRange(average, expected * 0.9, expected * 1.1)
        ' FirstMPEGFrameInfo.Bitrate is in kbit/s, hence the factor 1000; the inequality shows
        ' GetBitrate does not just copy the first frame's rate.
        Assert.NotEqual(CDbl(first.FirstMPEGFrameInfo.Bitrate) * 1000, average)
    End Sub

    <Fact>
    Public Sub DaytimeAsksTheServerAndGivesMidnightWhenItCannot()
        ' Port 13 is the daytime protocol port; the success assertion below only holds if
        ' Daytime.GetTime reaches this loopback listener.
        Dim server As New TcpListener(IPAddress.Loopback, 13)
        Try
            server.Start()
        Catch ex As SocketException
            ' port 13 needs root; without it only the failure path can be checked
            server = Nothing
        End Try
        If server IsNot Nothing Then
            ' The thread serves exactly one connection: it writes one reply line and then closes
            ' the client, which ends the stream GetTime reads.
            Dim t As New Thread(Sub()
                                    Using c As TcpClient = server.AcceptTcpClient()
                                        ' The reply follows the NIST daytime layout: modified
                                        ' Julian day, a two-digit year-month-day, the UTC time,
                                        ' then status fields.
                                        Dim reply() As Byte = Encoding.ASCII.GetBytes("61100 26-12-15 09:30:05 00 0 0 500.0 UTC(NIST) *" & vbCrLf)
                                        c.GetStream().Write(reply, 0, reply.Length)
                                    End Using
                                End Sub)
            t.Start()
            Dim got As Date = Daytime.GetTime()
            ' Join before Stop so the reply is fully written before the listener goes away.
            t.Join()
            server.Stop()
            ' The expected value reads the two-digit year as 20xx and the stamp as UTC converted
            ' to local time, so GetTime must return local time.
            Assert.Equal(New Date(2026, 12, 15, 9, 30, 5, DateTimeKind.Utc).ToLocalTime(), got)
        End If
        ' nothing listens on port 13 now
        Assert.Equal(#12:00:00 AM#, Daytime.GetTime())
    End Sub

    <Fact>
    Public Sub MusicBrainzFindsArtistAlbumsAndTracks()
        Const ns As String = "xmlns=""http://musicbrainz.org/ns/mmd-2.0#"" xmlns:ext=""http://musicbrainz.org/ns/ext#-2.0"""
        ' Pages are keyed by URL path only; the query string is checked separately in the serving
        ' loop.
        Dim pages As New Dictionary(Of String, String) From {
            {"/ws/2/artist/", "<metadata " & ns & "><artist-list><artist id=""a-low"" ext:score=""40""/><artist id=""a-best"" ext:score=""100""/></artist-list></metadata>"},
            {"/ws/2/release/", "<metadata " & ns & "><release-list><release id=""r1""><title>First</title><date>1997-05</date><asin>B000001</asin></release><release id=""r2""><title>Second</title></release></release-list></metadata>"},
            {"/ws/2/release/r1", "<metadata " & ns & "><release id=""r1""><medium-list><medium><track-list><track><recording id=""x""><title>Song</title><length>185000</length></recording></track><track><recording id=""y""><title>Untimed</title></recording></track></track-list></medium></medium-list></release></metadata>"}}
        ' Every request's User-Agent is recorded here for the final assertion.
        Dim agents As New List(Of String)
        Using listener As New HttpListener()
            listener.Prefixes.Add("http://127.0.0.1:18766/ws/2/")
            listener.Start()
            Dim serving As New Thread(Sub()
                                          Try
                                              ' The loop ends only when Stop or disposal makes
                                              ' GetContext throw, which the empty Catch swallows
                                              ' so the thread exits quietly.
                                              Do
                                                  Dim ctx As HttpListenerContext = listener.GetContext()
                                                  agents.Add(ctx.Request.UserAgent)
                                                  Dim body As String = Nothing
                                                  ' A request whose artist query is anything other
                                                  ' than a-best gets 404, which is how the
                                                  ' unknown-artist album lookup below fails.
                                                  If pages.TryGetValue(ctx.Request.Url.AbsolutePath, body) AndAlso (ctx.Request.QueryString("artist") Is Nothing OrElse ctx.Request.QueryString("artist") = "a-best") Then
                                                      Dim bytes() As Byte = Encoding.UTF8.GetBytes(body)
                                                      ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                                                  Else
                                                      ctx.Response.StatusCode = 404
                                                  End If
                                                  ' Closing the response sends it; the client would
                                                  ' otherwise keep waiting.
                                                  ctx.Response.Close()
                                              Loop
                                          Catch ex As Exception
                                          End Try
                                      End Sub)
            ' Background, so a thread still blocked in GetContext cannot keep the test process
            ' alive.
            serving.IsBackground = True
            serving.Start()

            ' a-low comes first in the list, so the match must be chosen by the highest ext:score,
            ' not by order.
            Assert.Equal("a-best", MusicBrainz.FindArtistId("Band"))
            Dim albums = MusicBrainz.FindAlbums("a-best", "Band")
            Assert.Equal({"First", "Second"}, albums.Select(Function(a) a.Title).ToArray())
            Assert.Equal("B000001", albums(0).Asin)
            ' A date of only year and month is filled in with day 1.
            Assert.Equal(New Date(1997, 5, 1), albums(0).Date)
            Assert.Null(albums(1).Asin)
            Assert.Equal(Nothing, albums(1).Date)
            Dim tracks = MusicBrainz.FindTracks("r1")
            Assert.Equal({"Song", "Untimed"}, tracks.Select(Function(t) t.Title).ToArray())
            ' length is in milliseconds, so 185000 gives 185 s; a recording with no length gets
            ' zero.
            Assert.Equal(TimeSpan.FromSeconds(185), tracks(0).duration)
            Assert.Equal(TimeSpan.Zero, tracks(1).duration)
            ' failed requests
            Assert.Null(MusicBrainz.FindAlbums("unknown", "Band"))
            Assert.Empty(MusicBrainz.FindTracks("unknown"))
            ' Every request, the failed ones included, must carry the application's user agent.
            Assert.All(agents, Sub(a) Assert.StartsWith("MP3 Tag Express", a))
            listener.Stop()
        End Using
    End Sub

End Class
