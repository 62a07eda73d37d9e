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
        Assert.InRange(New Mp3Class(cbr).GetBitrate(), 95000, 97000)
        ' a VBR file's first frame is its info frame at the lowest rate; the average is what counts
        Dim vbr As String = MakeMp3(Path.Combine(folder, "vbr.mp3"), 4, vbr:=True)
        Dim first As New HundredMilesSoftware.UltraID3Lib.UltraID3()
        first.Read(vbr)
        Dim average As Double = New Mp3Class(vbr).GetBitrate()
        Dim expected As Double = (New FileInfo(vbr).Length - 0) * 8 / TagLib.File.Create(vbr).Properties.Duration.TotalSeconds
        Assert.InRange(average, expected * 0.9, expected * 1.1)
        Assert.NotEqual(CDbl(first.FirstMPEGFrameInfo.Bitrate) * 1000, average)
    End Sub

    <Fact>
    Public Sub DaytimeAsksTheServerAndGivesMidnightWhenItCannot()
        Dim server As New TcpListener(IPAddress.Loopback, 13)
        Try
            server.Start()
        Catch ex As SocketException
            ' port 13 needs root; without it only the failure path can be checked
            server = Nothing
        End Try
        If server IsNot Nothing Then
            Dim t As New Thread(Sub()
                                    Using c As TcpClient = server.AcceptTcpClient()
                                        Dim reply() As Byte = Encoding.ASCII.GetBytes("61100 26-12-15 09:30:05 00 0 0 500.0 UTC(NIST) *" & vbCrLf)
                                        c.GetStream().Write(reply, 0, reply.Length)
                                    End Using
                                End Sub)
            t.Start()
            Dim got As Date = Daytime.GetTime()
            t.Join()
            server.Stop()
            Assert.Equal(New Date(2026, 12, 15, 9, 30, 5, DateTimeKind.Utc).ToLocalTime(), got)
        End If
        ' nothing listens on port 13 now
        Assert.Equal(#12:00:00 AM#, Daytime.GetTime())
    End Sub

End Class
