' Stands in for the WaveLib library (WaveFormat, WaveStream): the PCM wave format description
' and a read-only stream over the PCM data of a RIFF/WAVE file.
Namespace WaveLib

    ''' <summary>A PCM wave format, with the fields of the Windows WAVEFORMATEX structure.</summary>
    <Serializable()> _
    Public Class WaveFormat
        Public wFormatTag As Short
        Public nChannels As Short
        Public nSamplesPerSec As Integer
        Public nAvgBytesPerSec As Integer
        Public nBlockAlign As Short
        Public wBitsPerSample As Short
        Public cbSize As Short

        Public Sub New(ByVal rate As Integer, ByVal bits As Integer, ByVal channels As Integer)
            wFormatTag = 1 ' WAVE_FORMAT_PCM
            nChannels = CShort(channels)
            nSamplesPerSec = rate
            wBitsPerSample = CShort(bits)
            nBlockAlign = CShort(channels * (bits \ 8))
            nAvgBytesPerSec = rate * nBlockAlign
            cbSize = 0
        End Sub
    End Class

    ''' <summary>
    ''' Reads a PCM WAV file. Length, Position and Read cover only the PCM data of the "data" chunk.
    ''' </summary>
    Public Class WaveStream
        Inherits Stream

        Private m_Stream As Stream
        Private m_Format As WaveFormat
        Private m_DataStart As Long
        Private m_DataLength As Long

        Public Sub New(ByVal fileName As String)
            Me.New(New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
        End Sub

        Public Sub New(ByVal input As Stream)
            m_Stream = input
            Try
                ReadHeader()
            Catch
                m_Stream.Close()
                Throw
            End Try
        End Sub

        Private Sub ReadHeader()
            Dim br As New BinaryReader(m_Stream)
            If ReadTag(br) <> "RIFF" Then Throw New InvalidDataException("Not a RIFF file.")
            br.ReadInt32()
            If ReadTag(br) <> "WAVE" Then Throw New InvalidDataException("Not a WAVE file.")
            Do While m_Stream.Position + 8 <= m_Stream.Length
                Dim id As String = ReadTag(br)
                Dim size As Long = br.ReadUInt32()
                Dim chunkStart As Long = m_Stream.Position
                If id = "fmt " Then
                    If size < 16 Then Throw New InvalidDataException("Bad fmt chunk.")
                    Dim fmt As New WaveFormat(44100, 16, 2)
                    fmt.wFormatTag = br.ReadInt16()
                    fmt.nChannels = br.ReadInt16()
                    fmt.nSamplesPerSec = br.ReadInt32()
                    fmt.nAvgBytesPerSec = br.ReadInt32()
                    fmt.nBlockAlign = br.ReadInt16()
                    fmt.wBitsPerSample = br.ReadInt16()
                    fmt.cbSize = If(size >= 18, br.ReadInt16(), CShort(0))
                    m_Format = fmt
                ElseIf id = "data" Then
                    m_DataStart = chunkStart
                    ' A size past the end of the file (e.g. from a writer that never patched it) is cut
                    ' to what the file holds.
                    m_DataLength = Math.Min(size, m_Stream.Length - chunkStart)
                    Exit Do
                End If
                m_Stream.Position = chunkStart + size + (size And 1)
            Loop
            If m_Format Is Nothing Then Throw New InvalidDataException("The wave file has no fmt chunk.")
            If m_DataStart = 0 Then Throw New InvalidDataException("The wave file has no data chunk.")
            If m_Format.wFormatTag <> 1 Then Throw New InvalidDataException("The wave file is not PCM.")
            m_Stream.Position = m_DataStart
        End Sub

        Private Shared Function ReadTag(ByVal br As BinaryReader) As String
            Return System.Text.Encoding.ASCII.GetString(br.ReadBytes(4))
        End Function

        Public ReadOnly Property Format() As WaveFormat
            Get
                Return m_Format
            End Get
        End Property

        Public Overrides ReadOnly Property CanRead() As Boolean
            Get
                Return m_Stream IsNot Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property CanSeek() As Boolean
            Get
                Return m_Stream IsNot Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property CanWrite() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>Bytes of PCM data (not the file size).</summary>
        Public Overrides ReadOnly Property Length() As Long
            Get
                Return m_DataLength
            End Get
        End Property

        Public Overrides Property Position() As Long
            Get
                Return m_Stream.Position - m_DataStart
            End Get
            Set(ByVal value As Long)
                Seek(value, SeekOrigin.Begin)
            End Set
        End Property

        Public Overrides Function Seek(ByVal offset As Long, ByVal origin As SeekOrigin) As Long
            Dim target As Long
            Select Case origin
                Case SeekOrigin.Begin : target = offset
                Case SeekOrigin.Current : target = Position + offset
                Case Else : target = m_DataLength + offset
            End Select
            target = Math.Max(0, Math.Min(target, m_DataLength))
            m_Stream.Position = m_DataStart + target
            Return target
        End Function

        ''' <summary>Reads PCM bytes; returns 0 at the end of the data.</summary>
        Public Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim remaining As Long = m_DataLength - Position
            If remaining <= 0 Then Return 0
            Return m_Stream.Read(buffer, offset, CInt(Math.Min(count, remaining)))
        End Function

        Public Overrides Sub Flush()
        End Sub

        Public Overrides Sub SetLength(ByVal value As Long)
            Throw New NotSupportedException("WaveStream is read-only.")
        End Sub

        Public Overrides Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
            Throw New NotSupportedException("WaveStream is read-only.")
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso m_Stream IsNot Nothing Then
                m_Stream.Close()
                m_Stream = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
