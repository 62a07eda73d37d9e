' Defines the constructor, disposal and state fields of a partial Windows Forms class for audio CD
' work. It holds references to the window's controls and a CD drive object, plus flags for ripping
' and cancelling and a wave writer. It also keeps MP3 encoder settings and a FreeDB helper. Fields
' are declared at class level, so every part of the partial class shares them. Two Win32 functions
' are imported for registering window messages and setting window data.
Imports Yeti.MMedia
Imports Yeti.MMedia.Mp3

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRipAudioCD
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The control fields stay Nothing until InitializeComponent runs, so any constructor code that
    ''' touches them must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are only released when disposing is True, because the finalizer path must not
        ' touch other managed objects, and components can be Nothing when no component needed a
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own handle and controls are released
        ' even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents tsmNormalizeText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DevelopmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MD5TrackHashToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlAudioCDPlayback As System.Windows.Forms.Panel
    Friend WithEvents btnAudioCDPlay As System.Windows.Forms.Button
    Friend WithEvents btnAudioCDStop As System.Windows.Forms.Button
    Friend WithEvents btnAudioCDItemUnCheck As System.Windows.Forms.Button
    Friend WithEvents btnAudioCDPrev As System.Windows.Forms.Button
    Friend WithEvents btnAudioCDNext As System.Windows.Forms.Button
    Friend WithEvents tmrCDPlayerEvents As System.Windows.Forms.Timer
    Friend WithEvents lblPlayCDCurrTrackPos As System.Windows.Forms.Label
    Friend WithEvents tbAudioProgress As System.Windows.Forms.TrackBar
    Friend WithEvents chkAutoEjectAfterRip As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreateM3uPlaylist As System.Windows.Forms.CheckBox
    Friend WithEvents btnNormalizeText As System.Windows.Forms.Button
    Friend WithEvents btnGenerateTrackList As System.Windows.Forms.Button
#End Region


    Public booIsFormInitializing As Boolean = True
    ''' <summary>
    ''' WithEvents binds Handles clauses to whichever drive object is currently assigned, so
    ''' replacing the field moves the event handlers with it.
    ''' </summary>
    Friend WithEvents m_drive As Ripper.CDDrive
    Private m_CDDriveLetters As Char()
    Private m_Writer As WaveWriter = Nothing
    Private m_Ripping As Boolean = False
    Private m_CancelRipping As Boolean = False
    Private m_strCurrentCDTrack As String
    Public Const DWL_MSGRESULT As Integer = &H0

    Private MessageID As Integer
    Private strCurrentRemovableDeviceObject As String

    ''' <summary>
    ''' This helper is created along with the form, while m_Config and m_Writer start as Nothing and
    ''' must be checked before use.
    ''' </summary>
    Private m_freedb As New Freedb.FreedbHelper
    Private m_booOptionsChanged As Boolean = False
    Private m_Config As Mp3WriterConfig = Nothing
    Private Compressing As Boolean = False
    ''' <summary>
    ''' This is display text, not a valid folder path.
    ''' </summary>
    Private m_DefaultPath As String = "< Click the 'Save to' button to select a destination >"
    ''' <summary>
    ''' These start as empty strings rather than Nothing, so string operations on them do not throw
    ''' before a path is assigned.
    ''' </summary>
    Private m_TargetPath As String = ""
    Private m_strBasePath As String = ""
    Private m_strSaveBasePath As String = ""
    Private m_strCurrentMP3Track As String
    Private m_MPEGVersion As String
    Private m_BitRate As String
    Private m_IsCopyRight As Boolean
    Private m_IsCRC As Boolean
    Private m_IsOriginal As Boolean
    Private m_IsPrivate As Boolean
    Private m_IsVBREnabled As Boolean
    Private m_VBRMethod As String
    Private m_VBRMaxBitRate As String
    Private m_VBRAvgBitRate As String
    Private m_VBRQuality As Int32
    Private m_CurrentDrive As String
    Private m_DesktopWidth As Integer
    Private m_DesktopHeight As Integer
    Private m_IsRippingInProgress As Boolean
    Private iCurrPlayingTrack As Integer
    Private booIsTrackBarScolling As Boolean

    ''' <summary>
    ''' Declare Auto selects the ANSI or Unicode entry point. The call returns the same message ID
    ''' for the same string in every process, or 0 on failure.
    ''' </summary>
    Declare Auto Function RegisterWindowMessage Lib "User32.Dll" (ByVal lpString As String) As Integer
    ''' <summary>
    ''' Returns the previous value stored at nIndex, or 0 on failure.
    ''' </summary>
    Declare Auto Function SetWindowLong Lib "User32.Dll" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer



End Class
