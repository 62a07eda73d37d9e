Imports System.IO

''' <summary>
''' Measures an MP3 file's average MPEG audio bitrate over the whole stream, so variable-bit-rate
''' files get their true average rather than the first frame's rate.
''' </summary>
Public Class Mp3Class

    Private ReadOnly strFileName As String

    ' kbit/s by bitrate index 1-14: MPEG-1 layers I, II, III, then MPEG-2/2.5 layer I, layers II and III
    Private Shared ReadOnly arrBitrates()() As Integer = {
        New Integer() {32, 64, 96, 128, 160, 192, 224, 256, 288, 320, 352, 384, 416, 448},
        New Integer() {32, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320, 384},
        New Integer() {32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320},
        New Integer() {32, 48, 56, 64, 80, 96, 112, 128, 144, 160, 176, 192, 224, 256},
        New Integer() {8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160}}
    ' Hz by sample-rate index, for MPEG-1, MPEG-2 and MPEG-2.5
    Private Shared ReadOnly arrSampleRates()() As Integer = {
        New Integer() {44100, 48000, 32000},
        New Integer() {22050, 24000, 16000},
        New Integer() {11025, 12000, 8000}}

    Public Sub New(ByVal fileName As String)
        strFileName = fileName
    End Sub

    ''' <summary>
    ''' The average bitrate in bits per second: the bytes of all MPEG audio frames times 8, over
    ''' the frames' playing time. ID3 tags are not frames, so they are left out. 0 when the file
    ''' holds no frames.
    ''' </summary>
    Public Function GetBitrate() As Double
        Dim data() As Byte = File.ReadAllBytes(strFileName)
        Dim lngPos As Long = 0
        ' skip an ID3v2 tag: 10-byte header, sync-safe size, optional 10-byte footer
        If data.Length >= 10 AndAlso data(0) = AscW("I"c) AndAlso data(1) = AscW("D"c) AndAlso data(2) = AscW("3"c) Then
            lngPos = 10 + ((CLng(data(6)) << 21) Or (CLng(data(7)) << 14) Or (CLng(data(8)) << 7) Or data(9))
            If (data(5) And &H10) <> 0 Then lngPos += 10
        End If

        Dim lngAudioBytes As Long = 0
        Dim dblSeconds As Double = 0
        Dim booInStream As Boolean = False
        Do While lngPos + 4 <= data.Length
            Dim iFrameLength, iSamples, iSampleRate As Integer
            If ReadFrameHeader(data, lngPos, iFrameLength, iSamples, iSampleRate) AndAlso lngPos + iFrameLength <= data.Length Then
                lngAudioBytes += iFrameLength
                dblSeconds += iSamples / iSampleRate
                lngPos += iFrameLength
                booInStream = True
            ElseIf booInStream Then
                ' the frames have ended (an ID3v1 tag or trailing data follows)
                Exit Do
            Else
                lngPos += 1
            End If
        Loop
        If dblSeconds = 0 Then Return 0
        Return lngAudioBytes * 8 / dblSeconds
    End Function

    Private Shared Function ReadFrameHeader(ByVal data() As Byte, ByVal lngPos As Long, ByRef iFrameLength As Integer, ByRef iSamples As Integer, ByRef iSampleRate As Integer) As Boolean
        If data(lngPos) <> &HFF OrElse (data(lngPos + 1) And &HE0) <> &HE0 Then Return False
        Dim iVersion As Integer = (data(lngPos + 1) >> 3) And 3    ' 0 = 2.5, 2 = 2, 3 = 1
        Dim iLayer As Integer = 4 - ((data(lngPos + 1) >> 1) And 3) ' 1, 2 or 3
        Dim iBitrateIndex As Integer = data(lngPos + 2) >> 4
        Dim iRateIndex As Integer = (data(lngPos + 2) >> 2) And 3
        Dim iPadding As Integer = (data(lngPos + 2) >> 1) And 1
        If iVersion = 1 OrElse iLayer = 4 OrElse iBitrateIndex = 0 OrElse iBitrateIndex = 15 OrElse iRateIndex = 3 Then Return False

        Dim booMpeg1 As Boolean = (iVersion = 3)
        Dim iTable As Integer
        If booMpeg1 Then
            iTable = iLayer - 1
        ElseIf iLayer = 1 Then
            iTable = 3
        Else
            iTable = 4
        End If
        Dim iBitrate As Integer = arrBitrates(iTable)(iBitrateIndex - 1) * 1000
        iSampleRate = arrSampleRates(If(booMpeg1, 0, If(iVersion = 2, 1, 2)))(iRateIndex)

        If iLayer = 1 Then
            iSamples = 384
            iFrameLength = (12 * iBitrate \ iSampleRate + iPadding) * 4
        Else
            iSamples = If(iLayer = 3 AndAlso Not booMpeg1, 576, 1152)
            iFrameLength = (iSamples \ 8) * iBitrate \ iSampleRate + iPadding
        End If
        Return True
    End Function

End Class
