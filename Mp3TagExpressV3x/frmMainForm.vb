' Declares the main form's external Win32 entry points, the WithEvents references to its menus,
' list views, dialogs, buttons, timers and playback controls, and the flags, indexes, counters and
' buffers its handlers share. Control fields stay Nothing until they are assigned, and assigning
' one through WithEvents attaches the methods that name it in a Handles clause. Every field is
' visible throughout the class, so any method of the form can read or change the shared state
' directly. Option Strict Off permits late binding and implicit narrowing conversions, such as
' Boolean to Integer, across the form's code.
Option Strict Off
Option Explicit On

Imports System.Text
Imports Microsoft.Win32
Imports RR.Windows.Forms


Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    'Define DLL and entry point under VISTA and WIN7
    Private Declare Sub keybd_event Lib "user32.dll" (ByVal bVk As Byte, _
                                             ByVal bScan As Byte, _
                                             ByVal dwFlags As Long, _
                                             ByVal dwExtraInfo As Long)
    ''' <summary>
    ''' Declare statements are implicitly Shared, so this can be called without a form instance.
    ''' Win32 sets the most significant bit of the result while the key is down, which makes the
    ''' Int32 negative, so a down key can be detected with a less-than-zero test.
    ''' </summary>
    Public Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Long) As Int32
    ''' <summary>
    ''' Without an Ansi or Unicode modifier, Declare marshals strings as ANSI, which matches the
    ''' mciSendStringA alias. Win32 fills the StringBuilder with at most uReturnLength characters of
    ''' reply text, so that argument must not exceed the builder's capacity. A return of 0 means
    ''' success and any other value is an MCI error code.
    ''' </summary>
    Protected Declare Function MciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, _
                                                                                     ByVal lpstrReturnString As Text.StringBuilder, _
                                                                                     ByVal uReturnLength As Int32, _
                                                                                     ByVal hwndCallback As IntPtr) As Int32

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Holds the components the designer creates, so that disposing the container also disposes
    ''' them when the form closes.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

#Region "Windows Form Designer Variables and Methods - referenced throughout form"

