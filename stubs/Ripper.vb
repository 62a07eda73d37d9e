' Stands in for the Ripper library's CD drive access (CDDrive, the read events and their
' arguments). A stand-in drive is a folder: $CDDRIVES_DIR (default ~/.cdrives) holds one
' subfolder per drive named by its letter (e.g. D); the disc is <drive>/disc/*.wav (44100 Hz,
' 16-bit, stereo; one file per track, tracks in file-name order). A drive with no disc files, or
' with an "ejected" marker file (created by EjectCD, removed by LoadCD), is not ready.
Imports WaveLib

Namespace Ripper

    Public Delegate Sub CdDataReadEventHandler(ByVal sender As Object, ByVal ea As DataReadEventArgs)
    Public Delegate Sub CdReadProgressEventHandler(ByVal sender As Object, ByVal ea As ReadProgressEventArgs)

    ''' <summary>A block of PCM data read from a track; only the first DataSize bytes of Data count.</summary>
    Public Class DataReadEventArgs
        Inherits EventArgs
        Private m_Data() As Byte
        Private m_DataSize As Integer

        Public Sub New(ByVal data() As Byte, ByVal dataSize As Integer)
            m_Data = data
            m_DataSize = dataSize
        End Sub

        Public ReadOnly Property Data() As Byte()
            Get
                Return m_Data
            End Get
        End Property

        Public ReadOnly Property DataSize() As Integer
            Get
                Return m_DataSize
            End Get
        End Property
    End Class

    ''' <summary>Progress of a track read; setting CancelRead stops the read.</summary>
    Public Class ReadProgressEventArgs
        Inherits EventArgs
        Private m_Bytes2Read As Long
        Private m_BytesRead As Long

        Public Sub New(ByVal bytes2Read As Long, ByVal bytesRead As Long)
            m_Bytes2Read = bytes2Read
            m_BytesRead = bytesRead
        End Sub

        Public ReadOnly Property Bytes2Read() As Long
            Get
                Return m_Bytes2Read
            End Get
        End Property

        Public ReadOnly Property BytesRead() As Long
            Get
                Return m_BytesRead
            End Get
        End Property

        Public Property CancelRead As Boolean
    End Class

    ''' <summary>A CD drive backed by a folder of WAV files (see the top of this file).</summary>
    Public Class CDDrive
        Public Const BytesPerFrame As Integer = 2352
        Public Const FramesPerSecond As Integer = 75
        Public Const LeadInFrames As Integer = 150
        Private Const ReadChunk As Integer = 65536

        Private m_DriveDir As String
        Private m_Locked As Boolean

        Private Class TrackInfo
            Public Path As String
            Public DataBytes As Long
            Public IsAudio As Boolean
            Public Frames As Long
        End Class

        ''' <summary>The folder holding the drive folders: $CDDRIVES_DIR, else ~/.cdrives.</summary>
        Public Shared Function DrivesRoot() As String
            Dim dir As String = Environment.GetEnvironmentVariable("CDDRIVES_DIR")
            If String.IsNullOrEmpty(dir) Then
                dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".cdrives")
            End If
            Return dir
        End Function

        ''' <summary>The letters of the drive folders, upper case, sorted.</summary>
        Public Shared Function GetCDDriveLetters() As Char()
            Dim letters As New List(Of Char)
            Dim root As String = DrivesRoot()
            If Directory.Exists(root) Then
                For Each d As String In Directory.GetDirectories(root)
                    Dim name As String = Path.GetFileName(d)
                    If name.Length = 1 AndAlso Char.IsLetter(name(0)) Then
                        Dim c As Char = Char.ToUpperInvariant(name(0))
                        If Not letters.Contains(c) Then letters.Add(c)
                    End If
                Next
            End If
            letters.Sort()
            Return letters.ToArray()
        End Function

        Private Shared Function FindDriveDir(ByVal letter As Char) As String
            Dim root As String = DrivesRoot()
            If Not Directory.Exists(root) Then Return Nothing
            For Each d As String In Directory.GetDirectories(root)
                Dim name As String = Path.GetFileName(d)
                If name.Length = 1 AndAlso Char.ToUpperInvariant(name(0)) = Char.ToUpperInvariant(letter) Then Return d
            Next
            Return Nothing
        End Function

        ''' <summary>Opens the drive with this letter; False when there is no such drive.</summary>
        Public Function Open(ByVal letter As Char) As Boolean
            Dim d As String = FindDriveDir(letter)
            If d Is Nothing Then Return False
            If m_DriveDir Is Nothing OrElse Not String.Equals(m_DriveDir, d) Then m_Locked = False
            m_DriveDir = d
            Return True
        End Function

        Public Sub Close()
            m_DriveDir = Nothing
            m_Locked = False
        End Sub

        Public ReadOnly Property IsOpened() As Boolean
            Get
                Return m_DriveDir IsNot Nothing AndAlso Directory.Exists(m_DriveDir)
            End Get
        End Property

        Private ReadOnly Property EjectedMarker() As String
            Get
                Return Path.Combine(m_DriveDir, "ejected")
            End Get
        End Property

        ''' <summary>The tracks of the disc now in the drive; empty when the drive is not ready.</summary>
        Private Function ReadToc() As List(Of TrackInfo)
            Dim toc As New List(Of TrackInfo)
            If Not IsOpened OrElse File.Exists(EjectedMarker) Then Return toc
            Dim discDir As String = Path.Combine(m_DriveDir, "disc")
            If Not Directory.Exists(discDir) Then Return toc
            Dim files As New List(Of String)
            For Each f As String In Directory.GetFiles(discDir)
                If f.EndsWith(".wav", StringComparison.OrdinalIgnoreCase) Then files.Add(f)
            Next
            files.Sort(StringComparer.Ordinal)
            For Each f As String In files
                Dim t As New TrackInfo()
                t.Path = f
                Try
                    Using ws As New WaveStream(f)
                        t.DataBytes = ws.Length
                        Dim fmt As WaveFormat = ws.Format
                        t.IsAudio = fmt.nSamplesPerSec = 44100 AndAlso fmt.wBitsPerSample = 16 AndAlso fmt.nChannels = 2
                    End Using
                Catch ex As Exception
                    ' An unreadable file counts as a data track of its raw size.
                    t.DataBytes = New FileInfo(f).Length
                    t.IsAudio = False
                End Try
                t.Frames = t.DataBytes \ BytesPerFrame
                toc.Add(t)
            Next
            Return toc
        End Function

        Public Function IsCDReady() As Boolean
            Return ReadToc().Count > 0
        End Function

        ''' <summary>Re-reads the disc; True when a disc is ready.</summary>
        Public Function Refresh() As Boolean
            Return IsCDReady()
        End Function

        ''' <summary>Closes the tray (removes the "ejected" marker); False when no drive is open.</summary>
        Public Function LoadCD() As Boolean
            If Not IsOpened Then Return False
            If File.Exists(EjectedMarker) Then File.Delete(EjectedMarker)
            Return True
        End Function

        ''' <summary>Opens the tray (creates the "ejected" marker); False when no drive is open or it is locked.</summary>
        Public Function EjectCD() As Boolean
            If Not IsOpened OrElse m_Locked Then Return False
            File.WriteAllText(EjectedMarker, "")
            Return True
        End Function

        Public Function LockCD() As Boolean
            If Not IsOpened Then Return False
            m_Locked = True
            Return True
        End Function

        Public Function UnLockCD() As Boolean
            If Not IsOpened Then Return False
            m_Locked = False
            Return True
        End Function

        Public Function GetNumTracks() As Integer
            Return ReadToc().Count
        End Function

        Private Function GetTrack(ByVal toc As List(Of TrackInfo), ByVal track As Integer) As TrackInfo
            If track < 1 OrElse track > toc.Count Then Return Nothing
            Return toc(track - 1)
        End Function

        Public Function IsAudioTrack(ByVal track As Integer) As Boolean
            Dim t As TrackInfo = GetTrack(ReadToc(), track)
            Return t IsNot Nothing AndAlso t.IsAudio
        End Function

        ''' <summary>Whole seconds of the track (frames / 75); -1 for no such track.</summary>
        Public Function GetTrackSeconds(ByVal track As Integer) As Integer
            Dim t As TrackInfo = GetTrack(ReadToc(), track)
            If t Is Nothing Then Return -1
            Return CInt(t.Frames \ FramesPerSecond)
        End Function

        ''' <summary>PCM bytes of the track; 0 for no such track.</summary>
        Public Function TrackSize(ByVal track As Integer) As Long
            Dim t As TrackInfo = GetTrack(ReadToc(), track)
            If t Is Nothing Then Return 0
            Return t.DataBytes
        End Function

        ''' <summary>
        ''' The CDDB query of the disc: "discid ntracks offset1 ... offsetN totalseconds", offsets in
        ''' frames counting the 150-frame lead-in, total seconds = lead-out offset / 75. Throws when
        ''' the drive is not ready.
        ''' </summary>
        Public Function GetCDDBQuery() As String
            Dim toc As List(Of TrackInfo) = ReadToc()
            If toc.Count = 0 Then Throw New InvalidOperationException("The CD drive is not ready.")
            Dim offsets(toc.Count - 1) As Long
            Dim pos As Long = LeadInFrames
            For i As Integer = 0 To toc.Count - 1
                offsets(i) = pos
                pos += toc(i).Frames
            Next
            Dim leadOut As Long = pos
            Dim sb As New System.Text.StringBuilder()
            sb.Append(ComputeDiscId(offsets, leadOut).ToString("x8"))
            sb.Append(" ").Append(toc.Count)
            For Each o As Long In offsets
                sb.Append(" ").Append(o)
            Next
            sb.Append(" ").Append(leadOut \ FramesPerSecond)
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' The freedb disc id: ((sum of the digit sums of each track's start second) mod 255) &lt;&lt; 24
        ''' | (lead-out second - first track's start second) &lt;&lt; 8 | track count.
        ''' </summary>
        Public Shared Function ComputeDiscId(ByVal offsets() As Long, ByVal leadOut As Long) As UInteger
            Dim n As Long = 0
            For Each o As Long In offsets
                Dim s As Long = o \ FramesPerSecond
                Do While s > 0
                    n += s Mod 10
                    s \= 10
                Loop
            Next
            Dim t As Long = leadOut \ FramesPerSecond - offsets(0) \ FramesPerSecond
            Return CUInt(((n Mod 255) << 24) Or ((t And &HFFFF) << 8) Or (offsets.Length And &HFF))
        End Function

        ''' <summary>
        ''' Reads the PCM data of a track (1-based), handing it to onData in 64 KB blocks and calling
        ''' onProgress after each. Returns the bytes read: all of them on success, fewer when
        ''' onProgress sets CancelRead, 0 when the track can't be read.
        ''' </summary>
        Public Function ReadTrack(ByVal track As Integer, ByVal onData As CdDataReadEventHandler, ByVal onProgress As CdReadProgressEventHandler) As Integer
            Dim t As TrackInfo = GetTrack(ReadToc(), track)
            If t Is Nothing OrElse Not t.IsAudio Then Return 0
            Dim total As Long = 0
            Using ws As New WaveStream(t.Path)
                Dim size As Long = ws.Length
                Do
                    Dim buf(ReadChunk - 1) As Byte
                    Dim n As Integer = ws.Read(buf, 0, buf.Length)
                    If n <= 0 Then Exit Do
                    total += n
                    If onData IsNot Nothing Then onData(Me, New DataReadEventArgs(buf, n))
                    If onProgress IsNot Nothing Then
                        Dim pe As New ReadProgressEventArgs(size, total)
                        onProgress(Me, pe)
                        If pe.CancelRead Then Exit Do
                    End If
                Loop
            End Using
            Return CInt(total)
        End Function
    End Class

End Namespace
