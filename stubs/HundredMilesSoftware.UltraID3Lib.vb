' Stands in for HundredMilesSoftware.UltraID3Lib (UltraID3): only the first-MPEG-frame
' information the program reads (bitrate and channel mode). Tags themselves are read through
' TagLib#; this class finds the first MPEG audio frame header after any ID3v2 tag.
Namespace HundredMilesSoftware.UltraID3Lib

    Public Enum ModeTypes
        Stereo = 0
        JointStereo = 1
        DualChannel = 2
        SingleChannel = 3
        Unknown = 4
    End Enum

    Public Class MPEGFrameInfo
        Private ReadOnly m_Bitrate As Short
        Private ReadOnly m_Mode As ModeTypes

        Friend Sub New(bitrate As Short, mode As ModeTypes)
            m_Bitrate = bitrate
            m_Mode = mode
        End Sub

        ''' <summary>Bitrate of the frame in kbit/s (0 for free-format frames).</summary>
        Public ReadOnly Property Bitrate As Short
            Get
                Return m_Bitrate
            End Get
        End Property

        Public ReadOnly Property Mode As ModeTypes
            Get
                Return m_Mode
            End Get
        End Property
    End Class

    Public Class UltraID3
        Private m_FirstFrame As MPEGFrameInfo

        ' kbit/s by [table, index]: 0 V1 L1, 1 V1 L2, 2 V1 L3, 3 V2/2.5 L1, 4 V2/2.5 L2/L3
        Private Shared ReadOnly Bitrates As Integer(,) = {
            {0, 32, 64, 96, 128, 160, 192, 224, 256, 288, 320, 352, 384, 416, 448},
            {0, 32, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320, 384},
            {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320},
            {0, 32, 48, 56, 64, 80, 96, 112, 128, 144, 160, 176, 192, 224, 256},
            {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160}}
        Private Shared ReadOnly SampleRates As Integer() = {44100, 48000, 32000}
        Private Const MaxScan As Integer = 1024 * 1024

        ''' <summary>Information of the first MPEG audio frame of the last file read.</summary>
        Public ReadOnly Property FirstMPEGFrameInfo As MPEGFrameInfo
            Get
                Return m_FirstFrame
            End Get
        End Property

        ''' <summary>Reads the file; throws when no MPEG audio frame can be found in it.</summary>
        Public Sub Read(fileName As String)
            m_FirstFrame = Nothing
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim start As Long = SkipId3v2(fs)
                Dim count As Integer = CInt(Math.Min(CLng(MaxScan), Math.Max(0L, fs.Length - start)))
                Dim buf(count - 1) As Byte
                fs.Position = start
                Dim got As Integer = 0
                While got < count
                    Dim n As Integer = fs.Read(buf, got, count - got)
                    If n <= 0 Then Exit While
                    got += n
                End While
                For i As Integer = 0 To got - 4
                    Dim info As MPEGFrameInfo = Nothing
                    Dim frameLen As Integer = 0
                    If Not ParseHeader(buf, i, info, frameLen) Then Continue For
                    ' Confirm with the following header when the frame length is known and the
                    ' next header lies inside the scanned data; a lone final frame is accepted.
                    If frameLen > 0 AndAlso i + frameLen + 4 <= got Then
                        If Not SameStream(buf, i, i + frameLen) Then Continue For
                    End If
                    m_FirstFrame = info
                    Return
                Next
            End Using
            Throw New InvalidDataException("No MPEG audio frame found in " & fileName)
        End Sub

        Private Shared Function SkipId3v2(fs As FileStream) As Long
            Dim pos As Long = 0
            Dim h(9) As Byte
            Do
                fs.Position = pos
                If fs.Read(h, 0, 10) < 10 Then Return pos
                If h(0) <> AscW("I"c) OrElse h(1) <> AscW("D"c) OrElse h(2) <> AscW("3"c) Then Return pos
                If ((h(6) Or h(7) Or h(8) Or h(9)) And &H80) <> 0 Then Return pos
                Dim size As Long = (CLng(h(6)) << 21) Or (CLng(h(7)) << 14) Or (CLng(h(8)) << 7) Or h(9)
                pos += 10 + size + If((h(5) And &H10) <> 0, 10, 0)
            Loop
        End Function

        ' Parses a 4-byte header at buf(i); frameLen is 0 when unknown (free format).
        Private Shared Function ParseHeader(buf As Byte(), i As Integer, ByRef info As MPEGFrameInfo, ByRef frameLen As Integer) As Boolean
            If buf(i) <> &HFF OrElse (buf(i + 1) And &HE0) <> &HE0 Then Return False
            Dim version As Integer = (buf(i + 1) >> 3) And 3   ' 0 = 2.5, 2 = 2, 3 = 1
            Dim layer As Integer = (buf(i + 1) >> 1) And 3     ' 1 = III, 2 = II, 3 = I
            Dim brIndex As Integer = (buf(i + 2) >> 4) And 15
            Dim srIndex As Integer = (buf(i + 2) >> 2) And 3
            If version = 1 OrElse layer = 0 OrElse brIndex = 15 OrElse srIndex = 3 Then Return False
            Dim padding As Integer = (buf(i + 2) >> 1) And 1
            Dim modeBits As Integer = (buf(i + 3) >> 6) And 3
            Dim table As Integer
            If version = 3 Then
                table = 3 - layer               ' I -> 0, II -> 1, III -> 2
            Else
                table = If(layer = 3, 3, 4)
            End If
            Dim kbps As Integer = Bitrates(table, brIndex)
            Dim sampleRate As Integer = SampleRates(srIndex)
            If version = 2 Then sampleRate \= 2
            If version = 0 Then sampleRate \= 4
            frameLen = 0
            If kbps > 0 Then
                If layer = 3 Then
                    frameLen = (12 * kbps * 1000 \ sampleRate + padding) * 4
                ElseIf layer = 1 AndAlso version <> 3 Then
                    frameLen = 72 * kbps * 1000 \ sampleRate + padding
                Else
                    frameLen = 144 * kbps * 1000 \ sampleRate + padding
                End If
            End If
            info = New MPEGFrameInfo(CShort(kbps), CType(modeBits, ModeTypes))
            Return True
        End Function

        Private Shared Function SameStream(buf As Byte(), a As Integer, b As Integer) As Boolean
            If buf(b) <> &HFF OrElse (buf(b + 1) And &HE0) <> &HE0 Then Return False
            ' version and layer, and the sample rate index, must match
            Return (buf(a + 1) And &H1E) = (buf(b + 1) And &H1E) AndAlso
                   (buf(a + 2) And &HC) = (buf(b + 2) And &HC)
        End Function
    End Class

End Namespace
