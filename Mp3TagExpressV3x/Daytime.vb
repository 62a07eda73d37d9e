Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets

''' <summary>
''' Asks a daytime server (RFC 867, TCP port 13) for the current time. The server's host name is
''' the DaytimeServer key of the program's appSettings.
''' </summary>
Public Class Daytime

    Private Const DaytimePort As Integer = 13

    ''' <summary>
    ''' Returns the server's time, or midnight (#12:00:00 AM#) when it can't be reached or its
    ''' answer can't be read; callers read midnight as "no Internet connection".
    ''' </summary>
    Public Shared Function GetTime() As Date
        Try
            Dim strHost As String = ConfigurationManager.AppSettings("DaytimeServer")
            Using client As New TcpClient()
                client.ReceiveTimeout = 5000
                If Not client.ConnectAsync(strHost, DaytimePort).Wait(5000) Then Return #12:00:00 AM#
                Using reader As New StreamReader(client.GetStream())
                    Return ParseDaytime(reader.ReadToEnd())
                End Using
            End Using
        Catch ex As Exception
            Return #12:00:00 AM#
        End Try
    End Function

    ''' <summary>
    ''' RFC 867 leaves the format open; the common ones are the NIST form
    ''' "JJJJJ YY-MM-DD HH:MM:SS TT L H msADV UTC(NIST) *" and a plain date-and-time line.
    ''' </summary>
    Private Shared Function ParseDaytime(ByVal strReply As String) As Date
        Dim strLine As String = strReply.Trim()
        Dim parts() As String = strLine.Split(" "c)
        Dim dtResult As Date
        If parts.Length >= 3 AndAlso Date.TryParseExact(parts(1) & " " & parts(2), "yy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal Or DateTimeStyles.AdjustToUniversal, dtResult) Then
            Return dtResult.ToLocalTime()
        End If
        Return Date.Parse(strLine, CultureInfo.InvariantCulture)
    End Function

End Class
