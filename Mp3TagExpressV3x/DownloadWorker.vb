' Downloads one HTTP resource to a local file in 4096-byte chunks and reports through two events.
' DownloadFile runs synchronously on the caller's thread. It moves the status through Connecting,
' Connected and Downloading, ends at Completed, Cancelled or ErrorOccured, and raises
' StatusChanged at each step. ProgressChanged fires once per chunk, and Progress divides the bytes
' read by the reported length. Abort only sets a flag that the read loop checks between chunks, so
' it takes effect only when called from an event handler or another thread while the loop runs.
Option Strict On
Option Explicit On 
Public Class DownloadWorker
    'pourpose: class to download file from internet, and check progress
    ' download file only connects if SourceURL is specified, otherwise it uses DownloadFile Method
    'Note: This class assumes file size is returned. If the file size is not returned the progress "value" gets negative

    Public Enum DownLoadStatus
        Idle  'no download has started
        Connecting 'connecting to server
        Connected 'connected to server same as idle for ftp-downloads
        Downloading 'downloading
        Completed 'download completed (can be updated)
        ErrorOccured 'error occured abort Download
        Cancelled 'user cancels Download
    End Enum

    Public Delegate Sub StatusChangedEventHandler(ByRef sender As DownloadWorker, ByVal OldStatus As DownLoadStatus, ByVal NewStatus As DownLoadStatus)
    Public Delegate Sub ProgressChangedEventHandler(ByRef sender As DownloadWorker)

    'declare events
    Public Event StatusChanged As StatusChangedEventHandler
    'use this event to update the progress bar
    Public Event ProgressChanged As ProgressChangedEventHandler

    'fields
    Private _size As Long
    Private mRead As Long
    Private _status As DownLoadStatus
    Private _errorDescription As String
    Private _sourceURL As String
    Private _destPath As String
    Private _referer As String
    ''' <summary>
    ''' Set by Abort or by a failed read. Nothing in the class clears it, so once it is set, a later
    ''' DownloadFile call on this instance leaves the loop before writing a chunk, deletes the file
    ''' and ends as Cancelled.
    ''' </summary>
    Private _booAbort As Boolean


    ''' <summary>
    ''' Idle is the enum's first member, so the other constructors also start at Idle through the
    ''' field's zero default.
    ''' </summary>
    Public Sub New()
        'no parameters specified
        _status = DownLoadStatus.Idle
    End Sub

    Public Sub New(ByVal sSourceURL As String, ByVal sDestPath As String)
        _sourceURL = sSourceURL
        _destPath = sDestPath
    End Sub

    Public Sub New(ByVal sSourceURL As String, ByVal sDestPath As String, ByVal sReferer As String)
        _sourceURL = sSourceURL
        _destPath = sDestPath
        _referer = sReferer
    End Sub


    'methods
    Public Sub Abort()
        _booAbort = True
    End Sub

    Public Property SourceURL() As String
        Get
            Return _sourceURL
        End Get
        Set(ByVal value As String)
            ' Changes are refused only in the three in-progress states, so after Completed,
            ' Cancelled or ErrorOccured the instance can be pointed at a new URL and reused.
            Select Case _status
                Case DownLoadStatus.Connected, DownLoadStatus.Connecting, DownLoadStatus.Downloading
                    Throw New InvalidOperationException("SourceURL cannot be changed while download is in progress")
                Case Else
                    _sourceURL = value
            End Select
        End Set
    End Property

    Public Property DestPath() As String
        Get
            Return _destPath
        End Get
        Set(ByVal value As String)
            Select Case _status
                Case DownLoadStatus.Connected, DownLoadStatus.Connecting, DownLoadStatus.Downloading
                    Throw New InvalidOperationException("Destination Path cannot be changed while download is in progress")
                Case Else
                    _destPath = value
            End Select
        End Set
    End Property

    Public Property Referer() As String
        Get
            Return _referer
        End Get
        Set(ByVal value As String)
            Select Case _status
                Case DownLoadStatus.Connected, DownLoadStatus.Connecting, DownLoadStatus.Downloading
                    Throw New InvalidOperationException("Referer cannot be changed while download is in progress")
                Case Else
                    _referer = value
            End Select
        End Set
    End Property

    Public ReadOnly Property Status() As DownLoadStatus
        Get
            Return _status
        End Get
    End Property

    'current progress
    Public ReadOnly Property Progress() As Double
        Get
            ' Prevents division by zero before DownloadFile has read a length.
            If _size = 0 Then
                Return 0
            End If
            ' Gives a fraction, not a percentage: 8192 bytes read of 16384 gives 0.5, so a
            ' progress bar needs scaling.
            Return mRead / _size
        End Get
    End Property

    Public ReadOnly Property Size() As Long
        Get
            Return _size
        End Get
    End Property

    Public ReadOnly Property Downloaded() As Long
        Get
            Return mRead
        End Get
    End Property
    Public ReadOnly Property ErrorDescription() As String
        Get
            Return _errorDescription
        End Get
    End Property
    ' update status and trigger event
    Private Sub ChangeStatus(ByVal NewStatus As DownLoadStatus)
        ' The old value is captured before it is overwritten so handlers receive both states.
        ' Handlers run synchronously, before DownloadFile continues.
        Dim OldStatus As DownLoadStatus = _status
        _status = NewStatus
        RaiseEvent StatusChanged(Me, OldStatus, NewStatus)
    End Sub
    Public Sub DownloadFile()
        ' These checks sit outside the Try, so they throw to the caller instead of ending as
        ' ErrorOccured. In VB an unset Nothing string also equals "".
        If _sourceURL = "" Then
            Throw New System.InvalidOperationException("No Source URL specified")
        End If
        If _destPath = "" Then
            Throw New System.InvalidOperationException("No Destination Path specified")
        End If
        Dim web_stream As IO.Stream = Nothing
        Dim request As System.Net.HttpWebRequest
        Dim URLResponse As System.Net.HttpWebResponse = Nothing
        Dim fileStream As IO.FileStream = Nothing
        Dim bytes() As Byte
        Dim byteCount As Integer

        Try
            ChangeStatus(DownLoadStatus.Connecting)

            ' A non-HTTP URL fails this cast, and the outer Catch turns that into ErrorOccured.
            request = CType(System.Net.WebRequest.Create(_sourceURL), System.Net.HttpWebRequest)
            If _referer <> "" Then
                ' HttpWebRequest uses Referer instead of Referrer, otherwise immediate compilation error
                request.Referer = _referer
            End If
            URLResponse = CType(request.GetResponse, System.Net.HttpWebResponse)

            _size = URLResponse.ContentLength 'Length
            ' raise event

            ChangeStatus(DownLoadStatus.Connected)

            web_stream = URLResponse.GetResponseStream
            ' FileMode.Create overwrites any existing file at the destination.
            fileStream = New IO.FileStream(_destPath, IO.FileMode.Create)

            ReDim bytes(4095)

            ChangeStatus(DownLoadStatus.Downloading)
            ' The first chunk is read before the loop so its condition can test byteCount. Because
            ' mRead already counts this chunk, the first ProgressChanged reports bytes that are
            ' read but not yet written.
            byteCount = web_stream.Read(bytes, 0, 4096)
            mRead = byteCount
            ' A Read result of 0 marks the end of the stream.
            Do Until byteCount <= 0 Or _booAbort = True
                RaiseEvent ProgressChanged(Me)
                fileStream.Write(bytes, 0, byteCount)
                Try
                    byteCount = web_stream.Read(bytes, 0, 4096)
                    mRead += byteCount
                Catch ex As Exception
                    _booAbort = True
                    _errorDescription = "Error downloading update: " & ex.Message.ToString
                    ChangeStatus(DownLoadStatus.ErrorOccured)
                End Try

            Loop

            web_stream.Close()
            fileStream.Close()

            If Not _booAbort Then
                ChangeStatus(DownLoadStatus.Completed)
            Else
                ' On cancel or read error, the partially written file is removed.
                Kill(_destPath)
                If _status <> DownLoadStatus.ErrorOccured Then
                    ChangeStatus(DownLoadStatus.Cancelled)
                End If
            End If

        Catch ex As Exception
            ' Anything thrown while connecting, opening, writing, closing or deleting is caught
            ' here. Whatever was opened is closed, and the failure is reported through
            ' ErrorOccured and ErrorDescription rather than rethrown.
            If fileStream IsNot Nothing Then fileStream.Close()
            If web_stream IsNot Nothing Then web_stream.Close()
            If URLResponse IsNot Nothing Then URLResponse.Close()
            _errorDescription = ex.Message
            ChangeStatus(DownLoadStatus.ErrorOccured)
        End Try
    End Sub


End Class