#Region " Main Form Variables "
    ''' <summary>
    ''' These use the MainMenu and MenuItem menu classes rather than MenuStrip. Because each is
    ''' WithEvents, reassigning the field detaches handlers from the old object and attaches them to
    ''' the new one.
    ''' </summary>
    Friend WithEvents mnuMainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItmFileAddFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItmFileExitApp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItmHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents statMainForm As System.Windows.Forms.StatusBar
    ''' <summary>
    ''' The playlist is a ListViewEx declared in the Mp3TagExpressV3x.Components namespace, not a
    ''' plain ListView, so the members available on it come from that type.
    ''' </summary>
    Friend WithEvents ListViewPlayList As Mp3TagExpressV3x.Components.ListViewEx
    Friend WithEvents colFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnPlaylistAddFolder As System.Windows.Forms.Button
    Friend WithEvents btnPlaylistAddFiles As System.Windows.Forms.Button
    Friend WithEvents mnuItmFileAddFiles As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A common dialog. ShowDialog returns DialogResult.OK only when the user confirms, so callers
    ''' must check that result before they read FileNames.
    ''' </summary>
    Friend WithEvents OpenFileDlgAddFiles As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ContextMenuPlayList As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuPlayListOverRideAlbumTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListRemoveSelectedItems As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListSaveTags As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListLaunchExplorerInFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListSelectAll As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' FolderBrowserDialog yields a single SelectedPath and no file list. Its value is meaningful
    ''' only after ShowDialog has returned OK.
    ''' </summary>
    Friend WithEvents OpenFolderDlgSelectFolder As System.Windows.Forms.FolderBrowserDialog
    ''' <summary>
    ''' Setting ProgressBar.Value outside the range Minimum to Maximum throws
    ''' ArgumentOutOfRangeException, so any progress count must be clamped or the Maximum set first.
    ''' </summary>
    Friend WithEvents ProgressBarMainForm As System.Windows.Forms.ProgressBar
    Friend WithEvents mnuItmFileSaveList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItmFileLoadList As System.Windows.Forms.MenuItem
    Friend WithEvents btnClearList As System.Windows.Forms.Button
    Friend WithEvents btnSaveAllTags As System.Windows.Forms.Button
    Friend WithEvents chkSkipTracksWithTags As System.Windows.Forms.CheckBox
    Friend WithEvents colFullFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuPlayListOverRideArtistTag As System.Windows.Forms.MenuItem
    Friend WithEvents colTagYear As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTagArtist As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTagAlbum As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTagTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTagGenre As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuFileListClearAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItmHelpTopics As System.Windows.Forms.MenuItem
    Friend WithEvents colTagTrackNum As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuPlayListReNumberTracks As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewShowFileNames As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListRenameFilesToTitleTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListOverRideTitleTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListCloneFileStructureToArtistAlbumTags As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListCopyFrom As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListCopyFromArtist As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListCopyFromAlbum As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListCopyFromTitle As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListCopyFromYear As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListCopyFromGenre As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListPasteTo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListPasteToArtist As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListPasteToAlbum As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListPasteToTitle As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListPasteToYear As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListPasteToGenre As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewShowExistingTags As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListMoveFilesToFolderNamedWithAlbumTag As System.Windows.Forms.MenuItem
    Friend WithEvents grpFileList As System.Windows.Forms.GroupBox
    Friend WithEvents grpEditing As System.Windows.Forms.GroupBox
    Friend WithEvents mnuPlayListOverRideGenreTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents btnReNumberTracks As System.Windows.Forms.Button
    Friend WithEvents btnSaveSelectedTags As System.Windows.Forms.Button
    Friend WithEvents txtTipBar As System.Windows.Forms.TextBox
    Friend WithEvents btnHelpHideTipBar As System.Windows.Forms.Button
    Friend WithEvents btnHelpNextTip As System.Windows.Forms.Button
    Friend WithEvents mnuViewShowTipBar As System.Windows.Forms.MenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtReNumberTrack As System.Windows.Forms.TextBox
    Friend WithEvents mnuFileListPrefixTitleTagWithTrackNumber As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListPrefixFileNameWithTrackNumber As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListCopyFiles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListMoveFiles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListQuarantineFiles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListCloneFileStructureToArtistAlbumTitleTags As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListCloneFileStructureToArtistTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListCloning As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListTrimming As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListTrackNumbering As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListFileManipulation As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListEditTags As System.Windows.Forms.MenuItem
    Friend WithEvents btnPasteToTag As System.Windows.Forms.Button
    Friend WithEvents btnCopyFromTag As System.Windows.Forms.Button
    Friend WithEvents ctxMnuCopyFromTags As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuContextCopyFromArtistTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextCopyFromAlbumTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextCopyFromTitleTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextCopyFromYearTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextCopyFromGenreTag As System.Windows.Forms.MenuItem
    Friend WithEvents ctxMnuPasteToTags As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuContextPasteToArtistTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextPasteToAlbumTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextPasteToTitleTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextPasteToYearTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextPasteToGenreTag As System.Windows.Forms.MenuItem
    Friend WithEvents btnSaveTrackNum As System.Windows.Forms.Button
    Friend WithEvents btnChangeTags As System.Windows.Forms.Button
    Friend WithEvents ctxMnuChangeTags As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuContextChangeArtistTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextChangeAlbumYearTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextChangeTitleTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextChangeGenreTag As System.Windows.Forms.MenuItem
    Friend WithEvents btnCloningOperations As System.Windows.Forms.Button
    Friend WithEvents btnTrimmingOperations As System.Windows.Forms.Button
    Friend WithEvents btnFileManipulation As System.Windows.Forms.Button
    Friend WithEvents ctxMnuCloning As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuContextCloneFileStructureToArtistTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextCloneFileStructureToArtistAlbumTags As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextCloneFileStructureToArtistAlbumTitleTags As System.Windows.Forms.MenuItem
    Friend WithEvents ctxMnuTrimming As System.Windows.Forms.ContextMenu
    Friend WithEvents ctxMnuFileManip As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuContextLaunchExplorerInFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextCopyFiles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextMoveFiles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextMoveFilesToFolderNamedWithAlbumTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextRenameFilesToTitleTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextQuarantineFiles As System.Windows.Forms.MenuItem
    Friend WithEvents ctxMnuReNumbering As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuContextReNumberTracks As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextPrefixTitleTagWithTrackNumber As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextPrefixFileNameWithTrackNumber As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListRenameFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextRenameFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItmOptionsTrimCharacters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListTrimSpecialCharacters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListTrimCustom As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextTrimCustom As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayListTrimArtistAlbumFromTags As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextTrimArtistAlbumFromTags As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListTrimTrackNumFromTitleTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListTrimTrackNumFromFileName As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileListSaveAllTags As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextTrimTrackNumFromTitleTag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextTrimSpecialCharacters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextTrimTrackNumFromFileName As System.Windows.Forms.MenuItem
    Friend WithEvents btnDefaultPlayer As System.Windows.Forms.Button
    ''' <summary>
    ''' SaveFileDialog shares the OK-result rule of the open dialogs. By default it asks before
    ''' overwriting an existing file.
    ''' </summary>
    Friend WithEvents dlgSaveFileList As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' A second OpenFileDialog, separate from OpenFileDlgAddFiles, so each keeps its own filter and
    ''' last-used folder.
    ''' </summary>
    Friend WithEvents LoadFileDlgFileList As System.Windows.Forms.OpenFileDialog
    Friend WithEvents colItemType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRelPathGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlAudioPlayback As System.Windows.Forms.Panel
    Friend WithEvents mnuViewAudioPlayback As System.Windows.Forms.MenuItem
    Friend WithEvents btnPlayFile As System.Windows.Forms.Button
    Friend WithEvents lblPlayFileFrequency As System.Windows.Forms.Label
    Friend WithEvents lblPlayFileTrackTime As System.Windows.Forms.Label
    Friend WithEvents lblPlayFileBitRate As System.Windows.Forms.Label
    Friend WithEvents lblPlayFileName As System.Windows.Forms.Label
    ''' <summary>
    ''' Same Value range rule as ProgressBarMainForm, so levels fed to either meter must be scaled
    ''' into its Minimum to Maximum range.
    ''' </summary>
    Friend WithEvents pbRightVU As System.Windows.Forms.ProgressBar
    Friend WithEvents pbLeftVU As System.Windows.Forms.ProgressBar
    Friend WithEvents btnPlayFileLast As System.Windows.Forms.Button
    Friend WithEvents btnPlayFileNext As System.Windows.Forms.Button
    Friend WithEvents btnPlayFileStop As System.Windows.Forms.Button
    ''' <summary>
    ''' TrackBar.Value also throws when set outside Minimum to Maximum. A position computed from
    ''' elapsed time has to be clamped before it is assigned.
    ''' </summary>
    Friend WithEvents tbPlayFileSlider As System.Windows.Forms.TrackBar
    Friend WithEvents btnAudioPlayBackHide As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread. Its handler can update labels and
    ''' sliders directly, but a slow handler freezes the form for that time.
    ''' </summary>
    Friend WithEvents TimerAudioTrack As System.Windows.Forms.Timer
    Friend WithEvents lblTimePosition As System.Windows.Forms.Label
    Friend WithEvents txtAudioPlayLoopEnd As TextBox
    Friend WithEvents txtAudioPlayLoopStart As TextBox
    Friend WithEvents chkLoopAudio As CheckBox
    Friend WithEvents btnAudioPlayLoopReset As Button
    Friend WithEvents TimerLoopDelay As Timer
    Friend WithEvents colID3TagVer As ColumnHeader
    Friend WithEvents colFileSize As ColumnHeader
    Friend WithEvents colFileDate As ColumnHeader
    Friend WithEvents colBitRate As ColumnHeader
    Friend WithEvents colFrequency As ColumnHeader
    Friend WithEvents colMode As ColumnHeader
    Friend WithEvents colDuration As ColumnHeader
    Friend WithEvents colTagV2Genre As ColumnHeader
    Friend WithEvents mnuContextMoveFolderContainingFiles As MenuItem
    Friend WithEvents mnuFileListMoveFolderContainingFiles As MenuItem
    Friend WithEvents mnuViewRefresh As MenuItem
    Friend WithEvents lblPlayFileTitle As Label
    Friend WithEvents lblPlayFileArtist As Label
    Friend WithEvents lblPlayFileMode As Label
    Friend WithEvents lblPlayFileTrackNum As Label
    Friend WithEvents lblPlayFileAlbum As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents mnuItmHelpUsingProduct As MenuItem
    ''' <summary>
    ''' Same range rule as tbPlayFileSlider applies to volume values written into this slider.
    ''' </summary>
    Friend WithEvents tbVolume As TrackBar
    Friend WithEvents lblAudioPlaybackVolume As Label
    Friend WithEvents mnuTestExceptionHandler As MenuItem
    Friend WithEvents pnlTipButtons As Panel
    ''' <summary>
    ''' One ToolTip component holds the text for many controls, each added through SetToolTip.
    ''' Setting Active to False silences all of them at once.
    ''' </summary>
    Friend WithEvents ToolTipMainForm As ToolTip
    Friend WithEvents mnuDevelopment As MenuItem
    Friend WithEvents mnuContextCloneFileNameToTags As MenuItem
    Friend WithEvents mnuPlayListCloneFileNameToTags As MenuItem
    Friend WithEvents mnuContextCloneCurrentFolderToAlbumTag As MenuItem
    Friend WithEvents mnuPlayListCloneCurrentFolderToAlbumTag As MenuItem
    Friend WithEvents mnuContextCopyFromFileName As MenuItem
    Friend WithEvents mnuPlayListCopyFromFileName As MenuItem
    Friend WithEvents mnuViewAudioLooping As MenuItem
    Friend WithEvents btnFindTextInFileList As Button
    Friend WithEvents pnlFindTextInFileList As Panel
    Friend WithEvents txtFindTextInFileList As TextBox
    Friend WithEvents mnuItmHelpFullOnlineHelpGuide As MenuItem
    Friend WithEvents mnuEdit As MenuItem
    Friend WithEvents mnuItmEditSelectAll As MenuItem
    Friend WithEvents mnuItmHelpCheckForUpdates As MenuItem
    Friend WithEvents mnuViewShowToolTips As MenuItem
    Friend WithEvents mnuItmHelpRevisionHistory As MenuItem
    Friend WithEvents mnuTestShellSelectFolder As MenuItem
    Friend WithEvents mnuTestTestNewSearch As MenuItem
    Friend WithEvents btnRipAudioDisc As Button
    ''' <summary>
    ''' Typed as ListViewExEdit and paired with the ColumnSetting fields below. Their behaviour is
    ''' defined by those types, not by this form.
    ''' </summary>
    Friend WithEvents ListViewExEdit1 As ListViewExEdit
    ''' <summary>
    ''' Nine numbered ColumnSetting instances, one field each, so adding a column setting means
    ''' adding a field here as well as creating the object.
    ''' </summary>
    Friend WithEvents ColumnSetting1 As ColumnSetting
    Friend WithEvents ColumnSetting2 As ColumnSetting
    Friend WithEvents ColumnSetting3 As ColumnSetting
    Friend WithEvents ColumnSetting4 As ColumnSetting
    Friend WithEvents ColumnSetting5 As ColumnSetting
    Friend WithEvents ColumnSetting6 As ColumnSetting
    Friend WithEvents ColumnSetting7 As ColumnSetting
    Friend WithEvents ColumnSetting8 As ColumnSetting
    Friend WithEvents ColumnSetting9 As ColumnSetting
    Friend WithEvents mnuRipAudioCD As MenuItem
    Friend WithEvents btnNormalizeText As Button
    Friend WithEvents ctxMnuNormalizeText As ContextMenu
    Friend WithEvents mnuNormalizeArtist As MenuItem
    Friend WithEvents mnuNormalizeAlbum As MenuItem
    Friend WithEvents mnuNormalizeTitle As MenuItem
    Friend WithEvents mnuNormalizeAll As MenuItem
    Friend WithEvents mnuNormalizeFile As MenuItem
    Friend WithEvents mnuPlayListNormalizeText As MenuItem
    Friend WithEvents mnuPlayListNormalizeTextArtist As MenuItem
    Friend WithEvents mnuPlayListNormalizeTextAlbum As MenuItem
    Friend WithEvents mnuPlayListNormalizeTextTitle As MenuItem
    Friend WithEvents mnuPlayListNormalizeTextFile As MenuItem
    Friend WithEvents mnuPlayListNormalizeTextAll As MenuItem
    Friend WithEvents mnuTestMusicBrainz As MenuItem
    Friend WithEvents mnuAutoLookupTags As MenuItem
    Friend WithEvents mnuAutoLookupTagsForSelected As MenuItem
    Friend WithEvents mnuAutoLookupTagsForList As MenuItem
    Friend WithEvents mnuFileListAppendTrackNumberToTrackTitle As MenuItem
    Friend WithEvents mnuContextAppendTrackNumberToTrackTitle As MenuItem
    Friend WithEvents btnSelectAll As Button
    Friend WithEvents mnuItmHelpDonate As MenuItem
    Friend WithEvents mnuItmHelpVisitWebsite As MenuItem
    Friend WithEvents mnuItmEditUndoEdit As MenuItem
    Friend WithEvents mnuItmOptionsSetMaxUndoLevels As MenuItem
    Friend WithEvents mnuItmOptionsClearUndoHistory As MenuItem
    Friend WithEvents mnuFileListSortByTrackNumber As MenuItem
    Friend WithEvents mnuContextSortByTrackNumber As MenuItem
    Friend WithEvents mnuFileListCopyFilesToStructures As MenuItem
    Friend WithEvents mnuContextCopyFilesToStructures As MenuItem
    Friend WithEvents mnuPlayListInsertArtistTagIntoTitleTag As MenuItem
    Friend WithEvents mnuItmHelpSendFeedback As MenuItem
    Friend WithEvents mnuFileListSep2 As MenuItem

