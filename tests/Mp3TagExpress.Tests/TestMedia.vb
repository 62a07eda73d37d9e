Imports WaveLib
Imports Yeti.MMedia
Imports Yeti.MMedia.Mp3

''' <summary>Real audio files for the tests: PCM WAVs and MP3s encoded through the stubs' encoder.</summary>
Public Module TestMedia

    ''' <summary>Samples of a 44100 Hz, 16-bit stereo tone whose pitch changes each second.</summary>
    Public Function Pcm(ByVal seconds As Double, Optional ByVal hz As Integer = 440) As Byte()
        ' One frame per time step; 3 seconds gives 132300 frames.
        Dim frames As Integer = CInt(seconds * 44100)
        ' Four bytes per frame (two channels of 16 bits), so 3 seconds needs 529200 bytes, upper
        ' bound 529199.
        Dim data(frames * 4 - 1) As Byte
        ' Seeding with hz makes the noise, and so the bytes, the same on every call with the same
        ' arguments.
        Dim rnd As New Random(hz)
        For i As Integer = 0 To frames - 1
            ' \ and Mod bind tighter than +, so the pitch steps hz, 2×hz, 3×hz and repeats: at 440
            ' the seconds give 440, 880, 1320, 440.
            Dim pitch As Double = hz * (1 + (i \ 44100) Mod 3)
            ' The peak is 8000 + 1999 = 9999, well inside Short, so CShort never overflows.
            Dim v As Short = CShort(8000 * Math.Sin(2 * Math.PI * pitch * i / 44100) + rnd.Next(-2000, 2000))
            Dim b() As Byte = BitConverter.GetBytes(v)
            ' The same sample goes to the left and right channels.
            data(i * 4) = b(0) : data(i * 4 + 1) = b(1) : data(i * 4 + 2) = b(0) : data(i * 4 + 3) = b(1)
        Next
        Return data
    End Function

    Public Sub MakeWav(ByVal file As String, ByVal seconds As Double, Optional ByVal hz As Integer = 440)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim data() As Byte = Pcm(seconds, hz)
        ' The format must match the 44100 Hz, 16-bit stereo layout Pcm produces.
        Dim w As New WaveWriter(New FileStream(file, FileMode.Create), New WaveFormat(44100, 16, 2))
        w.Write(data, 0, data.Length)
        w.Close()
    End Sub

    ''' <summary>
    ''' Encodes an MP3 of the given length (constant bit rate, or VBR when vbr is True) and gives it
    ''' ID3v1 and ID3v2 tags when an artist is given.
    ''' </summary>
    Public Function MakeMp3(ByVal file As String, Optional ByVal seconds As Double = 3, Optional ByVal bitRate As Integer = 128,
                            Optional ByVal vbr As Boolean = False, Optional ByVal artist As String = Nothing,
                            Optional ByVal album As String = Nothing, Optional ByVal title As String = Nothing,
                            Optional ByVal track As Integer = 0, Optional ByVal year As Integer = 0,
                            Optional ByVal genre As String = Nothing) As String
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        ' Same layout as Pcm, so the encoder reads the samples as produced.
        Dim cfg As New Mp3WriterConfig(New WaveFormat(44100, 16, 2))
        cfg.BitRate = bitRate
        If vbr Then
            cfg.VbrEnabled = True
            cfg.VbrMethod = VbrMethod.New
            cfg.VbrQuality = 2
        End If
        ' The tone always uses the default 440 Hz; MakeMp3 offers no pitch choice.
        Dim data() As Byte = Pcm(seconds)
        Dim w As New Mp3Writer(New FileStream(file, FileMode.Create), cfg)
        w.Write(data, 0, data.Length)
        ' The writer is closed before TagLib opens the file below.
        w.Close()
        ' Without an artist no tags are written at all, even if album or title are given.
        If artist IsNot Nothing Then
            Using f As TagLib.File = TagLib.File.Create(file)
                ' The same values go into both tag types so either kind of reader finds them.
                For Each t As TagLib.TagTypes In {TagLib.TagTypes.Id3v1, TagLib.TagTypes.Id3v2}
                    Dim tag As TagLib.Tag = f.GetTag(t, True)
                    tag.Performers = {artist}
                    tag.Album = album
                    tag.Title = title
                    ' Track and year of 0, the defaults, are passed straight through.
                    tag.Track = CUInt(track)
                    tag.Year = CUInt(year)
                    ' Genres are left untouched when no genre is given.
                    If genre IsNot Nothing Then tag.Genres = {genre}
                Next
                f.Save()
            End Using
        End If
        ' The path is returned so a call can be used inline.
        Return file
    End Function

End Module
