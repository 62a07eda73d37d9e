' Stands in for Un4seen.Bass (BASS.NET 2.3, the sound device): a silent player that keeps each
' stream's real state. Lengths come from the file's duration (TagLib#) at 44100 Hz, 16-bit
' stereo; the position follows the wall clock while playing. Nothing here throws.
Namespace Un4seen.Bass

    Public Enum BASSActive
        BASS_ACTIVE_STOPPED = 0
        BASS_ACTIVE_PLAYING = 1
        BASS_ACTIVE_STALLED = 2
        BASS_ACTIVE_PAUSED = 3
    End Enum

    <Flags>
    Public Enum BASSInit
        BASS_DEVICE_DEFAULT = 0
    End Enum

    Public NotInheritable Class Utils
        Private Sub New()
        End Sub

        Public Shared Function HighWord(dWord As Integer) As Integer
            Return (dWord >> 16) And &HFFFF
        End Function

        Public Shared Function LowWord(dWord As Integer) As Integer
            Return dWord And &HFFFF
        End Function
    End Class

    Public NotInheritable Class Bass
        Private Const BytesPerSecond As Double = 44100.0 * 4  ' 16-bit stereo
        ' BASS error codes used here
        Private Const BASS_OK As Integer = 0
        Private Const BASS_ERROR_FILEOPEN As Integer = 2
        Private Const BASS_ERROR_HANDLE As Integer = 5
        Private Const BASS_ERROR_POSITION As Integer = 7
        Private Const BASS_ERROR_INIT As Integer = 8
        Private Const BASS_ERROR_ALREADY As Integer = 14
        Private Const BASS_ERROR_ILLPARAM As Integer = 20
        Private Const BASS_ERROR_DEVICE As Integer = 23
        Private Const BASS_ERROR_NOPLAY As Integer = 24
        Private Const BASS_ERROR_FILEFORM As Integer = 41

        Private Class Channel
            Public Length As Long            ' bytes
            Public BasePosition As Long      ' bytes, at PlayStart
            Public PlayStart As DateTime     ' when playing started or resumed
            Public State As BASSActive
            Public Volume As Integer = 100
            Public Frequency As Integer = 44100
            Public Pan As Integer = 0

            Public Function Position() As Long
                If State <> BASSActive.BASS_ACTIVE_PLAYING Then Return BasePosition
                Dim p As Long = BasePosition + CLng((DateTime.UtcNow - PlayStart).TotalSeconds * BytesPerSecond)
                If p >= Length Then
                    ' Reached the end: the channel stops by itself.
                    BasePosition = Length
                    State = BASSActive.BASS_ACTIVE_STOPPED
                    Return Length
                End If
                Return p
            End Function
        End Class

        Private Shared ReadOnly Sync As New Object
        Private Shared ReadOnly Streams As New Dictionary(Of Integer, Channel)
        Private Shared m_Initialized As Boolean
        Private Shared m_NextHandle As Integer = &H10000
        Private Shared m_LastError As Integer

        Private Sub New()
        End Sub

        Private Shared Function Fail(code As Integer) As Boolean
            m_LastError = code
            Return False
        End Function

        Private Shared Function GetStream(handle As Integer) As Channel
            Dim s As Channel = Nothing
            If Streams.TryGetValue(handle, s) Then
                m_LastError = BASS_OK
                Return s
            End If
            m_LastError = BASS_ERROR_HANDLE
            Return Nothing
        End Function

        Public Shared Function BASS_Init(device As Integer, freq As Integer, flags As BASSInit, win As IntPtr, clsid As Guid) As Boolean
            SyncLock Sync
                ' Only devices -1, 0 and 1 are accepted here, and any other number gives
                ' BASS_ERROR_DEVICE; real BASS also accepts higher numbers for further output
                ' devices present on the system. The freq, flags, win and clsid arguments are
                ' ignored, where real BASS uses freq as the output rate.
                If device < -1 OrElse device > 1 Then Return Fail(BASS_ERROR_DEVICE)
                If m_Initialized Then Return Fail(BASS_ERROR_ALREADY)
                m_Initialized = True
                m_LastError = BASS_OK
                Return True
            End SyncLock
        End Function

        Public Shared Function BASS_Free() As Boolean
            SyncLock Sync
                If Not m_Initialized Then Return Fail(BASS_ERROR_INIT)
                Streams.Clear()
                m_Initialized = False
                m_LastError = BASS_OK
                Return True
            End SyncLock
        End Function

        ''' <summary>Stops (pauses) every channel's output.</summary>
        Public Shared Function BASS_Stop() As Boolean
            SyncLock Sync
                If Not m_Initialized Then Return Fail(BASS_ERROR_INIT)
                For Each s As Channel In Streams.Values
                    If s.State = BASSActive.BASS_ACTIVE_PLAYING Then
                        s.BasePosition = s.Position()
                        If s.State = BASSActive.BASS_ACTIVE_PLAYING Then s.State = BASSActive.BASS_ACTIVE_PAUSED
                    End If
                Next
                m_LastError = BASS_OK
                Return True
            End SyncLock
        End Function

        Public Shared Function BASS_ErrorGetCode() As Integer
            SyncLock Sync
                Return m_LastError
            End SyncLock
        End Function

        ''' <summary>Creates a stream for an existing audio file; 0 on failure.</summary>
        Public Shared Function BASS_StreamCreateFile(file As String, offset As Long, length As Long, flags As Integer) As Integer
            SyncLock Sync
                If Not m_Initialized Then
                    m_LastError = BASS_ERROR_INIT
                    Return 0
                End If
                If String.IsNullOrEmpty(file) OrElse Not IO.File.Exists(file) Then
                    m_LastError = BASS_ERROR_FILEOPEN
                    Return 0
                End If
                Dim seconds As Double
                Try
                    Using f As TagLib.File = TagLib.File.Create(file)
                        If f.Properties Is Nothing OrElse (f.Properties.MediaTypes And TagLib.MediaTypes.Audio) = 0 Then
                            m_LastError = BASS_ERROR_FILEFORM
                            Return 0
                        End If
                        seconds = f.Properties.Duration.TotalSeconds
                    End Using
                Catch ex As Exception
                    m_LastError = BASS_ERROR_FILEFORM
                    Return 0
                End Try
                ' The offset, length and flags arguments are ignored, so the stream always spans
                ' the whole file's duration; real BASS streams only the given part of the file
                ' when offset or length is set, and its flags can change the sample format.
                Dim s As New Channel With {.Length = CLng(seconds * BytesPerSecond) And Not 3L}
                m_NextHandle += 1
                Streams(m_NextHandle) = s
                m_LastError = BASS_OK
                Return m_NextHandle
            End SyncLock
        End Function

        Public Shared Function BASS_StreamFree(handle As Integer) As Boolean
            SyncLock Sync
                If Not Streams.Remove(handle) Then Return Fail(BASS_ERROR_HANDLE)
                m_LastError = BASS_OK
                Return True
            End SyncLock
        End Function

        ''' <summary>Plays or resumes; restart plays from the beginning.</summary>
        Public Shared Function BASS_ChannelPlay(handle As Integer, restart As Boolean) As Boolean
            SyncLock Sync
                Dim s As Channel = GetStream(handle)
                If s Is Nothing Then Return False
                If restart Then
                    s.BasePosition = 0
                ElseIf s.State = BASSActive.BASS_ACTIVE_PLAYING Then
                    Return True
                End If
                s.PlayStart = DateTime.UtcNow
                s.State = BASSActive.BASS_ACTIVE_PLAYING
                s.Position() ' a stream already at its end stops at once
                Return True
            End SyncLock
        End Function

        Public Shared Function BASS_ChannelPause(handle As Integer) As Boolean
            SyncLock Sync
                Dim s As Channel = GetStream(handle)
                If s Is Nothing Then Return False
                s.BasePosition = s.Position()
                If s.State <> BASSActive.BASS_ACTIVE_PLAYING Then Return Fail(BASS_ERROR_NOPLAY)
                s.State = BASSActive.BASS_ACTIVE_PAUSED
                Return True
            End SyncLock
        End Function

        ''' <summary>Stops the channel; the position is kept.</summary>
        Public Shared Function BASS_ChannelStop(handle As Integer) As Boolean
            SyncLock Sync
                Dim s As Channel = GetStream(handle)
                If s Is Nothing Then Return False
                s.BasePosition = s.Position()
                s.State = BASSActive.BASS_ACTIVE_STOPPED
                Return True
            End SyncLock
        End Function

        Public Shared Function BASS_ChannelIsActive(handle As Integer) As BASSActive
            SyncLock Sync
                Dim s As Channel = GetStream(handle)
                If s Is Nothing Then Return BASSActive.BASS_ACTIVE_STOPPED
                s.Position()
                Return s.State
            End SyncLock
        End Function

        ''' <summary>freq (-1 keeps, 0 original), volume 0..100 (-1 keeps), pan -100..100 (-101 keeps).</summary>
        Public Shared Function BASS_ChannelSetAttributes(handle As Integer, freq As Integer, volume As Integer, pan As Integer) As Boolean
            SyncLock Sync
                Dim s As Channel = GetStream(handle)
                If s Is Nothing Then Return False
                If (volume < -1 OrElse volume > 100) OrElse (pan < -101 OrElse pan > 100) OrElse
                   (freq < -1 OrElse (freq > 0 AndAlso (freq < 100 OrElse freq > 100000))) Then
                    Return Fail(BASS_ERROR_ILLPARAM)
                End If
                ' The stored frequency, volume and pan affect nothing else: Position keeps
                ' advancing at the fixed 44100 Hz byte rate, while in real BASS a changed
                ' frequency makes the channel play, and its position advance, faster or slower.
                If freq = 0 Then s.Frequency = 44100 Else If freq > 0 Then s.Frequency = freq
                If volume >= 0 Then s.Volume = volume
                If pan >= -100 Then s.Pan = pan
                Return True
            End SyncLock
        End Function

        Public Shared Function BASS_ChannelGetLength(handle As Integer) As Long
            SyncLock Sync
                Dim s As Channel = GetStream(handle)
                If s Is Nothing Then Return -1
                Return s.Length
            End SyncLock
        End Function

        Public Shared Function BASS_ChannelGetPosition(handle As Integer) As Long
            SyncLock Sync
                Dim s As Channel = GetStream(handle)
                If s Is Nothing Then Return -1
                Return s.Position()
            End SyncLock
        End Function

        ''' <summary>Sets the position in seconds.</summary>
        Public Shared Function BASS_ChannelSetPosition(handle As Integer, seconds As Single) As Boolean
            SyncLock Sync
                Dim s As Channel = GetStream(handle)
                If s Is Nothing Then Return False
                Dim p As Long = CLng(seconds * BytesPerSecond) And Not 3L
                If seconds < 0 OrElse p > s.Length Then Return Fail(BASS_ERROR_POSITION)
                s.Position()
                s.BasePosition = p
                s.PlayStart = DateTime.UtcNow
                Return True
            End SyncLock
        End Function

        Public Shared Function BASS_ChannelBytes2Seconds(handle As Integer, pos As Long) As Single
            SyncLock Sync
                If GetStream(handle) Is Nothing Then Return -1
                If pos < 0 Then
                    m_LastError = BASS_ERROR_ILLPARAM
                    Return -1
                End If
                Return CSng(pos / BytesPerSecond)
            End SyncLock
        End Function

        ''' <summary>Level of both channels (left in the high word); silent, so always 0.</summary>
        Public Shared Function BASS_ChannelGetLevel(handle As Integer) As Integer
            SyncLock Sync
                GetStream(handle)
                ' An unknown handle also gives 0 here, with the error code set to
                ' BASS_ERROR_HANDLE by GetStream; real BASS returns -1 when the call fails.
                Return 0
            End SyncLock
        End Function
    End Class

End Namespace