#End Region

#End Region

#Region " Support Variables "
    'Flag to enable buttons in TagEditor User control
    Public booFileListDirtyFlag As Boolean
    ''' <summary>
    ''' Starts at -1, before the first list item, so a new search begins at row 0.
    ''' </summary>
    Private iLastFoundItemIdx As Integer = -1
    'Vars for use in displaying Feature ToolTips in hint bar at bottom of form
    Private clsID3Editor As ID3Parser
    'Var to trap when main form resizes to maximized.
    Public booFormMaximized As Boolean

#Region " AudioPlayer Variables"
    ''' <summary>
    ''' Public Boolean fields start as False, so both playback modes are off until code sets them.
    ''' </summary>
    Public booAudioPlaylistMode As Boolean
    Public booAudioPreviewMode As Boolean
    ''' <summary>
    ''' Both Command fields are Nothing until assigned. Any use before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private m_deleteFileCommand As Command
    Private m_deleteAudioDownloadListItem As Command
    'used to stop selectedIndexChangedEvent from recusively callings the PlayFile procidure
    Private booIsPreviwingAudioFile As Boolean
    ''' <summary>
    ''' The video counterpart of booIsPreviwingAudioFile; the two flags are independent, so each
    ''' must be cleared separately.
    ''' </summary>
    Private booIsPreviwingVideoFile As Boolean
    ''' <summary>
    ''' Integer fields default to 0, which is also a valid row index. Unlike iLastFoundItemIdx,
    ''' which starts at -1, these cannot distinguish "nothing selected" from "first row" until code
    ''' assigns them.
    ''' </summary>
    Private iSelectedAudioPlayListItem As Integer
    ''' <summary>
    ''' Holds an earlier selection next to iSelectedAudioPlayListItem. Both start at 0, so before
    ''' any assignment they compare equal.
    ''' </summary>
    Private iPrevSelectedAudioPlayListItem As Integer
    Private iCurrentEnqueuPointIdx As Integer
    ''' <summary>
    ''' Public, so other forms and classes can read or overwrite the video playlist position as well
    ''' as this form.
    ''' </summary>
    Public iSelectedVideoPlayListItem As Integer
    Public iPrevSelectedVideoPlayListItem As Integer
    ''' <summary>
    ''' Defaults to 0, so a count check made before it is first assigned sees an empty remainder.
    ''' </summary>
    Public iRemainingVideoPlayListItems As Integer
    'Vars for playback
    Private dblCurPos As Double
    ''' <summary>
    ''' Double fields start at 0.0. Elapsed time and position are stored apart from the slider
    ''' value, so they carry no integer rounding.
    ''' </summary>
    Private dblCurTimeElapsed As Double
    Private dblCurVideoPos As Double
    Private dblCurVideoTimeElapsed As Double

    ''' <summary>
    ''' Set while a slider is being dragged, so code that moves the slider for the current time can
    ''' skip it and avoid fighting the user's drag.
    ''' </summary>
    Private booIsTrackBarScolling As Boolean
    Private booIsAudioVolTrackBarScrolling As Boolean
    ''' <summary>
    ''' False by default, meaning elapsed time rather than time remaining.
    ''' </summary>
    Private booTimeModeRemaining As Boolean

#End Region

#End Region

#Region "Misc Vars"
    ''' <summary>
    ''' A RegistryKey wraps an open OS handle. It is Nothing until a key is opened, and each key
    ''' opened into it needs closing or disposing before the field is reused.
    ''' </summary>
    Private Reg As RegistryKey
    'Var to store forms base title bar caption.
    Private strFormTitle As String
    'Var to indicate that a scheduled refresh should be performed
    Private booScheduledRefresh As Boolean
    'Var to allow code to get the location of the taskbar
    Private DeskTop As Screen
    'Var to store if user wants to display the Mp3 tag express message board
    Private booShowUsingMMP As Boolean
    'Var to preserve state of ForceMD5HashingIfIdle Chk from options menu when scanning for duplicates
    'so that it can be restored after the duplicate scan process is completed. Dup code turns
    'this option on to ensure that high accurace file signature verification is applied.
    Private booWasForceMD5HashingIfIdleChecked As Boolean
    'Vars to hold a listbox containing a list of USB drives and the currently created
    'tabcontrol that represents the current linked umbilical usb device.
    Private lbCurrRemovableDiskListBox As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Nothing until a tab page is created, so code reading it must check for Nothing first.
    ''' </summary>
    Private TabPgCurrRemovableDiskTabPg As System.Windows.Forms.TabPage

    ''' <summary>
    ''' Like the other Boolean abort flags here, it starts False and only stops work that checks it.
    ''' </summary>
    Private booCancelSharedContentRefresh As Boolean
    Private strCurrAudioFindByOption As String
    Private strCurrVideoFindByOption As String
    Private booAbortTrimVideoPlayList As Boolean
    ''' <summary>
    ''' Plain public strings, Nothing until assigned. Calling a method on them earlier throws.
    ''' </summary>
    Public strSupportedDragDropTypes As String
    Public strSupportedAudioDragDropTypes As String
    Public strSupportedVideoDragDropTypes As String
    ''' <summary>
    ''' Uninitialised strings; passing Nothing where text is expected yields an empty or failed
    ''' command, depending on the callee.
    ''' </summary>
    Private CommandLine As String
    Private ActionLine As String
    ''' <summary>
    ''' StringBuilder matches the reply buffer type of MciSendString. The field is Nothing until
    ''' constructed, and its capacity must be at least the length passed as uReturnLength.
    ''' </summary>
    Private ReturnCode As StringBuilder

    'Pass through (aka 'bridge') edit state tracking vars.
    '0 = edits are currentlyl disabled
    '1 = edits are currently enabled
    Private booPTServersEditState As Integer
    ''' <summary>
    ''' Uses the same 0 and 1 encoding as the field above and is typed Integer despite its prefix.
    ''' With Option Strict Off, assigning True stores -1, not 1, so writes must use the literal
    ''' numbers.
    ''' </summary>
    Private booPTClientsEditState As Integer
    Private booPTServerConfigEditState As Integer
    Private booPTServerOptionsEditState As Integer
    ''' <summary>
    ''' Unlike the edit-state fields above, this one is a real Boolean.
    ''' </summary>
    Private booCurrPTClientEnabled As Boolean
    'Pass Through Code
    Private booSupressLvPTPeersItemCheckEvent As Boolean
    ''' <summary>
    ''' Nothing until a sorter is created. Once assigned to the list's ListViewItemSorter, every
    ''' Sort call goes through it.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter

    ''' <summary>
    ''' Both loop bounds start at 0. A loop range is therefore empty until both are set, with the
    ''' start below the end.
    ''' </summary>
    Private iPlayFileLoopStart As Integer
    Private iPlayFileLoopEnd As Integer
    ''' <summary>
    ''' Guard flags that are True only during a select-all or remove pass. Handlers of events raised
    ''' by those bulk changes can test them and return early.
    ''' </summary>
    Private booIsSelectingAllItems As Boolean
    Private booIsRemovingItemsFromList As Boolean

    ''' <summary>
    ''' A Process holds OS handles and is Nothing until a process is started into it. HasExited can
    ''' be read only after Start has succeeded.
    ''' </summary>
    Private objMusicIPProcess As System.Diagnostics.Process
    Private m_booIsMusicIPLookingUpTracks As Boolean
    ''' <summary>
    ''' Set to request that a running lookup stop; it acts only where the lookup loop checks it.
    ''' </summary>
    Private m_booCancelMusicIPLookingUpTracks As Boolean


    ''' <summary>
    ''' Dim at class level declares a Private field, so this form reference has the same access as
    ''' the Private fields around it.
    ''' </summary>
    Dim RipAudioCDForm As frmRipAudioCD

    'Bass .NET vars
    Public BassIncomingMsgStream As Integer
    ''' <summary>
    ''' Integer handle-sized fields that start at 0, so a 0 value cannot be told apart from a handle
    ''' that was never assigned.
    ''' </summary>
    Public BassAudioStream As Integer
    ''' <summary>
    ''' Length and position are kept as Integers. Any slider or label derived from them uses whole
    ''' units and fractional parts are lost.
    ''' </summary>
    Public iCurrTrackLength As Integer
    Public iCurrTrackPosition As Integer

    ''' <summary>
    ''' FileMatches is 32-bit while SkippedFiles is 64-bit Long. The skip count can grow past
    ''' 2,147,483,647 without overflow, but the match count cannot.
    ''' </summary>
    Public FileMatches As Integer
    Public SkippedFiles As Long
    ''' <summary>
    ''' Nothing until the first file name is stored, so a comparison with the first name finds no
    ''' match.
    ''' </summary>
    Private strLastFileName As String

    ''' <summary>
    ''' Starts False, so the read-only folder notice is pending until something sets it.
    ''' </summary>
    Private booReadOnlyFolderAdvised As Boolean


    ''' <summary>
    ''' These arrays are Nothing until assigned. Reading Length or looping over them before then
    ''' throws NullReferenceException, so an empty drive list needs a zero-length array rather than
    ''' Nothing.
    ''' </summary>
    Private strSearchDrives() As String
    Private strSharedDrives() As String

    ''' <summary>
    ''' The same Nothing-until-assigned rule applies to the audio and video type lists.
    ''' </summary>
    Private strArrAudioSearchTypes() As String
    Private strArrVideoSearchTypes() As String


    ''' <summary>
    ''' Whole seconds held as a 64-bit Long. For example, 90061 seconds is 1 day, 1 hour, 1 minute
    ''' and 1 second.
    ''' </summary>
    Private lngSearchTotalTimeSeconds As Long

#End Region

End Class
