' Stands in for the DeviceController library's CD audio player (CDDevice). It "plays" the
' stand-in discs of Ripper.CDDrive silently: the play position advances with wall-clock time,
' moves on to the next track at the end of one, and stops after the last track.
Namespace DeviceController

    Public Class CDDevice

        Public Enum PlayStatus
            ''' <summary>No drive selected, or no disc in it.</summary>
            NotReady = 0
            ''' <summary>A disc is in the drive and nothing is playing.</summary>
            ReadyToPlay = 1
            Playing = 2
        End Enum

        Private m_Drive As Ripper.CDDrive
        Private m_Letter As Char
        Private m_Track As Integer = 0
        ' Position in the current track: m_BaseSeconds plus, while playing, the time since m_Started.
        Private m_BaseSeconds As Double = 0
        Private m_Started As Date
        Private m_Playing As Boolean = False
        Private m_TrackSeconds() As Double = New Double() {}

        ''' <summary>Opens the first CD drive, so a disc there is ready to play at track 1.</summary>
        Public Sub New()
            ChangeDrive(0)
        End Sub

        ''' <summary>
        ''' Selects the drive by its index in Ripper.CDDrive.GetCDDriveLetters(); an index out of range
        ''' (e.g. -1) leaves no drive selected. Selecting stops playing.
        ''' </summary>
        Public Sub ChangeDrive(ByVal index As Integer)
            Dim letters() As Char = Ripper.CDDrive.GetCDDriveLetters()
            Dim letter As Char = If(index >= 0 AndAlso index < letters.Length, letters(index), Nothing)
            ' The drive already selected keeps playing where it is.
            If m_Drive IsNot Nothing AndAlso letter = m_Letter Then Return
            m_Playing = False
            m_BaseSeconds = 0
            m_Track = 0
            m_Drive = Nothing
            m_Letter = Nothing
            If letter <> Nothing Then
                Dim d As New Ripper.CDDrive()
                If d.Open(letter) Then
                    m_Drive = d
                    m_Letter = letter
                End If
            End If
            ReadDisc()
        End Sub

        ''' <summary>Reads the track lengths of the disc now in the drive.</summary>
        Private Sub ReadDisc()
            Dim n As Integer = 0
            If m_Drive IsNot Nothing AndAlso m_Drive.IsCDReady() Then n = m_Drive.GetNumTracks()
            Dim secs(n - 1) As Double
            For i As Integer = 1 To n
                secs(i - 1) = (m_Drive.TrackSize(i) \ Ripper.CDDrive.BytesPerFrame) / CDbl(Ripper.CDDrive.FramesPerSecond)
            Next
            m_TrackSeconds = secs
            If m_Track > n Then m_Track = n
            If m_Track = 0 AndAlso n > 0 Then m_Track = 1
            If n = 0 Then m_Track = 0
        End Sub

        ''' <summary>Advances the current track and position by the time elapsed while playing.</summary>
        Private Sub Update()
            If Not m_Playing Then Return
            Dim now As Date = Date.Now
            Dim pos As Double = m_BaseSeconds + (now - m_Started).TotalSeconds
            Do While m_Track >= 1 AndAlso m_Track <= m_TrackSeconds.Length AndAlso pos >= m_TrackSeconds(m_Track - 1)
                pos -= m_TrackSeconds(m_Track - 1)
                If m_Track = m_TrackSeconds.Length Then
                    ' The end of the last track: stop there.
                    m_Playing = False
                    m_BaseSeconds = 0
                    Return
                End If
                m_Track += 1
            Loop
            m_BaseSeconds = pos
            m_Started = now
        End Sub

        Public ReadOnly Property Status() As PlayStatus
            Get
                Update()
                If m_Playing Then Return PlayStatus.Playing
                If m_TrackSeconds.Length > 0 AndAlso m_Drive IsNot Nothing AndAlso m_Drive.IsCDReady() Then Return PlayStatus.ReadyToPlay
                Return PlayStatus.NotReady
            End Get
        End Property

        ''' <summary>The current track, 1-based; 0 when there is none. Setting it starts that track from its beginning.</summary>
        Public Property CurrentTrack() As Integer
            Get
                Update()
                Return m_Track
            End Get
            Set(ByVal value As Integer)
                Update()
                If m_TrackSeconds.Length = 0 Then Return
                m_Track = Math.Max(1, Math.Min(value, m_TrackSeconds.Length))
                m_BaseSeconds = 0
                m_Started = Date.Now
            End Set
        End Property

        Public ReadOnly Property TotalTracks() As Integer
            Get
                Return m_TrackSeconds.Length
            End Get
        End Property

        ''' <summary>Whole seconds of the current track; 0 when there is none.</summary>
        Public ReadOnly Property TrackDurationSeconds() As Integer
            Get
                Update()
                If m_Track < 1 Then Return 0
                Return CInt(Math.Floor(m_TrackSeconds(m_Track - 1)))
            End Get
        End Property

        ''' <summary>Whole seconds played of the current track.</summary>
        Public ReadOnly Property TrackPositionSeconds() As Integer
            Get
                Update()
                Return CInt(Math.Floor(m_BaseSeconds))
            End Get
        End Property

        ''' <summary>The position in the current track as "hh:mm:ss".</summary>
        Public ReadOnly Property TrackPosition() As String
            Get
                Dim s As Integer = TrackPositionSeconds
                Return String.Format("{0:00}:{1:00}:{2:00}", s \ 3600, (s \ 60) Mod 60, s Mod 60)
            End Get
        End Property

        ''' <summary>Moves to this many seconds into the current track (kept within the track).</summary>
        Public Sub MovePosition(ByVal seconds As Integer)
            Update()
            If m_Track < 1 Then Return
            m_BaseSeconds = Math.Max(0, Math.Min(CDbl(seconds), m_TrackSeconds(m_Track - 1)))
            m_Started = Date.Now
        End Sub

        ''' <summary>Plays the current track (track 1 when none) from the current position.</summary>
        Public Sub Play()
            Update()
            If m_Playing Then Return
            ReadDisc()
            If m_TrackSeconds.Length = 0 OrElse Not m_Drive.IsCDReady() Then Return
            If m_Track < 1 Then m_Track = 1
            m_Started = Date.Now
            m_Playing = True
        End Sub

        ''' <summary>Stops playing and goes back to the start of the current track.</summary>
        Public Sub [Stop]()
            Update()
            m_Playing = False
            m_BaseSeconds = 0
        End Sub

        ''' <summary>Goes to the start of the next track (stays on the last one).</summary>
        Public Sub [Next]()
            Update()
            If m_TrackSeconds.Length = 0 Then Return
            m_Track = Math.Min(m_Track + 1, m_TrackSeconds.Length)
            m_BaseSeconds = 0
            m_Started = Date.Now
        End Sub

        ''' <summary>Goes to the start of the previous track (stays on the first one).</summary>
        Public Sub Previous()
            Update()
            If m_TrackSeconds.Length = 0 Then Return
            m_Track = Math.Max(m_Track - 1, 1)
            m_BaseSeconds = 0
            m_Started = Date.Now
        End Sub
    End Class

End Namespace
