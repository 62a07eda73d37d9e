' Stands in for the Yeti.MMedia and Yeti.MMedia.Mp3 libraries (WaveWriter, AudioWriterConfig,
' Mp3WriterConfig, Mp3Writer). Mp3Writer encodes for real through Debian's libmp3lame0
' (libmp3lame.so.0). The EditMp3Writer control is in EditMp3Writer.vb.
Imports System.Runtime.InteropServices
Imports WaveLib

Namespace Yeti.MMedia

    ''' <summary>Settings shared by the audio writers: the PCM format of the input.</summary>
    <Serializable()> _
    Public Class AudioWriterConfig
        Private m_Format As WaveFormat

        Public Sub New()
            Me.New(Nothing)
        End Sub

        ''' <summary>Nothing gives 44100 Hz, 16-bit, stereo.</summary>
        Public Sub New(ByVal format As WaveFormat)
            m_Format = If(format, New WaveFormat(44100, 16, 2))
        End Sub

        Public Property Format() As WaveFormat
            Get
                Return m_Format
            End Get
            Set(ByVal value As WaveFormat)
                m_Format = If(value, New WaveFormat(44100, 16, 2))
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Writes PCM data as a RIFF/WAVE file. The header is written at once and its sizes are filled
    ''' in by Close, which also closes the output stream; Close may be called more than once.
    ''' </summary>
    Public Class WaveWriter
        Private m_Output As Stream
        Private m_Format As WaveFormat
        Private m_HeaderPos As Long
        Private m_DataBytes As Long
        Private m_Closed As Boolean

        Public Sub New(ByVal output As Stream, ByVal format As WaveFormat)
            If output Is Nothing Then Throw New ArgumentNullException("output")
            m_Output = output
            m_Format = If(format, New WaveFormat(44100, 16, 2))
            If m_Output.CanSeek Then m_HeaderPos = m_Output.Position
            WriteHeader(0)
        End Sub

        Private Sub WriteHeader(ByVal dataBytes As Long)
            Dim h As New MemoryStream(44)
            Dim bw As New BinaryWriter(h)
            bw.Write(System.Text.Encoding.ASCII.GetBytes("RIFF"))
            bw.Write(CUInt(Math.Min(UInteger.MaxValue, 36 + dataBytes + (dataBytes And 1))))
            bw.Write(System.Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            bw.Write(16)
            bw.Write(m_Format.wFormatTag)
            bw.Write(m_Format.nChannels)
            bw.Write(m_Format.nSamplesPerSec)
            bw.Write(m_Format.nAvgBytesPerSec)
            bw.Write(m_Format.nBlockAlign)
            bw.Write(m_Format.wBitsPerSample)
            bw.Write(System.Text.Encoding.ASCII.GetBytes("data"))
            bw.Write(CUInt(Math.Min(UInteger.MaxValue, dataBytes)))
            bw.Flush()
            m_Output.Write(h.ToArray(), 0, CInt(h.Length))
        End Sub

        Public Sub Write(ByVal buffer() As Byte, ByVal index As Integer, ByVal count As Integer)
            If m_Closed Then Throw New ObjectDisposedException("WaveWriter")
            m_Output.Write(buffer, index, count)
            m_DataBytes += count
        End Sub

        Public Sub Close()
            If m_Closed Then Return
            m_Closed = True
            Try
                If m_Output.CanWrite Then
                    If (m_DataBytes And 1) = 1 Then m_Output.WriteByte(0)
                    If m_Output.CanSeek Then
                        Dim endPos As Long = m_Output.Position
                        m_Output.Position = m_HeaderPos
                        WriteHeader(m_DataBytes)
                        m_Output.Position = endPos
                    End If
                    m_Output.Flush()
                End If
            Finally
                m_Output.Close()
            End Try
        End Sub
    End Class

End Namespace

Namespace Yeti.MMedia.Mp3

    ''' <summary>The VBR methods offered by the editor (comboBoxVBRMethod items, same order).</summary>
    Public Enum VbrMethod
        None = 0
        [Default] = 1
        Old = 2
        [New] = 3
        Mtrh = 4
        Abr = 5
    End Enum

    ''' <summary>MP3 encoder settings for an input format.</summary>
    <Serializable()> _
    Public Class Mp3WriterConfig
        Inherits AudioWriterConfig

        Public Property BitRate As Integer = 128
        Public Property Copyright As Boolean = False
        Public Property Crc As Boolean = False
        Public Property Original As Boolean = True
        Public Property [Private] As Boolean = False
        Public Property VbrEnabled As Boolean = False
        Public Property VbrMethod As VbrMethod = VbrMethod.Default
        ''' <summary>0 (best) to 9 (smallest).</summary>
        Public Property VbrQuality As Integer = 4
        Public Property VbrMaxBitRate As Integer = 320
        Public Property VbrAvgBitRate As Integer = 128

        Public Sub New()
            MyBase.New(Nothing)
        End Sub

        Public Sub New(ByVal format As WaveFormat)
            MyBase.New(format)
        End Sub

        ''' <summary>"MPEG-1" for 32-48 kHz, "MPEG-2" for 16-24 kHz, "MPEG-2.5" below.</summary>
        Public ReadOnly Property MpegVersion() As String
            Get
                Return MpegVersionOf(Format.nSamplesPerSec)
            End Get
        End Property

        Public Shared Function MpegVersionOf(ByVal sampleRate As Integer) As String
            If sampleRate >= 32000 Then Return "MPEG-1"
            If sampleRate >= 16000 Then Return "MPEG-2"
            Return "MPEG-2.5"
        End Function

        ''' <summary>The layer III bit rates (kbps) allowed for a sample rate.</summary>
        Public Shared Function BitRatesFor(ByVal sampleRate As Integer) As Integer()
            If sampleRate >= 32000 Then
                Return New Integer() {32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320}
            End If
            Return New Integer() {8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160}
        End Function
    End Class

    ''' <summary>Declarations of the libmp3lame functions used.</summary>
    Friend NotInheritable Class Lame
        Private Const LameLib As String = "libmp3lame.so.0"

        ' vbr_mode values of lame.h
        Public Const vbr_off As Integer = 0
        Public Const vbr_rh As Integer = 2
        Public Const vbr_abr As Integer = 3
        Public Const vbr_mtrh As Integer = 4

        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_init() As IntPtr
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_num_channels(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_in_samplerate(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_brate(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_VBR(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_VBR_q(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_VBR_max_bitrate_kbps(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_VBR_mean_bitrate_kbps(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_copyright(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_error_protection(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_original(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_extension(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_set_bWriteVbrTag(ByVal gfp As IntPtr, ByVal v As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_init_params(ByVal gfp As IntPtr) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_encode_buffer_interleaved(ByVal gfp As IntPtr, <[In]()> ByVal pcm() As Short, ByVal numSamples As Integer, <[In](), Out()> ByVal mp3buf() As Byte, ByVal mp3bufSize As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_encode_buffer(ByVal gfp As IntPtr, <[In]()> ByVal left() As Short, <[In]()> ByVal right() As Short, ByVal numSamples As Integer, <[In](), Out()> ByVal mp3buf() As Byte, ByVal mp3bufSize As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_encode_flush(ByVal gfp As IntPtr, <[In](), Out()> ByVal mp3buf() As Byte, ByVal size As Integer) As Integer
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_get_lametag_frame(ByVal gfp As IntPtr, <[In](), Out()> ByVal buffer() As Byte, ByVal size As UIntPtr) As UIntPtr
        End Function
        <DllImport(LameLib, CallingConvention:=CallingConvention.Cdecl)> Public Shared Function lame_close(ByVal gfp As IntPtr) As Integer
        End Function
    End Class

    ''' <summary>
    ''' Encodes 16-bit PCM (mono or stereo) to MP3 with libmp3lame and writes it to the output
    ''' stream. Close flushes the encoder, fills in the VBR/Info tag and closes the output.
    ''' </summary>
    Public Class Mp3Writer
        Private Const SamplesPerChunk As Integer = 1152 * 4

        Private m_Output As Stream
        Private m_Config As Mp3WriterConfig
        Private m_Lame As IntPtr
        Private m_StartPos As Long
        Private m_BlockAlign As Integer
        Private m_Channels As Integer
        Private m_Pending() As Byte = New Byte() {}
        Private m_Mp3Buf() As Byte

        Public Sub New(ByVal output As Stream, ByVal config As Mp3WriterConfig)
            If output Is Nothing Then Throw New ArgumentNullException("output")
            Try
                If config Is Nothing Then config = New Mp3WriterConfig()
                Dim fmt As WaveFormat = config.Format
                If fmt.wFormatTag <> 1 OrElse fmt.wBitsPerSample <> 16 OrElse fmt.nChannels < 1 OrElse fmt.nChannels > 2 Then
                    Throw New ArgumentException("Mp3Writer: only 16-bit mono or stereo PCM can be encoded.")
                End If
                m_Output = output
                m_Config = config
                m_Channels = fmt.nChannels
                m_BlockAlign = fmt.nBlockAlign
                m_StartPos = If(output.CanSeek, output.Position, 0)
                m_Mp3Buf = New Byte(SamplesPerChunk * 5 \ 4 + 7200 - 1) {}

                ' Unlike the Yeti library, which drives LAME through the Windows lame_enc.dll
                ' interface, this stub calls libmp3lame's own API (lame_init, lame_set_*,
                ' lame_init_params, lame_encode_*, lame_close) directly, so it runs only where
                ' libmp3lame.so.0 can be loaded.
                m_Lame = Lame.lame_init()
                If m_Lame = IntPtr.Zero Then Throw New InvalidOperationException("Mp3Writer: lame_init failed.")
                Lame.lame_set_num_channels(m_Lame, m_Channels)
                Lame.lame_set_in_samplerate(m_Lame, fmt.nSamplesPerSec)
                Lame.lame_set_brate(m_Lame, config.BitRate)
                Lame.lame_set_copyright(m_Lame, If(config.Copyright, 1, 0))
                Lame.lame_set_error_protection(m_Lame, If(config.Crc, 1, 0))
                Lame.lame_set_original(m_Lame, If(config.Original, 1, 0))
                Lame.lame_set_extension(m_Lame, If(config.Private, 1, 0))
                Dim mode As Integer = Lame.vbr_off
                If config.VbrEnabled Then
                    Select Case config.VbrMethod
                        Case VbrMethod.None : mode = Lame.vbr_off
                        Case VbrMethod.Old : mode = Lame.vbr_rh
                        Case VbrMethod.Abr : mode = Lame.vbr_abr
                        Case Else : mode = Lame.vbr_mtrh
                    End Select
                End If
                Lame.lame_set_VBR(m_Lame, mode)
                If mode <> Lame.vbr_off Then
                    Lame.lame_set_VBR_q(m_Lame, Math.Max(0, Math.Min(9, config.VbrQuality)))
                    Lame.lame_set_VBR_max_bitrate_kbps(m_Lame, config.VbrMaxBitRate)
                    If mode = Lame.vbr_abr Then Lame.lame_set_VBR_mean_bitrate_kbps(m_Lame, config.VbrAvgBitRate)
                End If
                ' The Info/Xing tag frame can only be filled in at the end on a seekable output.
                Lame.lame_set_bWriteVbrTag(m_Lame, If(output.CanSeek, 1, 0))
                If Lame.lame_init_params(m_Lame) < 0 Then
                    Throw New ArgumentException("Mp3Writer: the encoder rejected the settings (bit rate " & config.BitRate & " kbps at " & fmt.nSamplesPerSec & " Hz).")
                End If
            Catch
                If m_Lame <> IntPtr.Zero Then Lame.lame_close(m_Lame)
                m_Lame = IntPtr.Zero
                output.Close()
                Throw
            End Try
        End Sub

        ''' <summary>The PCM byte count that fits one encoder call.</summary>
        Public ReadOnly Property OptimalBufferSize() As Integer
            Get
                Return SamplesPerChunk * m_BlockAlign
            End Get
        End Property

        Public ReadOnly Property Config() As Mp3WriterConfig
            Get
                Return m_Config
            End Get
        End Property

        Public Sub Write(ByVal buffer() As Byte, ByVal index As Integer, ByVal count As Integer)
            If m_Lame = IntPtr.Zero Then Throw New ObjectDisposedException("Mp3Writer")
            ' Whole sample frames are encoded; a partial one waits for the next call.
            Dim data() As Byte
            If m_Pending.Length > 0 Then
                data = New Byte(m_Pending.Length + count - 1) {}
                System.Buffer.BlockCopy(m_Pending, 0, data, 0, m_Pending.Length)
                System.Buffer.BlockCopy(buffer, index, data, m_Pending.Length, count)
            Else
                data = New Byte(count - 1) {}
                System.Buffer.BlockCopy(buffer, index, data, 0, count)
            End If
            Dim pos As Integer = 0
            Dim chunkBytes As Integer = SamplesPerChunk * m_BlockAlign
            Do While data.Length - pos >= m_BlockAlign
                Dim n As Integer = Math.Min(chunkBytes, ((data.Length - pos) \ m_BlockAlign) * m_BlockAlign)
                EncodeChunk(data, pos, n)
                pos += n
            Loop
            m_Pending = New Byte(data.Length - pos - 1) {}
            System.Buffer.BlockCopy(data, pos, m_Pending, 0, m_Pending.Length)
        End Sub

        Private Sub EncodeChunk(ByVal data() As Byte, ByVal offset As Integer, ByVal count As Integer)
            Dim pcm(count \ 2 - 1) As Short
            System.Buffer.BlockCopy(data, offset, pcm, 0, count)
            Dim samples As Integer = count \ m_BlockAlign
            Dim produced As Integer
            If m_Channels = 2 Then
                produced = Lame.lame_encode_buffer_interleaved(m_Lame, pcm, samples, m_Mp3Buf, m_Mp3Buf.Length)
            Else
                produced = Lame.lame_encode_buffer(m_Lame, pcm, pcm, samples, m_Mp3Buf, m_Mp3Buf.Length)
            End If
            If produced < 0 Then Throw New IOException("Mp3Writer: the encoder failed (" & produced & ").")
            If produced > 0 Then m_Output.Write(m_Mp3Buf, 0, produced)
        End Sub

        Public Sub Close()
            If m_Lame = IntPtr.Zero Then Return
            Try
                Dim produced As Integer = Lame.lame_encode_flush(m_Lame, m_Mp3Buf, m_Mp3Buf.Length)
                If produced > 0 Then m_Output.Write(m_Mp3Buf, 0, produced)
                If m_Output.CanSeek Then
                    Dim tag(2880 - 1) As Byte
                    Dim size As Integer = CInt(Lame.lame_get_lametag_frame(m_Lame, tag, New UIntPtr(CUInt(tag.Length))).ToUInt32())
                    If size > 0 AndAlso size <= tag.Length Then
                        Dim endPos As Long = m_Output.Position
                        m_Output.Position = m_StartPos
                        m_Output.Write(tag, 0, size)
                        m_Output.Position = endPos
                    End If
                End If
                m_Output.Flush()
            Finally
                Lame.lame_close(m_Lame)
                m_Lame = IntPtr.Zero
                m_Output.Close()
            End Try
        End Sub
    End Class

End Namespace
