Imports Mp3TagExpressV3x.Processing.AudioFileManipulation
Imports System.Windows.Threading
Imports System.Threading
Imports RR.Windows.Forms
Imports System.IO
Imports Mp3TagExpressV3x.Library.Tags
Imports Mp3TagExpressV3x.Library
Imports Mp3TagExpressV3x.Library.Files
Imports Mp3TagExpressV3x.Library.Strings
Imports Mp3TagExpressV3x.Processing.TagLookups
Imports System.Text
Imports System.Runtime.InteropServices
Imports Bass.Net
Imports System.Xml
Imports Mp3TagExpressV3x.Library.Audio

Partial Public Class frmMainForm
Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainForm))
		Me.mnuMainMenu = New System.Windows.Forms.MainMenu(Me.components)
		Me.mnuFile = New System.Windows.Forms.MenuItem
		Me.mnuItmFileAddFolder = New System.Windows.Forms.MenuItem
		Me.mnuItmFileAddFiles = New System.Windows.Forms.MenuItem
		Me.mnuItmFileSaveList = New System.Windows.Forms.MenuItem
		Me.mnuItmFileLoadList = New System.Windows.Forms.MenuItem
		Me.mnuItmFileExitApp = New System.Windows.Forms.MenuItem
		Me.mnuEdit = New System.Windows.Forms.MenuItem
		Me.mnuItmEditSelectAll = New System.Windows.Forms.MenuItem
		Me.mnuItmEditUndoEdit = New System.Windows.Forms.MenuItem
		Me.mnuOptions = New System.Windows.Forms.MenuItem
		Me.mnuItmOptionsTrimCharacters = New System.Windows.Forms.MenuItem
		Me.mnuItmOptionsClearUndoHistory = New System.Windows.Forms.MenuItem
		Me.mnuItmOptionsSetMaxUndoLevels = New System.Windows.Forms.MenuItem
		Me.mnuAutoLookupTags = New System.Windows.Forms.MenuItem
		Me.mnuAutoLookupTagsForSelected = New System.Windows.Forms.MenuItem
		Me.mnuAutoLookupTagsForList = New System.Windows.Forms.MenuItem
		Me.mnuRipAudioCD = New System.Windows.Forms.MenuItem
		Me.mnuView = New System.Windows.Forms.MenuItem
		Me.mnuViewRefresh = New System.Windows.Forms.MenuItem
		Me.mnuViewShowFileNames = New System.Windows.Forms.MenuItem
		Me.mnuViewShowExistingTags = New System.Windows.Forms.MenuItem
		Me.mnuViewShowTipBar = New System.Windows.Forms.MenuItem
		Me.mnuViewShowToolTips = New System.Windows.Forms.MenuItem
		Me.mnuViewAudioPlayback = New System.Windows.Forms.MenuItem
		Me.mnuViewAudioLooping = New System.Windows.Forms.MenuItem
		Me.mnuHelp = New System.Windows.Forms.MenuItem
		Me.mnuItmHelpTopics = New System.Windows.Forms.MenuItem
		Me.mnuItmHelpUsingProduct = New System.Windows.Forms.MenuItem
		Me.mnuItmHelpFullOnlineHelpGuide = New System.Windows.Forms.MenuItem
		Me.mnuItmHelpCheckForUpdates = New System.Windows.Forms.MenuItem
		Me.mnuItmHelpRevisionHistory = New System.Windows.Forms.MenuItem
		Me.mnuItmHelpVisitWebsite = New System.Windows.Forms.MenuItem
		Me.mnuItmHelpDonate = New System.Windows.Forms.MenuItem
		Me.mnuItmHelpAbout = New System.Windows.Forms.MenuItem
		Me.mnuDevelopment = New System.Windows.Forms.MenuItem
		Me.mnuTestExceptionHandler = New System.Windows.Forms.MenuItem
		Me.mnuTestShellSelectFolder = New System.Windows.Forms.MenuItem
		Me.mnuTestTestNewSearch = New System.Windows.Forms.MenuItem
		Me.mnuTestMusicBrainz = New System.Windows.Forms.MenuItem
		Me.statMainForm = New System.Windows.Forms.StatusBar
		Me.grpEditing = New System.Windows.Forms.GroupBox
		Me.btnNormalizeText = New System.Windows.Forms.Button
		Me.btnFileManipulation = New System.Windows.Forms.Button
		Me.btnTrimmingOperations = New System.Windows.Forms.Button
		Me.btnCloningOperations = New System.Windows.Forms.Button
		Me.btnSaveTrackNum = New System.Windows.Forms.Button
		Me.btnChangeTags = New System.Windows.Forms.Button
		Me.btnPasteToTag = New System.Windows.Forms.Button
		Me.btnCopyFromTag = New System.Windows.Forms.Button
		Me.Label4 = New System.Windows.Forms.Label
		Me.txtReNumberTrack = New System.Windows.Forms.TextBox
		Me.btnReNumberTracks = New System.Windows.Forms.Button
		Me.btnRipAudioDisc = New System.Windows.Forms.Button
		Me.btnDefaultPlayer = New System.Windows.Forms.Button
		Me.btnClearList = New System.Windows.Forms.Button
		Me.btnSaveSelectedTags = New System.Windows.Forms.Button
		Me.btnSaveAllTags = New System.Windows.Forms.Button
		Me.grpFileList = New System.Windows.Forms.GroupBox
		Me.btnSelectAll = New System.Windows.Forms.Button
		Me.btnPlaylistAddFiles = New System.Windows.Forms.Button
		Me.btnPlaylistAddFolder = New System.Windows.Forms.Button
		Me.chkSkipTracksWithTags = New System.Windows.Forms.CheckBox
		Me.ContextMenuPlayList = New System.Windows.Forms.ContextMenu
		Me.mnuFileListEditTags = New System.Windows.Forms.MenuItem
		Me.mnuPlayListOverRideArtistTag = New System.Windows.Forms.MenuItem
		Me.mnuPlayListOverRideAlbumTag = New System.Windows.Forms.MenuItem
		Me.mnuPlayListOverRideTitleTag = New System.Windows.Forms.MenuItem
		Me.mnuPlayListOverRideGenreTag = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCopyFrom = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCopyFromArtist = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCopyFromAlbum = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCopyFromTitle = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCopyFromYear = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCopyFromGenre = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCopyFromFileName = New System.Windows.Forms.MenuItem
		Me.mnuPlayListPasteTo = New System.Windows.Forms.MenuItem
		Me.mnuPlayListPasteToArtist = New System.Windows.Forms.MenuItem
		Me.mnuPlayListPasteToAlbum = New System.Windows.Forms.MenuItem
		Me.mnuPlayListPasteToTitle = New System.Windows.Forms.MenuItem
		Me.mnuPlayListPasteToYear = New System.Windows.Forms.MenuItem
		Me.mnuPlayListPasteToGenre = New System.Windows.Forms.MenuItem
		Me.mnuPlayListNormalizeText = New System.Windows.Forms.MenuItem
		Me.mnuPlayListNormalizeTextArtist = New System.Windows.Forms.MenuItem
		Me.mnuPlayListNormalizeTextAlbum = New System.Windows.Forms.MenuItem
		Me.mnuPlayListNormalizeTextTitle = New System.Windows.Forms.MenuItem
		Me.mnuPlayListNormalizeTextFile = New System.Windows.Forms.MenuItem
		Me.mnuPlayListNormalizeTextAll = New System.Windows.Forms.MenuItem
		Me.mnuFileListTrackNumbering = New System.Windows.Forms.MenuItem
		Me.mnuPlayListReNumberTracks = New System.Windows.Forms.MenuItem
		Me.mnuFileListPrefixTitleTagWithTrackNumber = New System.Windows.Forms.MenuItem
		Me.mnuFileListPrefixFileNameWithTrackNumber = New System.Windows.Forms.MenuItem
		Me.mnuFileListAppendTrackNumberToTrackTitle = New System.Windows.Forms.MenuItem
		Me.mnuFileListSortByTrackNumber = New System.Windows.Forms.MenuItem
		Me.mnuFileListTrimming = New System.Windows.Forms.MenuItem
		Me.mnuPlayListTrimSpecialCharacters = New System.Windows.Forms.MenuItem
		Me.mnuPlayListTrimArtistAlbumFromTags = New System.Windows.Forms.MenuItem
		Me.mnuPlayListTrimCustom = New System.Windows.Forms.MenuItem
		Me.mnuFileListTrimTrackNumFromTitleTag = New System.Windows.Forms.MenuItem
		Me.mnuFileListTrimTrackNumFromFileName = New System.Windows.Forms.MenuItem
		Me.mnuFileListCloning = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCloneFileStructureToArtistAlbumTitleTags = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCloneFileStructureToArtistAlbumTags = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCloneFileStructureToArtistTag = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCloneFileNameToTags = New System.Windows.Forms.MenuItem
		Me.mnuPlayListCloneCurrentFolderToAlbumTag = New System.Windows.Forms.MenuItem
		Me.mnuPlayListInsertArtistTagIntoTitleTag = New System.Windows.Forms.MenuItem
		Me.mnuFileListSelectAll = New System.Windows.Forms.MenuItem
		Me.mnuFileListSep1 = New System.Windows.Forms.MenuItem
		Me.mnuFileListFileManipulation = New System.Windows.Forms.MenuItem
		Me.mnuFileListMoveFiles = New System.Windows.Forms.MenuItem
		Me.mnuFileListMoveFolderContainingFiles = New System.Windows.Forms.MenuItem
		Me.mnuFileListMoveFilesToFolderNamedWithAlbumTag = New System.Windows.Forms.MenuItem
		Me.mnuFileListQuarantineFiles = New System.Windows.Forms.MenuItem
		Me.mnuFileListCopyFiles = New System.Windows.Forms.MenuItem
		Me.mnuFileListCopyFilesToStructures = New System.Windows.Forms.MenuItem
		Me.mnuFileListRenameFile = New System.Windows.Forms.MenuItem
		Me.mnuFileListRenameFilesToTitleTag = New System.Windows.Forms.MenuItem
		Me.mnuFileListLaunchExplorerInFolder = New System.Windows.Forms.MenuItem
		Me.mnuFileListSep2 = New System.Windows.Forms.MenuItem
		Me.mnuFileListRemoveSelectedItems = New System.Windows.Forms.MenuItem
		Me.mnuFileListSaveTags = New System.Windows.Forms.MenuItem
		Me.mnuFileListSaveAllTags = New System.Windows.Forms.MenuItem
		Me.mnuFileListClearAll = New System.Windows.Forms.MenuItem
		Me.OpenFileDlgAddFiles = New System.Windows.Forms.OpenFileDialog
		Me.OpenFolderDlgSelectFolder = New System.Windows.Forms.FolderBrowserDialog
		Me.ProgressBarMainForm = New System.Windows.Forms.ProgressBar
		Me.txtTipBar = New System.Windows.Forms.TextBox
		Me.btnHelpHideTipBar = New System.Windows.Forms.Button
		Me.btnHelpNextTip = New System.Windows.Forms.Button
		Me.ctxMnuCopyFromTags = New System.Windows.Forms.ContextMenu
		Me.mnuContextCopyFromArtistTag = New System.Windows.Forms.MenuItem
		Me.mnuContextCopyFromAlbumTag = New System.Windows.Forms.MenuItem
		Me.mnuContextCopyFromTitleTag = New System.Windows.Forms.MenuItem
		Me.mnuContextCopyFromYearTag = New System.Windows.Forms.MenuItem
		Me.mnuContextCopyFromGenreTag = New System.Windows.Forms.MenuItem
		Me.mnuContextCopyFromFileName = New System.Windows.Forms.MenuItem
		Me.ctxMnuPasteToTags = New System.Windows.Forms.ContextMenu
		Me.mnuContextPasteToArtistTag = New System.Windows.Forms.MenuItem
		Me.mnuContextPasteToAlbumTag = New System.Windows.Forms.MenuItem
		Me.mnuContextPasteToTitleTag = New System.Windows.Forms.MenuItem
		Me.mnuContextPasteToYearTag = New System.Windows.Forms.MenuItem
		Me.mnuContextPasteToGenreTag = New System.Windows.Forms.MenuItem
		Me.ctxMnuChangeTags = New System.Windows.Forms.ContextMenu
		Me.mnuContextChangeArtistTag = New System.Windows.Forms.MenuItem
		Me.mnuContextChangeAlbumYearTag = New System.Windows.Forms.MenuItem
		Me.mnuContextChangeTitleTag = New System.Windows.Forms.MenuItem
		Me.mnuContextChangeGenreTag = New System.Windows.Forms.MenuItem
		Me.ctxMnuCloning = New System.Windows.Forms.ContextMenu
		Me.mnuContextCloneFileStructureToArtistAlbumTitleTags = New System.Windows.Forms.MenuItem
		Me.mnuContextCloneFileStructureToArtistAlbumTags = New System.Windows.Forms.MenuItem
		Me.mnuContextCloneFileStructureToArtistTag = New System.Windows.Forms.MenuItem
		Me.mnuContextCloneFileNameToTags = New System.Windows.Forms.MenuItem
		Me.mnuContextCloneCurrentFolderToAlbumTag = New System.Windows.Forms.MenuItem
		Me.ctxMnuTrimming = New System.Windows.Forms.ContextMenu
		Me.mnuContextTrimSpecialCharacters = New System.Windows.Forms.MenuItem
		Me.mnuContextTrimArtistAlbumFromTags = New System.Windows.Forms.MenuItem
		Me.mnuContextTrimCustom = New System.Windows.Forms.MenuItem
		Me.mnuContextTrimTrackNumFromTitleTag = New System.Windows.Forms.MenuItem
		Me.mnuContextTrimTrackNumFromFileName = New System.Windows.Forms.MenuItem
		Me.ctxMnuFileManip = New System.Windows.Forms.ContextMenu
		Me.mnuContextRenameFile = New System.Windows.Forms.MenuItem
		Me.mnuContextCopyFiles = New System.Windows.Forms.MenuItem
		Me.mnuContextCopyFilesToStructures = New System.Windows.Forms.MenuItem
		Me.mnuContextMoveFiles = New System.Windows.Forms.MenuItem
		Me.mnuContextMoveFolderContainingFiles = New System.Windows.Forms.MenuItem
		Me.mnuContextMoveFilesToFolderNamedWithAlbumTag = New System.Windows.Forms.MenuItem
		Me.mnuContextRenameFilesToTitleTag = New System.Windows.Forms.MenuItem
		Me.mnuContextQuarantineFiles = New System.Windows.Forms.MenuItem
		Me.mnuContextLaunchExplorerInFolder = New System.Windows.Forms.MenuItem
		Me.ctxMnuReNumbering = New System.Windows.Forms.ContextMenu
		Me.mnuContextReNumberTracks = New System.Windows.Forms.MenuItem
		Me.mnuContextPrefixTitleTagWithTrackNumber = New System.Windows.Forms.MenuItem
		Me.mnuContextPrefixFileNameWithTrackNumber = New System.Windows.Forms.MenuItem
		Me.mnuContextAppendTrackNumberToTrackTitle = New System.Windows.Forms.MenuItem
		Me.mnuContextSortByTrackNumber = New System.Windows.Forms.MenuItem
		Me.dlgSaveFileList = New System.Windows.Forms.SaveFileDialog
		Me.LoadFileDlgFileList = New System.Windows.Forms.OpenFileDialog
		Me.pnlAudioPlayback = New System.Windows.Forms.Panel
		Me.lblAudioPlaybackVolume = New System.Windows.Forms.Label
		Me.tbVolume = New System.Windows.Forms.TrackBar
		Me.Label12 = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.lblPlayFileTrackNum = New System.Windows.Forms.Label
		Me.lblPlayFileAlbum = New System.Windows.Forms.Label
		Me.lblPlayFileTitle = New System.Windows.Forms.Label
		Me.lblPlayFileArtist = New System.Windows.Forms.Label
		Me.lblPlayFileMode = New System.Windows.Forms.Label
		Me.btnAudioPlayLoopReset = New System.Windows.Forms.Button
		Me.chkLoopAudio = New System.Windows.Forms.CheckBox
		Me.txtAudioPlayLoopEnd = New System.Windows.Forms.TextBox
		Me.txtAudioPlayLoopStart = New System.Windows.Forms.TextBox
		Me.lblTimePosition = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.btnAudioPlayBackHide = New System.Windows.Forms.Button
		Me.tbPlayFileSlider = New System.Windows.Forms.TrackBar
		Me.btnPlayFileLast = New System.Windows.Forms.Button
		Me.btnPlayFileNext = New System.Windows.Forms.Button
		Me.btnPlayFileStop = New System.Windows.Forms.Button
		Me.btnPlayFile = New System.Windows.Forms.Button
		Me.lblPlayFileFrequency = New System.Windows.Forms.Label
		Me.lblPlayFileTrackTime = New System.Windows.Forms.Label
		Me.lblPlayFileBitRate = New System.Windows.Forms.Label
		Me.lblPlayFileName = New System.Windows.Forms.Label
		Me.pbRightVU = New System.Windows.Forms.ProgressBar
		Me.pbLeftVU = New System.Windows.Forms.ProgressBar
		Me.TimerAudioTrack = New System.Windows.Forms.Timer(Me.components)
		Me.TimerLoopDelay = New System.Windows.Forms.Timer(Me.components)
		Me.pnlTipButtons = New System.Windows.Forms.Panel
		Me.ToolTipMainForm = New System.Windows.Forms.ToolTip(Me.components)
		Me.btnFindTextInFileList = New System.Windows.Forms.Button
		Me.pnlFindTextInFileList = New System.Windows.Forms.Panel
		Me.txtFindTextInFileList = New System.Windows.Forms.TextBox
		Me.ColumnSetting1 = New RR.Windows.Forms.ColumnSetting
		Me.ColumnSetting2 = New RR.Windows.Forms.ColumnSetting
		Me.ColumnSetting3 = New RR.Windows.Forms.ColumnSetting
		Me.ColumnSetting4 = New RR.Windows.Forms.ColumnSetting
		Me.ColumnSetting5 = New RR.Windows.Forms.ColumnSetting
		Me.ColumnSetting6 = New RR.Windows.Forms.ColumnSetting
		Me.ColumnSetting7 = New RR.Windows.Forms.ColumnSetting
		Me.ColumnSetting8 = New RR.Windows.Forms.ColumnSetting
		Me.ColumnSetting9 = New RR.Windows.Forms.ColumnSetting
		Me.ListViewExEdit1 = New RR.Windows.Forms.ListViewExEdit(Me.components)
		Me.ctxMnuNormalizeText = New System.Windows.Forms.ContextMenu
		Me.mnuNormalizeArtist = New System.Windows.Forms.MenuItem
		Me.mnuNormalizeAlbum = New System.Windows.Forms.MenuItem
		Me.mnuNormalizeTitle = New System.Windows.Forms.MenuItem
		Me.mnuNormalizeFile = New System.Windows.Forms.MenuItem
		Me.mnuNormalizeAll = New System.Windows.Forms.MenuItem
		Me.ListViewPlayList = New Mp3TagExpressV3x.Components.ListViewEx
		Me.colRelPathGroup = New System.Windows.Forms.ColumnHeader
		Me.colItemType = New System.Windows.Forms.ColumnHeader
		Me.colFullFileName = New System.Windows.Forms.ColumnHeader
		Me.colStatus = New System.Windows.Forms.ColumnHeader
		Me.colFileName = New System.Windows.Forms.ColumnHeader
		Me.colTagArtist = New System.Windows.Forms.ColumnHeader
		Me.colTagAlbum = New System.Windows.Forms.ColumnHeader
		Me.colTagTrackNum = New System.Windows.Forms.ColumnHeader
		Me.colTagTitle = New System.Windows.Forms.ColumnHeader
		Me.colDuration = New System.Windows.Forms.ColumnHeader
		Me.colTagYear = New System.Windows.Forms.ColumnHeader
		Me.colTagGenre = New System.Windows.Forms.ColumnHeader
		Me.colTagV2Genre = New System.Windows.Forms.ColumnHeader
		Me.colBitRate = New System.Windows.Forms.ColumnHeader
		Me.colFrequency = New System.Windows.Forms.ColumnHeader
		Me.colMode = New System.Windows.Forms.ColumnHeader
		Me.colFileDate = New System.Windows.Forms.ColumnHeader
		Me.colFileSize = New System.Windows.Forms.ColumnHeader
		Me.colID3TagVer = New System.Windows.Forms.ColumnHeader
		Me.mnuItmHelpSendFeedback = New System.Windows.Forms.MenuItem
		Me.grpEditing.SuspendLayout()
		Me.grpFileList.SuspendLayout()
		Me.pnlAudioPlayback.SuspendLayout()
		CType(Me.tbVolume, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tbPlayFileSlider, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlTipButtons.SuspendLayout()
		Me.pnlFindTextInFileList.SuspendLayout()
		Me.SuspendLayout()
		'
		'mnuMainMenu
		'
		Me.mnuMainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuOptions, Me.mnuAutoLookupTags, Me.mnuRipAudioCD, Me.mnuView, Me.mnuHelp, Me.mnuDevelopment})
		'
		'mnuFile
		'
		Me.mnuFile.Index = 0
		Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItmFileAddFolder, Me.mnuItmFileAddFiles, Me.mnuItmFileSaveList, Me.mnuItmFileLoadList, Me.mnuItmFileExitApp})
		Me.mnuFile.Text = "File"
		'
		'mnuItmFileAddFolder
		'
		Me.mnuItmFileAddFolder.Index = 0
		Me.mnuItmFileAddFolder.Text = "Add Folder"
		'
		'mnuItmFileAddFiles
		'
		Me.mnuItmFileAddFiles.Index = 1
		Me.mnuItmFileAddFiles.Text = "Add Files"
		'
		'mnuItmFileSaveList
		'
		Me.mnuItmFileSaveList.Index = 2
		Me.mnuItmFileSaveList.Text = "Save List"
		'
		'mnuItmFileLoadList
		'
		Me.mnuItmFileLoadList.Index = 3
		Me.mnuItmFileLoadList.Text = "Load List"
		'
		'mnuItmFileExitApp
		'
		Me.mnuItmFileExitApp.Index = 4
		Me.mnuItmFileExitApp.Text = "Exit"
		'
		'mnuEdit
		'
		Me.mnuEdit.Index = 1
		Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItmEditSelectAll, Me.mnuItmEditUndoEdit})
		Me.mnuEdit.Text = "Edit"
		'
		'mnuItmEditSelectAll
		'
		Me.mnuItmEditSelectAll.Index = 0
		Me.mnuItmEditSelectAll.Text = "Select All"
		'
		'mnuItmEditUndoEdit
		'
		Me.mnuItmEditUndoEdit.Enabled = False
		Me.mnuItmEditUndoEdit.Index = 1
		Me.mnuItmEditUndoEdit.Text = "Undo (Ctrl+Z)"
		'
		'mnuOptions
		'
		Me.mnuOptions.Index = 2
		Me.mnuOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItmOptionsTrimCharacters, Me.mnuItmOptionsClearUndoHistory, Me.mnuItmOptionsSetMaxUndoLevels})
		Me.mnuOptions.Text = "Options"
		'
		'mnuItmOptionsTrimCharacters
		'
		Me.mnuItmOptionsTrimCharacters.Index = 0
		Me.mnuItmOptionsTrimCharacters.Text = "Trim Characters"
		Me.mnuItmOptionsTrimCharacters.Visible = False
		'
		'mnuItmOptionsClearUndoHistory
		'
		Me.mnuItmOptionsClearUndoHistory.Enabled = False
		Me.mnuItmOptionsClearUndoHistory.Index = 1
		Me.mnuItmOptionsClearUndoHistory.Text = "Clear Undo History"
		'
		'mnuItmOptionsSetMaxUndoLevels
		'
		Me.mnuItmOptionsSetMaxUndoLevels.Index = 2
		Me.mnuItmOptionsSetMaxUndoLevels.Text = "Set Maximum Undo Levels"
		'
		'mnuAutoLookupTags
		'
		Me.mnuAutoLookupTags.Index = 3
		Me.mnuAutoLookupTags.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAutoLookupTagsForSelected, Me.mnuAutoLookupTagsForList})
		Me.mnuAutoLookupTags.Text = "Auto-Lookup Tags"
		'
		'mnuAutoLookupTagsForSelected
		'
		Me.mnuAutoLookupTagsForSelected.Index = 0
		Me.mnuAutoLookupTagsForSelected.Text = "For Selected Files"
		'
		'mnuAutoLookupTagsForList
		'
		Me.mnuAutoLookupTagsForList.Index = 1
		Me.mnuAutoLookupTagsForList.Text = "For All Files in List"
		'
		'mnuRipAudioCD
		'
		Me.mnuRipAudioCD.Index = 4
		Me.mnuRipAudioCD.Text = "Rip Audio CD"
		'
		'mnuView
		'
		Me.mnuView.Index = 5
		Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewRefresh, Me.mnuViewShowFileNames, Me.mnuViewShowExistingTags, Me.mnuViewShowTipBar, Me.mnuViewShowToolTips, Me.mnuViewAudioPlayback, Me.mnuViewAudioLooping})
		Me.mnuView.Text = "View"
		'
		'mnuViewRefresh
		'
		Me.mnuViewRefresh.Index = 0
		Me.mnuViewRefresh.Text = "Refresh List"
		'
		'mnuViewShowFileNames
		'
		Me.mnuViewShowFileNames.Checked = True
		Me.mnuViewShowFileNames.Index = 1
		Me.mnuViewShowFileNames.Text = "Show File Names"
		'
		'mnuViewShowExistingTags
		'
		Me.mnuViewShowExistingTags.Checked = True
		Me.mnuViewShowExistingTags.Index = 2
		Me.mnuViewShowExistingTags.Text = "Show File Tags"
		'
		'mnuViewShowTipBar
		'
		Me.mnuViewShowTipBar.Checked = True
		Me.mnuViewShowTipBar.Index = 3
		Me.mnuViewShowTipBar.Text = "Show Find and Tips"
		'
		'mnuViewShowToolTips
		'
		Me.mnuViewShowToolTips.Index = 4
		Me.mnuViewShowToolTips.Text = "Show Tool-Tips"
		'
		'mnuViewAudioPlayback
		'
		Me.mnuViewAudioPlayback.Index = 5
		Me.mnuViewAudioPlayback.Text = "Show Audio Panel"
		'
		'mnuViewAudioLooping
		'
		Me.mnuViewAudioLooping.Index = 6
		Me.mnuViewAudioLooping.Text = "Enable Audio Loop"
		'
		'mnuHelp
		'
		Me.mnuHelp.Index = 6
		Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItmHelpTopics, Me.mnuItmHelpFullOnlineHelpGuide, Me.mnuItmHelpCheckForUpdates, Me.mnuItmHelpRevisionHistory, Me.mnuItmHelpSendFeedback, Me.mnuItmHelpVisitWebsite, Me.mnuItmHelpDonate, Me.mnuItmHelpAbout})
		Me.mnuHelp.Text = "Help"
		'
		'mnuItmHelpTopics
		'
		Me.mnuItmHelpTopics.Index = 0
		Me.mnuItmHelpTopics.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItmHelpUsingProduct})
		Me.mnuItmHelpTopics.Text = "Help Topics"
		Me.mnuItmHelpTopics.Visible = False
		'
		'mnuItmHelpUsingProduct
		'
		Me.mnuItmHelpUsingProduct.Index = 0
		Me.mnuItmHelpUsingProduct.Text = "Using MP3 Tag Express"
		Me.mnuItmHelpUsingProduct.Visible = False
		'
		'mnuItmHelpFullOnlineHelpGuide
		'
		Me.mnuItmHelpFullOnlineHelpGuide.Index = 1
		Me.mnuItmHelpFullOnlineHelpGuide.Text = "Full Online Help Guide"
		'
		'mnuItmHelpCheckForUpdates
		'
		Me.mnuItmHelpCheckForUpdates.Index = 2
		Me.mnuItmHelpCheckForUpdates.Text = "Check for Updates"
		'
		'mnuItmHelpRevisionHistory
		'
		Me.mnuItmHelpRevisionHistory.Enabled = False
		Me.mnuItmHelpRevisionHistory.Index = 3
		Me.mnuItmHelpRevisionHistory.Text = "Revision History"
		'
		'mnuItmHelpVisitWebsite
		'
		Me.mnuItmHelpVisitWebsite.Index = 5
		Me.mnuItmHelpVisitWebsite.Text = "Visit Website"
		'
		'mnuItmHelpDonate
		'
		Me.mnuItmHelpDonate.Index = 6
		Me.mnuItmHelpDonate.Text = "Donate"
		'
		'mnuItmHelpAbout
		'
		Me.mnuItmHelpAbout.Index = 7
		Me.mnuItmHelpAbout.Text = "About"
		'
		'mnuDevelopment
		'
		Me.mnuDevelopment.Index = 7
		Me.mnuDevelopment.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTestExceptionHandler, Me.mnuTestShellSelectFolder, Me.mnuTestTestNewSearch, Me.mnuTestMusicBrainz})
		Me.mnuDevelopment.Text = "Development"
		Me.mnuDevelopment.Visible = False
		'
		'mnuTestExceptionHandler
		'
		Me.mnuTestExceptionHandler.Index = 0
		Me.mnuTestExceptionHandler.Text = "Test Exception Handler"
		'
		'mnuTestShellSelectFolder
		'
		Me.mnuTestShellSelectFolder.Index = 1
		Me.mnuTestShellSelectFolder.Text = "Test Shell Select Folder"
		'
		'mnuTestTestNewSearch
		'
		Me.mnuTestTestNewSearch.Index = 2
		Me.mnuTestTestNewSearch.Text = "Test New Search"
		'
		'mnuTestMusicBrainz
		'
		Me.mnuTestMusicBrainz.Index = 3
		Me.mnuTestMusicBrainz.Text = "Test MusicBrainz"
		'
		'statMainForm
		'
		Me.statMainForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.statMainForm.Location = New System.Drawing.Point(0, 293)
		Me.statMainForm.Name = "statMainForm"
		Me.statMainForm.Size = New System.Drawing.Size(768, 22)
		Me.statMainForm.TabIndex = 0
		Me.statMainForm.Text = "Ready"
		'
		'grpEditing
		'
		Me.grpEditing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grpEditing.Controls.Add(Me.btnNormalizeText)
		Me.grpEditing.Controls.Add(Me.btnFileManipulation)
		Me.grpEditing.Controls.Add(Me.btnTrimmingOperations)
		Me.grpEditing.Controls.Add(Me.btnCloningOperations)
		Me.grpEditing.Controls.Add(Me.btnSaveTrackNum)
		Me.grpEditing.Controls.Add(Me.btnChangeTags)
		Me.grpEditing.Controls.Add(Me.btnPasteToTag)
		Me.grpEditing.Controls.Add(Me.btnCopyFromTag)
		Me.grpEditing.Controls.Add(Me.Label4)
		Me.grpEditing.Controls.Add(Me.txtReNumberTrack)
		Me.grpEditing.Controls.Add(Me.btnReNumberTracks)
		Me.grpEditing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grpEditing.Location = New System.Drawing.Point(342, -3)
		Me.grpEditing.Name = "grpEditing"
		Me.grpEditing.Size = New System.Drawing.Size(421, 112)
		Me.grpEditing.TabIndex = 2
		Me.grpEditing.TabStop = False
		'
		'btnNormalizeText
		'
		Me.btnNormalizeText.BackColor = System.Drawing.Color.Silver
		Me.btnNormalizeText.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnNormalizeText.Location = New System.Drawing.Point(267, 44)
		Me.btnNormalizeText.Name = "btnNormalizeText"
		Me.btnNormalizeText.Size = New System.Drawing.Size(131, 26)
		Me.btnNormalizeText.TabIndex = 41
		Me.btnNormalizeText.Tag = ""
		Me.btnNormalizeText.Text = "Normalize Text"
		Me.btnNormalizeText.UseVisualStyleBackColor = False
		'
		'btnFileManipulation
		'
		Me.btnFileManipulation.BackColor = System.Drawing.Color.Silver
		Me.btnFileManipulation.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnFileManipulation.Location = New System.Drawing.Point(267, 79)
		Me.btnFileManipulation.Name = "btnFileManipulation"
		Me.btnFileManipulation.Size = New System.Drawing.Size(149, 26)
		Me.btnFileManipulation.TabIndex = 9
		Me.btnFileManipulation.Tag = ""
		Me.btnFileManipulation.Text = "Rename/Move Files"
		Me.btnFileManipulation.UseVisualStyleBackColor = False
		'
		'btnTrimmingOperations
		'
		Me.btnTrimmingOperations.BackColor = System.Drawing.Color.Silver
		Me.btnTrimmingOperations.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnTrimmingOperations.Location = New System.Drawing.Point(122, 46)
		Me.btnTrimmingOperations.Name = "btnTrimmingOperations"
		Me.btnTrimmingOperations.Size = New System.Drawing.Size(131, 26)
		Me.btnTrimmingOperations.TabIndex = 6
		Me.btnTrimmingOperations.Tag = ""
		Me.btnTrimmingOperations.Text = "Trim / Replace"
		Me.btnTrimmingOperations.UseVisualStyleBackColor = False
		'
		'btnCloningOperations
		'
		Me.btnCloningOperations.BackColor = System.Drawing.Color.Silver
		Me.btnCloningOperations.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCloningOperations.Location = New System.Drawing.Point(122, 79)
		Me.btnCloningOperations.Name = "btnCloningOperations"
		Me.btnCloningOperations.Size = New System.Drawing.Size(131, 26)
		Me.btnCloningOperations.TabIndex = 8
		Me.btnCloningOperations.Tag = ""
		Me.btnCloningOperations.Text = "Clone to Tags"
		Me.btnCloningOperations.UseVisualStyleBackColor = False
		'
		'btnSaveTrackNum
		'
		Me.btnSaveTrackNum.BackColor = System.Drawing.Color.Silver
		Me.btnSaveTrackNum.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnSaveTrackNum.Location = New System.Drawing.Point(367, 14)
		Me.btnSaveTrackNum.Name = "btnSaveTrackNum"
		Me.btnSaveTrackNum.Size = New System.Drawing.Size(49, 24)
		Me.btnSaveTrackNum.TabIndex = 4
		Me.btnSaveTrackNum.Tag = ""
		Me.btnSaveTrackNum.Text = "Save"
		Me.btnSaveTrackNum.UseVisualStyleBackColor = False
		'
		'btnChangeTags
		'
		Me.btnChangeTags.BackColor = System.Drawing.Color.Silver
		Me.btnChangeTags.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnChangeTags.Location = New System.Drawing.Point(6, 13)
		Me.btnChangeTags.Name = "btnChangeTags"
		Me.btnChangeTags.Size = New System.Drawing.Size(100, 26)
		Me.btnChangeTags.TabIndex = 1
		Me.btnChangeTags.Tag = ""
		Me.btnChangeTags.Text = "Edit Tag(s)"
		Me.btnChangeTags.UseVisualStyleBackColor = False
		'
		'btnPasteToTag
		'
		Me.btnPasteToTag.BackColor = System.Drawing.Color.Silver
		Me.btnPasteToTag.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnPasteToTag.Location = New System.Drawing.Point(6, 79)
		Me.btnPasteToTag.Name = "btnPasteToTag"
		Me.btnPasteToTag.Size = New System.Drawing.Size(100, 26)
		Me.btnPasteToTag.TabIndex = 7
		Me.btnPasteToTag.Tag = ""
		Me.btnPasteToTag.Text = "Paste to"
		Me.btnPasteToTag.UseVisualStyleBackColor = False
		'
		'btnCopyFromTag
		'
		Me.btnCopyFromTag.BackColor = System.Drawing.Color.Silver
		Me.btnCopyFromTag.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCopyFromTag.Location = New System.Drawing.Point(6, 46)
		Me.btnCopyFromTag.Name = "btnCopyFromTag"
		Me.btnCopyFromTag.Size = New System.Drawing.Size(100, 26)
		Me.btnCopyFromTag.TabIndex = 5
		Me.btnCopyFromTag.Tag = ""
		Me.btnCopyFromTag.Text = "Copy from"
		Me.btnCopyFromTag.UseVisualStyleBackColor = False
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(259, 18)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(79, 16)
		Me.Label4.TabIndex = 40
		Me.Label4.Text = "Edit Track #"
		'
		'txtReNumberTrack
		'
		Me.txtReNumberTrack.Location = New System.Drawing.Point(338, 15)
		Me.txtReNumberTrack.Name = "txtReNumberTrack"
		Me.txtReNumberTrack.Size = New System.Drawing.Size(28, 22)
		Me.txtReNumberTrack.TabIndex = 3
		'
		'btnReNumberTracks
		'
		Me.btnReNumberTracks.BackColor = System.Drawing.Color.Silver
		Me.btnReNumberTracks.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnReNumberTracks.Location = New System.Drawing.Point(122, 13)
		Me.btnReNumberTracks.Name = "btnReNumberTracks"
		Me.btnReNumberTracks.Size = New System.Drawing.Size(131, 26)
		Me.btnReNumberTracks.TabIndex = 2
		Me.btnReNumberTracks.Tag = ""
		Me.btnReNumberTracks.Text = "Track Numbering"
		Me.btnReNumberTracks.UseVisualStyleBackColor = False
		'
		'btnRipAudioDisc
		'
		Me.btnRipAudioDisc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnRipAudioDisc.BackColor = System.Drawing.Color.Silver
		Me.btnRipAudioDisc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnRipAudioDisc.Location = New System.Drawing.Point(6, 79)
		Me.btnRipAudioDisc.Name = "btnRipAudioDisc"
		Me.btnRipAudioDisc.Size = New System.Drawing.Size(123, 26)
		Me.btnRipAudioDisc.TabIndex = 7
		Me.btnRipAudioDisc.Text = "Rip Audio CD"
		Me.btnRipAudioDisc.UseVisualStyleBackColor = False
		'
		'btnDefaultPlayer
		'
		Me.btnDefaultPlayer.BackColor = System.Drawing.Color.Silver
		Me.btnDefaultPlayer.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnDefaultPlayer.Location = New System.Drawing.Point(136, 79)
		Me.btnDefaultPlayer.Name = "btnDefaultPlayer"
		Me.btnDefaultPlayer.Size = New System.Drawing.Size(101, 26)
		Me.btnDefaultPlayer.TabIndex = 8
		Me.btnDefaultPlayer.Tag = ""
		Me.btnDefaultPlayer.Text = "Launch List"
		Me.btnDefaultPlayer.UseVisualStyleBackColor = False
		'
		'btnClearList
		'
		Me.btnClearList.BackColor = System.Drawing.Color.Silver
		Me.btnClearList.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnClearList.Location = New System.Drawing.Point(244, 46)
		Me.btnClearList.Name = "btnClearList"
		Me.btnClearList.Size = New System.Drawing.Size(80, 26)
		Me.btnClearList.TabIndex = 6
		Me.btnClearList.Tag = ""
		Me.btnClearList.Text = "Clear List"
		Me.btnClearList.UseVisualStyleBackColor = False
		'
		'btnSaveSelectedTags
		'
		Me.btnSaveSelectedTags.BackColor = System.Drawing.Color.Silver
		Me.btnSaveSelectedTags.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnSaveSelectedTags.Location = New System.Drawing.Point(6, 46)
		Me.btnSaveSelectedTags.Name = "btnSaveSelectedTags"
		Me.btnSaveSelectedTags.Size = New System.Drawing.Size(123, 26)
		Me.btnSaveSelectedTags.TabIndex = 4
		Me.btnSaveSelectedTags.Tag = ""
		Me.btnSaveSelectedTags.Text = "Save Selected"
		Me.btnSaveSelectedTags.UseVisualStyleBackColor = False
		'
		'btnSaveAllTags
		'
		Me.btnSaveAllTags.BackColor = System.Drawing.Color.Silver
		Me.btnSaveAllTags.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnSaveAllTags.Location = New System.Drawing.Point(136, 46)
		Me.btnSaveAllTags.Name = "btnSaveAllTags"
		Me.btnSaveAllTags.Size = New System.Drawing.Size(101, 26)
		Me.btnSaveAllTags.TabIndex = 5
		Me.btnSaveAllTags.Tag = ""
		Me.btnSaveAllTags.Text = "Save All"
		Me.btnSaveAllTags.UseVisualStyleBackColor = False
		'
		'grpFileList
		'
		Me.grpFileList.Controls.Add(Me.btnSelectAll)
		Me.grpFileList.Controls.Add(Me.btnRipAudioDisc)
		Me.grpFileList.Controls.Add(Me.btnDefaultPlayer)
		Me.grpFileList.Controls.Add(Me.btnPlaylistAddFiles)
		Me.grpFileList.Controls.Add(Me.btnPlaylistAddFolder)
		Me.grpFileList.Controls.Add(Me.btnClearList)
		Me.grpFileList.Controls.Add(Me.chkSkipTracksWithTags)
		Me.grpFileList.Controls.Add(Me.btnSaveSelectedTags)
		Me.grpFileList.Controls.Add(Me.btnSaveAllTags)
		Me.grpFileList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grpFileList.Location = New System.Drawing.Point(4, -3)
		Me.grpFileList.Name = "grpFileList"
		Me.grpFileList.Size = New System.Drawing.Size(332, 112)
		Me.grpFileList.TabIndex = 1
		Me.grpFileList.TabStop = False
		'
		'btnSelectAll
		'
		Me.btnSelectAll.BackColor = System.Drawing.Color.Silver
		Me.btnSelectAll.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnSelectAll.Location = New System.Drawing.Point(243, 79)
		Me.btnSelectAll.Name = "btnSelectAll"
		Me.btnSelectAll.Size = New System.Drawing.Size(81, 26)
		Me.btnSelectAll.TabIndex = 9
		Me.btnSelectAll.Tag = ""
		Me.btnSelectAll.Text = "Select All"
		Me.btnSelectAll.UseVisualStyleBackColor = False
		'
		'btnPlaylistAddFiles
		'
		Me.btnPlaylistAddFiles.BackColor = System.Drawing.Color.Silver
		Me.btnPlaylistAddFiles.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnPlaylistAddFiles.Location = New System.Drawing.Point(102, 13)
		Me.btnPlaylistAddFiles.Name = "btnPlaylistAddFiles"
		Me.btnPlaylistAddFiles.Size = New System.Drawing.Size(88, 26)
		Me.btnPlaylistAddFiles.TabIndex = 2
		Me.btnPlaylistAddFiles.Tag = ""
		Me.btnPlaylistAddFiles.Text = "Add Files"
		Me.btnPlaylistAddFiles.UseVisualStyleBackColor = False
		'
		'btnPlaylistAddFolder
		'
		Me.btnPlaylistAddFolder.BackColor = System.Drawing.Color.Silver
		Me.btnPlaylistAddFolder.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnPlaylistAddFolder.Location = New System.Drawing.Point(7, 13)
		Me.btnPlaylistAddFolder.Name = "btnPlaylistAddFolder"
		Me.btnPlaylistAddFolder.Size = New System.Drawing.Size(88, 26)
		Me.btnPlaylistAddFolder.TabIndex = 1
		Me.btnPlaylistAddFolder.Tag = ""
		Me.btnPlaylistAddFolder.Text = "Add Folder"
		Me.btnPlaylistAddFolder.UseVisualStyleBackColor = False
		'
		'chkSkipTracksWithTags
		'
		Me.chkSkipTracksWithTags.Location = New System.Drawing.Point(197, 16)
		Me.chkSkipTracksWithTags.Name = "chkSkipTracksWithTags"
		Me.chkSkipTracksWithTags.Size = New System.Drawing.Size(128, 20)
		Me.chkSkipTracksWithTags.TabIndex = 3
		Me.chkSkipTracksWithTags.Text = "With no tags only"
		'
		'ContextMenuPlayList
		'
		Me.ContextMenuPlayList.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileListEditTags, Me.mnuPlayListCopyFrom, Me.mnuPlayListPasteTo, Me.mnuPlayListNormalizeText, Me.mnuFileListTrackNumbering, Me.mnuFileListTrimming, Me.mnuFileListCloning, Me.mnuPlayListInsertArtistTagIntoTitleTag, Me.mnuFileListSelectAll, Me.mnuFileListSep1, Me.mnuFileListFileManipulation, Me.mnuFileListCopyFiles, Me.mnuFileListCopyFilesToStructures, Me.mnuFileListRenameFile, Me.mnuFileListRenameFilesToTitleTag, Me.mnuFileListLaunchExplorerInFolder, Me.mnuFileListSep2, Me.mnuFileListRemoveSelectedItems, Me.mnuFileListSaveTags, Me.mnuFileListSaveAllTags, Me.mnuFileListClearAll})
		'
		'mnuFileListEditTags
		'
		Me.mnuFileListEditTags.Index = 0
		Me.mnuFileListEditTags.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayListOverRideArtistTag, Me.mnuPlayListOverRideAlbumTag, Me.mnuPlayListOverRideTitleTag, Me.mnuPlayListOverRideGenreTag})
		Me.mnuFileListEditTags.Text = "Edit Tag(s)"
		'
		'mnuPlayListOverRideArtistTag
		'
		Me.mnuPlayListOverRideArtistTag.Index = 0
		Me.mnuPlayListOverRideArtistTag.Text = "Artist"
		'
		'mnuPlayListOverRideAlbumTag
		'
		Me.mnuPlayListOverRideAlbumTag.Index = 1
		Me.mnuPlayListOverRideAlbumTag.Text = "Album/Year"
		'
		'mnuPlayListOverRideTitleTag
		'
		Me.mnuPlayListOverRideTitleTag.Index = 2
		Me.mnuPlayListOverRideTitleTag.Text = "Title"
		'
		'mnuPlayListOverRideGenreTag
		'
		Me.mnuPlayListOverRideGenreTag.Index = 3
		Me.mnuPlayListOverRideGenreTag.Text = "Genre"
		'
		'mnuPlayListCopyFrom
		'
		Me.mnuPlayListCopyFrom.Index = 1
		Me.mnuPlayListCopyFrom.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayListCopyFromArtist, Me.mnuPlayListCopyFromAlbum, Me.mnuPlayListCopyFromTitle, Me.mnuPlayListCopyFromYear, Me.mnuPlayListCopyFromGenre, Me.mnuPlayListCopyFromFileName})
		Me.mnuPlayListCopyFrom.Text = "Copy From"
		'
		'mnuPlayListCopyFromArtist
		'
		Me.mnuPlayListCopyFromArtist.Index = 0
		Me.mnuPlayListCopyFromArtist.Text = "Artist"
		'
		'mnuPlayListCopyFromAlbum
		'
		Me.mnuPlayListCopyFromAlbum.Index = 1
		Me.mnuPlayListCopyFromAlbum.Text = "Album"
		'
		'mnuPlayListCopyFromTitle
		'
		Me.mnuPlayListCopyFromTitle.Index = 2
		Me.mnuPlayListCopyFromTitle.Text = "Title"
		'
		'mnuPlayListCopyFromYear
		'
		Me.mnuPlayListCopyFromYear.Index = 3
		Me.mnuPlayListCopyFromYear.Text = "Year"
		'
		'mnuPlayListCopyFromGenre
		'
		Me.mnuPlayListCopyFromGenre.Index = 4
		Me.mnuPlayListCopyFromGenre.Text = "Genre"
		'
		'mnuPlayListCopyFromFileName
		'
		Me.mnuPlayListCopyFromFileName.Index = 5
		Me.mnuPlayListCopyFromFileName.Text = "File Name"
		'
		'mnuPlayListPasteTo
		'
		Me.mnuPlayListPasteTo.Index = 2
		Me.mnuPlayListPasteTo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayListPasteToArtist, Me.mnuPlayListPasteToAlbum, Me.mnuPlayListPasteToTitle, Me.mnuPlayListPasteToYear, Me.mnuPlayListPasteToGenre})
		Me.mnuPlayListPasteTo.Text = "Paste To"
		'
		'mnuPlayListPasteToArtist
		'
		Me.mnuPlayListPasteToArtist.Index = 0
		Me.mnuPlayListPasteToArtist.Text = "Artist"
		'
		'mnuPlayListPasteToAlbum
		'
		Me.mnuPlayListPasteToAlbum.Index = 1
		Me.mnuPlayListPasteToAlbum.Text = "Album"
		'
		'mnuPlayListPasteToTitle
		'
		Me.mnuPlayListPasteToTitle.Index = 2
		Me.mnuPlayListPasteToTitle.Text = "Title"
		'
		'mnuPlayListPasteToYear
		'
		Me.mnuPlayListPasteToYear.Index = 3
		Me.mnuPlayListPasteToYear.Text = "Year"
		'
		'mnuPlayListPasteToGenre
		'
		Me.mnuPlayListPasteToGenre.Index = 4
		Me.mnuPlayListPasteToGenre.Text = "Genre"
		'
		'mnuPlayListNormalizeText
		'
		Me.mnuPlayListNormalizeText.Index = 3
		Me.mnuPlayListNormalizeText.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayListNormalizeTextArtist, Me.mnuPlayListNormalizeTextAlbum, Me.mnuPlayListNormalizeTextTitle, Me.mnuPlayListNormalizeTextFile, Me.mnuPlayListNormalizeTextAll})
		Me.mnuPlayListNormalizeText.Text = "Normalize Text"
		'
		'mnuPlayListNormalizeTextArtist
		'
		Me.mnuPlayListNormalizeTextArtist.Index = 0
		Me.mnuPlayListNormalizeTextArtist.Text = "Artist"
		'
		'mnuPlayListNormalizeTextAlbum
		'
		Me.mnuPlayListNormalizeTextAlbum.Index = 1
		Me.mnuPlayListNormalizeTextAlbum.Text = "Album"
		'
		'mnuPlayListNormalizeTextTitle
		'
		Me.mnuPlayListNormalizeTextTitle.Index = 2
		Me.mnuPlayListNormalizeTextTitle.Text = "Title"
		'
		'mnuPlayListNormalizeTextFile
		'
		Me.mnuPlayListNormalizeTextFile.Index = 3
		Me.mnuPlayListNormalizeTextFile.Text = "File"
		'
		'mnuPlayListNormalizeTextAll
		'
		Me.mnuPlayListNormalizeTextAll.Index = 4
		Me.mnuPlayListNormalizeTextAll.Text = "All"
		'
		'mnuFileListTrackNumbering
		'
		Me.mnuFileListTrackNumbering.Index = 4
		Me.mnuFileListTrackNumbering.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayListReNumberTracks, Me.mnuFileListPrefixTitleTagWithTrackNumber, Me.mnuFileListPrefixFileNameWithTrackNumber, Me.mnuFileListAppendTrackNumberToTrackTitle, Me.mnuFileListSortByTrackNumber})
		Me.mnuFileListTrackNumbering.Text = "Track Numbering"
		'
		'mnuPlayListReNumberTracks
		'
		Me.mnuPlayListReNumberTracks.Index = 0
		Me.mnuPlayListReNumberTracks.Text = "Re-Number Tracks in order"
		'
		'mnuFileListPrefixTitleTagWithTrackNumber
		'
		Me.mnuFileListPrefixTitleTagWithTrackNumber.Index = 1
		Me.mnuFileListPrefixTitleTagWithTrackNumber.Text = "Prefix Track Title with Track Number"
		'
		'mnuFileListPrefixFileNameWithTrackNumber
		'
		Me.mnuFileListPrefixFileNameWithTrackNumber.Index = 2
		Me.mnuFileListPrefixFileNameWithTrackNumber.Text = "Prefix File Name with Track Number"
		'
		'mnuFileListAppendTrackNumberToTrackTitle
		'
		Me.mnuFileListAppendTrackNumberToTrackTitle.Index = 3
		Me.mnuFileListAppendTrackNumberToTrackTitle.Text = "Append Track Number to Track Title"
		'
		'mnuFileListSortByTrackNumber
		'
		Me.mnuFileListSortByTrackNumber.Index = 4
		Me.mnuFileListSortByTrackNumber.Text = "Sort Selected Tracks by Track Number"
		'
		'mnuFileListTrimming
		'
		Me.mnuFileListTrimming.Index = 5
		Me.mnuFileListTrimming.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayListTrimSpecialCharacters, Me.mnuPlayListTrimArtistAlbumFromTags, Me.mnuPlayListTrimCustom, Me.mnuFileListTrimTrackNumFromTitleTag, Me.mnuFileListTrimTrackNumFromFileName})
		Me.mnuFileListTrimming.Text = "Trimming Operations"
		'
		'mnuPlayListTrimSpecialCharacters
		'
		Me.mnuPlayListTrimSpecialCharacters.Index = 0
		Me.mnuPlayListTrimSpecialCharacters.Text = "Trim Special Characters"
		'
		'mnuPlayListTrimArtistAlbumFromTags
		'
		Me.mnuPlayListTrimArtistAlbumFromTags.Index = 1
		Me.mnuPlayListTrimArtistAlbumFromTags.Text = "Trim Artist/Album"
		'
		'mnuPlayListTrimCustom
		'
		Me.mnuPlayListTrimCustom.Index = 2
		Me.mnuPlayListTrimCustom.Text = "Trim Custom"
		'
		'mnuFileListTrimTrackNumFromTitleTag
		'
		Me.mnuFileListTrimTrackNumFromTitleTag.Index = 3
		Me.mnuFileListTrimTrackNumFromTitleTag.Text = "Trim Track Number from Title"
		'
		'mnuFileListTrimTrackNumFromFileName
		'
		Me.mnuFileListTrimTrackNumFromFileName.Index = 4
		Me.mnuFileListTrimTrackNumFromFileName.Text = "Trim Track Number from Filename"
		'
		'mnuFileListCloning
		'
		Me.mnuFileListCloning.Index = 6
		Me.mnuFileListCloning.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayListCloneFileStructureToArtistAlbumTitleTags, Me.mnuPlayListCloneFileStructureToArtistAlbumTags, Me.mnuPlayListCloneFileStructureToArtistTag, Me.mnuPlayListCloneFileNameToTags, Me.mnuPlayListCloneCurrentFolderToAlbumTag})
		Me.mnuFileListCloning.Text = "Clone To Tags Operations"
		'
		'mnuPlayListCloneFileStructureToArtistAlbumTitleTags
		'
		Me.mnuPlayListCloneFileStructureToArtistAlbumTitleTags.Index = 0
		Me.mnuPlayListCloneFileStructureToArtistAlbumTitleTags.Text = "Clone folders to Artist, Album, and Title Tags"
		'
		'mnuPlayListCloneFileStructureToArtistAlbumTags
		'
		Me.mnuPlayListCloneFileStructureToArtistAlbumTags.Index = 1
		Me.mnuPlayListCloneFileStructureToArtistAlbumTags.Text = "Clone folders to Artist and Album Tags"
		Me.mnuPlayListCloneFileStructureToArtistAlbumTags.Visible = False
		'
		'mnuPlayListCloneFileStructureToArtistTag
		'
		Me.mnuPlayListCloneFileStructureToArtistTag.Index = 2
		Me.mnuPlayListCloneFileStructureToArtistTag.Text = "Clone folder to Artist Tag"
		Me.mnuPlayListCloneFileStructureToArtistTag.Visible = False
		'
		'mnuPlayListCloneFileNameToTags
		'
		Me.mnuPlayListCloneFileNameToTags.Index = 3
		Me.mnuPlayListCloneFileNameToTags.Text = "Clone File Name to Artist and Title Tags"
		'
		'mnuPlayListCloneCurrentFolderToAlbumTag
		'
		Me.mnuPlayListCloneCurrentFolderToAlbumTag.Index = 4
		Me.mnuPlayListCloneCurrentFolderToAlbumTag.Text = "Clone the File's Folder name to the AlbumTag"
		'
		'mnuPlayListInsertArtistTagIntoTitleTag
		'
		Me.mnuPlayListInsertArtistTagIntoTitleTag.Index = 7
		Me.mnuPlayListInsertArtistTagIntoTitleTag.Text = "Insert Artist into Title Tag"
		'
		'mnuFileListSelectAll
		'
		Me.mnuFileListSelectAll.Index = 8
		Me.mnuFileListSelectAll.Text = "Select All Files in the File List"
		'
		'mnuFileListSep1
		'
		Me.mnuFileListSep1.Index = 9
		Me.mnuFileListSep1.Text = "-"
		'
		'mnuFileListFileManipulation
		'
		Me.mnuFileListFileManipulation.Index = 10
		Me.mnuFileListFileManipulation.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileListMoveFiles, Me.mnuFileListMoveFolderContainingFiles, Me.mnuFileListMoveFilesToFolderNamedWithAlbumTag, Me.mnuFileListQuarantineFiles})
		Me.mnuFileListFileManipulation.Text = "Move File(s)"
		'
		'mnuFileListMoveFiles
		'
		Me.mnuFileListMoveFiles.Index = 0
		Me.mnuFileListMoveFiles.Text = "Move selected File(s) ..."
		'
		'mnuFileListMoveFolderContainingFiles
		'
		Me.mnuFileListMoveFolderContainingFiles.Index = 1
		Me.mnuFileListMoveFolderContainingFiles.Text = "Move Folder containing Files(s) ..."
		'
		'mnuFileListMoveFilesToFolderNamedWithAlbumTag
		'
		Me.mnuFileListMoveFilesToFolderNamedWithAlbumTag.Index = 2
		Me.mnuFileListMoveFilesToFolderNamedWithAlbumTag.Text = "Move Files to Folder named with Album Tag"
		'
		'mnuFileListQuarantineFiles
		'
		Me.mnuFileListQuarantineFiles.Index = 3
		Me.mnuFileListQuarantineFiles.Text = "Quarantine File(s)"
		'
		'mnuFileListCopyFiles
		'
		Me.mnuFileListCopyFiles.Index = 11
		Me.mnuFileListCopyFiles.Text = "Copy File(s) ..."
		'
		'mnuFileListCopyFilesToStructures
		'
		Me.mnuFileListCopyFilesToStructures.Index = 12
		Me.mnuFileListCopyFilesToStructures.Text = "Copy File(s) to Artist/Album Structures ..."
		'
		'mnuFileListRenameFile
		'
		Me.mnuFileListRenameFile.Index = 13
		Me.mnuFileListRenameFile.Text = "Rename selected File"
		'
		'mnuFileListRenameFilesToTitleTag
		'
		Me.mnuFileListRenameFilesToTitleTag.Index = 14
		Me.mnuFileListRenameFilesToTitleTag.Text = "Rename selected File(s) to match Title Tag"
		'
		'mnuFileListLaunchExplorerInFolder
		'
		Me.mnuFileListLaunchExplorerInFolder.Index = 15
		Me.mnuFileListLaunchExplorerInFolder.Text = "Launch Explorer at the selected File's Location"
		'
		'mnuFileListSep2
		'
		Me.mnuFileListSep2.Index = 16
		Me.mnuFileListSep2.Text = "-"
		'
		'mnuFileListRemoveSelectedItems
		'
		Me.mnuFileListRemoveSelectedItems.Index = 17
		Me.mnuFileListRemoveSelectedItems.Text = "Remove selected File(s) from the List (Del)"
		'
		'mnuFileListSaveTags
		'
		Me.mnuFileListSaveTags.Index = 18
		Me.mnuFileListSaveTags.Text = "Save Tag Changes to selected File(s)"
		'
		'mnuFileListSaveAllTags
		'
		Me.mnuFileListSaveAllTags.Index = 19
		Me.mnuFileListSaveAllTags.Text = "Save Tag Changes to All Files"
		'
		'mnuFileListClearAll
		'
		Me.mnuFileListClearAll.Index = 20
		Me.mnuFileListClearAll.Text = "Clear the File List"
		'
		'OpenFileDlgAddFiles
		'
		Me.OpenFileDlgAddFiles.Filter = resources.GetString("OpenFileDlgAddFiles.Filter")
		Me.OpenFileDlgAddFiles.FilterIndex = 6
		Me.OpenFileDlgAddFiles.Multiselect = True
		Me.OpenFileDlgAddFiles.RestoreDirectory = True
		Me.OpenFileDlgAddFiles.Title = "Add files to Playlist"
		'
		'OpenFolderDlgSelectFolder
		'
		Me.OpenFolderDlgSelectFolder.RootFolder = System.Environment.SpecialFolder.MyComputer
		'
		'ProgressBarMainForm
		'
		Me.ProgressBarMainForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ProgressBarMainForm.Location = New System.Drawing.Point(571, 299)
		Me.ProgressBarMainForm.Name = "ProgressBarMainForm"
		Me.ProgressBarMainForm.Size = New System.Drawing.Size(180, 14)
		Me.ProgressBarMainForm.TabIndex = 34
		Me.ProgressBarMainForm.Visible = False
		'
		'txtTipBar
		'
		Me.txtTipBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtTipBar.BackColor = System.Drawing.Color.LightSteelBlue
		Me.txtTipBar.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTipBar.Location = New System.Drawing.Point(223, 116)
		Me.txtTipBar.Name = "txtTipBar"
		Me.txtTipBar.ReadOnly = True
		Me.txtTipBar.Size = New System.Drawing.Size(394, 23)
		Me.txtTipBar.TabIndex = 0
		Me.txtTipBar.TabStop = False
		Me.txtTipBar.Text = " Hint Bar Text"
		'
		'btnHelpHideTipBar
		'
		Me.btnHelpHideTipBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnHelpHideTipBar.BackColor = System.Drawing.Color.Silver
		Me.btnHelpHideTipBar.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnHelpHideTipBar.Location = New System.Drawing.Point(94, 2)
		Me.btnHelpHideTipBar.Name = "btnHelpHideTipBar"
		Me.btnHelpHideTipBar.Size = New System.Drawing.Size(48, 25)
		Me.btnHelpHideTipBar.TabIndex = 2
		Me.btnHelpHideTipBar.Tag = ""
		Me.btnHelpHideTipBar.Text = "Hide"
		Me.btnHelpHideTipBar.UseVisualStyleBackColor = False
		'
		'btnHelpNextTip
		'
		Me.btnHelpNextTip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnHelpNextTip.BackColor = System.Drawing.Color.Silver
		Me.btnHelpNextTip.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnHelpNextTip.Location = New System.Drawing.Point(3, 2)
		Me.btnHelpNextTip.Name = "btnHelpNextTip"
		Me.btnHelpNextTip.Size = New System.Drawing.Size(84, 25)
		Me.btnHelpNextTip.TabIndex = 1
		Me.btnHelpNextTip.Tag = ""
		Me.btnHelpNextTip.Text = "Next Tip"
		Me.btnHelpNextTip.UseVisualStyleBackColor = False
		'
		'ctxMnuCopyFromTags
		'
		Me.ctxMnuCopyFromTags.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContextCopyFromArtistTag, Me.mnuContextCopyFromAlbumTag, Me.mnuContextCopyFromTitleTag, Me.mnuContextCopyFromYearTag, Me.mnuContextCopyFromGenreTag, Me.mnuContextCopyFromFileName})
		'
		'mnuContextCopyFromArtistTag
		'
		Me.mnuContextCopyFromArtistTag.Index = 0
		Me.mnuContextCopyFromArtistTag.Text = "Artist"
		'
		'mnuContextCopyFromAlbumTag
		'
		Me.mnuContextCopyFromAlbumTag.Index = 1
		Me.mnuContextCopyFromAlbumTag.Text = "Album"
		'
		'mnuContextCopyFromTitleTag
		'
		Me.mnuContextCopyFromTitleTag.Index = 2
		Me.mnuContextCopyFromTitleTag.Text = "Title"
		'
		'mnuContextCopyFromYearTag
		'
		Me.mnuContextCopyFromYearTag.Index = 3
		Me.mnuContextCopyFromYearTag.Text = "Year"
		'
		'mnuContextCopyFromGenreTag
		'
		Me.mnuContextCopyFromGenreTag.Index = 4
		Me.mnuContextCopyFromGenreTag.Text = "Genre"
		'
		'mnuContextCopyFromFileName
		'
		Me.mnuContextCopyFromFileName.Index = 5
		Me.mnuContextCopyFromFileName.Text = "File Name"
		'
		'ctxMnuPasteToTags
		'
		Me.ctxMnuPasteToTags.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContextPasteToArtistTag, Me.mnuContextPasteToAlbumTag, Me.mnuContextPasteToTitleTag, Me.mnuContextPasteToYearTag, Me.mnuContextPasteToGenreTag})
		'
		'mnuContextPasteToArtistTag
		'
		Me.mnuContextPasteToArtistTag.Index = 0
		Me.mnuContextPasteToArtistTag.Text = "Artist"
		'
		'mnuContextPasteToAlbumTag
		'
		Me.mnuContextPasteToAlbumTag.Index = 1
		Me.mnuContextPasteToAlbumTag.Text = "Album"
		'
		'mnuContextPasteToTitleTag
		'
		Me.mnuContextPasteToTitleTag.Index = 2
		Me.mnuContextPasteToTitleTag.Text = "Title"
		'
		'mnuContextPasteToYearTag
		'
		Me.mnuContextPasteToYearTag.Index = 3
		Me.mnuContextPasteToYearTag.Text = "Year"
		'
		'mnuContextPasteToGenreTag
		'
		Me.mnuContextPasteToGenreTag.Index = 4
		Me.mnuContextPasteToGenreTag.Text = "Genre"
		'
		'ctxMnuChangeTags
		'
		Me.ctxMnuChangeTags.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContextChangeArtistTag, Me.mnuContextChangeAlbumYearTag, Me.mnuContextChangeTitleTag, Me.mnuContextChangeGenreTag})
		'
		'mnuContextChangeArtistTag
		'
		Me.mnuContextChangeArtistTag.Index = 0
		Me.mnuContextChangeArtistTag.Text = "Artist"
		'
		'mnuContextChangeAlbumYearTag
		'
		Me.mnuContextChangeAlbumYearTag.Index = 1
		Me.mnuContextChangeAlbumYearTag.Text = "Album/Year"
		'
		'mnuContextChangeTitleTag
		'
		Me.mnuContextChangeTitleTag.Index = 2
		Me.mnuContextChangeTitleTag.Text = "Title"
		'
		'mnuContextChangeGenreTag
		'
		Me.mnuContextChangeGenreTag.Index = 3
		Me.mnuContextChangeGenreTag.Text = "Genre"
		'
		'ctxMnuCloning
		'
		Me.ctxMnuCloning.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContextCloneFileStructureToArtistAlbumTitleTags, Me.mnuContextCloneFileStructureToArtistAlbumTags, Me.mnuContextCloneFileStructureToArtistTag, Me.mnuContextCloneFileNameToTags, Me.mnuContextCloneCurrentFolderToAlbumTag})
		'
		'mnuContextCloneFileStructureToArtistAlbumTitleTags
		'
		Me.mnuContextCloneFileStructureToArtistAlbumTitleTags.Index = 0
		Me.mnuContextCloneFileStructureToArtistAlbumTitleTags.Text = "Clone Folder and File Structure to Tags"
		'
		'mnuContextCloneFileStructureToArtistAlbumTags
		'
		Me.mnuContextCloneFileStructureToArtistAlbumTags.Index = 1
		Me.mnuContextCloneFileStructureToArtistAlbumTags.Text = "Clone folders to Artist and Album Tags"
		Me.mnuContextCloneFileStructureToArtistAlbumTags.Visible = False
		'
		'mnuContextCloneFileStructureToArtistTag
		'
		Me.mnuContextCloneFileStructureToArtistTag.Index = 2
		Me.mnuContextCloneFileStructureToArtistTag.Text = "Clone folder to Artist Tag only"
		Me.mnuContextCloneFileStructureToArtistTag.Visible = False
		'
		'mnuContextCloneFileNameToTags
		'
		Me.mnuContextCloneFileNameToTags.Index = 3
		Me.mnuContextCloneFileNameToTags.Text = "Clone File Name to Artist and Title Tags"
		'
		'mnuContextCloneCurrentFolderToAlbumTag
		'
		Me.mnuContextCloneCurrentFolderToAlbumTag.Index = 4
		Me.mnuContextCloneCurrentFolderToAlbumTag.Text = "Clone the File's Folder to the Album Tag"
		'
		'ctxMnuTrimming
		'
		Me.ctxMnuTrimming.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContextTrimSpecialCharacters, Me.mnuContextTrimArtistAlbumFromTags, Me.mnuContextTrimCustom, Me.mnuContextTrimTrackNumFromTitleTag, Me.mnuContextTrimTrackNumFromFileName})
		'
		'mnuContextTrimSpecialCharacters
		'
		Me.mnuContextTrimSpecialCharacters.Index = 0
		Me.mnuContextTrimSpecialCharacters.Text = "Trim Special Characters"
		'
		'mnuContextTrimArtistAlbumFromTags
		'
		Me.mnuContextTrimArtistAlbumFromTags.Index = 1
		Me.mnuContextTrimArtistAlbumFromTags.Text = "Trim Artist/Album"
		'
		'mnuContextTrimCustom
		'
		Me.mnuContextTrimCustom.Index = 2
		Me.mnuContextTrimCustom.Text = "Trim Custom"
		'
		'mnuContextTrimTrackNumFromTitleTag
		'
		Me.mnuContextTrimTrackNumFromTitleTag.Index = 3
		Me.mnuContextTrimTrackNumFromTitleTag.Text = "Trim Track Number from Title"
		'
		'mnuContextTrimTrackNumFromFileName
		'
		Me.mnuContextTrimTrackNumFromFileName.Index = 4
		Me.mnuContextTrimTrackNumFromFileName.Text = "Trim Track Number from Filename"
		'
		'ctxMnuFileManip
		'
		Me.ctxMnuFileManip.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContextRenameFile, Me.mnuContextCopyFiles, Me.mnuContextCopyFilesToStructures, Me.mnuContextMoveFiles, Me.mnuContextMoveFolderContainingFiles, Me.mnuContextMoveFilesToFolderNamedWithAlbumTag, Me.mnuContextRenameFilesToTitleTag, Me.mnuContextQuarantineFiles, Me.mnuContextLaunchExplorerInFolder})
		'
		'mnuContextRenameFile
		'
		Me.mnuContextRenameFile.Index = 0
		Me.mnuContextRenameFile.Text = "Rename File"
		'
		'mnuContextCopyFiles
		'
		Me.mnuContextCopyFiles.Index = 1
		Me.mnuContextCopyFiles.Text = "Copy File(s) ..."
		'
		'mnuContextCopyFilesToStructures
		'
		Me.mnuContextCopyFilesToStructures.Index = 2
		Me.mnuContextCopyFilesToStructures.Text = "Copy File(s) to Artist/Album Structures ..."
		'
		'mnuContextMoveFiles
		'
		Me.mnuContextMoveFiles.Index = 3
		Me.mnuContextMoveFiles.Text = "Move File(s) ..."
		'
		'mnuContextMoveFolderContainingFiles
		'
		Me.mnuContextMoveFolderContainingFiles.Index = 4
		Me.mnuContextMoveFolderContainingFiles.Text = "Move Folder containing Files(s) ..."
		'
		'mnuContextMoveFilesToFolderNamedWithAlbumTag
		'
		Me.mnuContextMoveFilesToFolderNamedWithAlbumTag.Index = 5
		Me.mnuContextMoveFilesToFolderNamedWithAlbumTag.Text = "Move Files to Folder named with Album Tag"
		'
		'mnuContextRenameFilesToTitleTag
		'
		Me.mnuContextRenameFilesToTitleTag.Index = 6
		Me.mnuContextRenameFilesToTitleTag.Text = "Rename Files to match Title Tag"
		'
		'mnuContextQuarantineFiles
		'
		Me.mnuContextQuarantineFiles.Index = 7
		Me.mnuContextQuarantineFiles.Text = "Quarantine File(s)"
		'
		'mnuContextLaunchExplorerInFolder
		'
		Me.mnuContextLaunchExplorerInFolder.Index = 8
		Me.mnuContextLaunchExplorerInFolder.Text = "Launch Explorer at the selected File Location"
		'
		'ctxMnuReNumbering
		'
		Me.ctxMnuReNumbering.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContextReNumberTracks, Me.mnuContextPrefixTitleTagWithTrackNumber, Me.mnuContextPrefixFileNameWithTrackNumber, Me.mnuContextAppendTrackNumberToTrackTitle, Me.mnuContextSortByTrackNumber})
		'
		'mnuContextReNumberTracks
		'
		Me.mnuContextReNumberTracks.Index = 0
		Me.mnuContextReNumberTracks.Text = "Re-Number Tracks in order"
		'
		'mnuContextPrefixTitleTagWithTrackNumber
		'
		Me.mnuContextPrefixTitleTagWithTrackNumber.Index = 1
		Me.mnuContextPrefixTitleTagWithTrackNumber.Text = "Prefix Track Title with Track Number"
		'
		'mnuContextPrefixFileNameWithTrackNumber
		'
		Me.mnuContextPrefixFileNameWithTrackNumber.Index = 2
		Me.mnuContextPrefixFileNameWithTrackNumber.Text = "Prefix File Name with Track Number"
		'
		'mnuContextAppendTrackNumberToTrackTitle
		'
		Me.mnuContextAppendTrackNumberToTrackTitle.Index = 3
		Me.mnuContextAppendTrackNumberToTrackTitle.Text = "Append Track Number to Track Title"
		'
		'mnuContextSortByTrackNumber
		'
		Me.mnuContextSortByTrackNumber.Index = 4
		Me.mnuContextSortByTrackNumber.Text = "Sort Selected Tracks by Track Number"
		'
		'dlgSaveFileList
		'
		Me.dlgSaveFileList.DefaultExt = "xml"
		'
		'LoadFileDlgFileList
		'
		Me.LoadFileDlgFileList.FileName = "OpenFileDialog1"
		'
		'pnlAudioPlayback
		'
		Me.pnlAudioPlayback.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlAudioPlayback.Controls.Add(Me.lblAudioPlaybackVolume)
		Me.pnlAudioPlayback.Controls.Add(Me.tbVolume)
		Me.pnlAudioPlayback.Controls.Add(Me.Label12)
		Me.pnlAudioPlayback.Controls.Add(Me.Label11)
		Me.pnlAudioPlayback.Controls.Add(Me.Label10)
		Me.pnlAudioPlayback.Controls.Add(Me.Label9)
		Me.pnlAudioPlayback.Controls.Add(Me.Label8)
		Me.pnlAudioPlayback.Controls.Add(Me.Label7)
		Me.pnlAudioPlayback.Controls.Add(Me.Label5)
		Me.pnlAudioPlayback.Controls.Add(Me.Label3)
		Me.pnlAudioPlayback.Controls.Add(Me.Label2)
		Me.pnlAudioPlayback.Controls.Add(Me.lblPlayFileTrackNum)
		Me.pnlAudioPlayback.Controls.Add(Me.lblPlayFileAlbum)
		Me.pnlAudioPlayback.Controls.Add(Me.lblPlayFileTitle)
		Me.pnlAudioPlayback.Controls.Add(Me.lblPlayFileArtist)
		Me.pnlAudioPlayback.Controls.Add(Me.lblPlayFileMode)
		Me.pnlAudioPlayback.Controls.Add(Me.btnAudioPlayLoopReset)
		Me.pnlAudioPlayback.Controls.Add(Me.chkLoopAudio)
		Me.pnlAudioPlayback.Controls.Add(Me.txtAudioPlayLoopEnd)
		Me.pnlAudioPlayback.Controls.Add(Me.txtAudioPlayLoopStart)
		Me.pnlAudioPlayback.Controls.Add(Me.lblTimePosition)
		Me.pnlAudioPlayback.Controls.Add(Me.Label6)
		Me.pnlAudioPlayback.Controls.Add(Me.Label1)
		Me.pnlAudioPlayback.Controls.Add(Me.btnAudioPlayBackHide)
		Me.pnlAudioPlayback.Controls.Add(Me.tbPlayFileSlider)
		Me.pnlAudioPlayback.Controls.Add(Me.btnPlayFileLast)
		Me.pnlAudioPlayback.Controls.Add(Me.btnPlayFileNext)
		Me.pnlAudioPlayback.Controls.Add(Me.btnPlayFileStop)
		Me.pnlAudioPlayback.Controls.Add(Me.btnPlayFile)
		Me.pnlAudioPlayback.Controls.Add(Me.lblPlayFileFrequency)
		Me.pnlAudioPlayback.Controls.Add(Me.lblPlayFileTrackTime)
		Me.pnlAudioPlayback.Controls.Add(Me.lblPlayFileBitRate)
		Me.pnlAudioPlayback.Controls.Add(Me.lblPlayFileName)
		Me.pnlAudioPlayback.Controls.Add(Me.pbRightVU)
		Me.pnlAudioPlayback.Controls.Add(Me.pbLeftVU)
		Me.pnlAudioPlayback.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlAudioPlayback.Location = New System.Drawing.Point(0, 177)
		Me.pnlAudioPlayback.Name = "pnlAudioPlayback"
		Me.pnlAudioPlayback.Size = New System.Drawing.Size(768, 116)
		Me.pnlAudioPlayback.TabIndex = 6
		'
		'lblAudioPlaybackVolume
		'
		Me.lblAudioPlaybackVolume.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblAudioPlaybackVolume.AutoSize = True
		Me.lblAudioPlaybackVolume.ForeColor = System.Drawing.Color.Black
		Me.lblAudioPlaybackVolume.Location = New System.Drawing.Point(596, 50)
		Me.lblAudioPlaybackVolume.Name = "lblAudioPlaybackVolume"
		Me.lblAudioPlaybackVolume.Size = New System.Drawing.Size(42, 13)
		Me.lblAudioPlaybackVolume.TabIndex = 34
		Me.lblAudioPlaybackVolume.Text = "Volume"
		'
		'tbVolume
		'
		Me.tbVolume.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tbVolume.AutoSize = False
		Me.tbVolume.LargeChange = 10
		Me.tbVolume.Location = New System.Drawing.Point(641, 50)
		Me.tbVolume.Maximum = 100
		Me.tbVolume.Name = "tbVolume"
		Me.tbVolume.Size = New System.Drawing.Size(120, 20)
		Me.tbVolume.SmallChange = 5
		Me.tbVolume.TabIndex = 10
		Me.tbVolume.TickFrequency = 10
		Me.tbVolume.TickStyle = System.Windows.Forms.TickStyle.None
		Me.tbVolume.Value = 50
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.ForeColor = System.Drawing.Color.Black
		Me.Label12.Location = New System.Drawing.Point(459, 92)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(37, 13)
		Me.Label12.TabIndex = 32
		Me.Label12.Text = "Mode:"
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.ForeColor = System.Drawing.Color.Black
		Me.Label11.Location = New System.Drawing.Point(83, 92)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(30, 13)
		Me.Label11.TabIndex = 31
		Me.Label11.Text = "Title:"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.ForeColor = System.Drawing.Color.Black
		Me.Label10.Location = New System.Drawing.Point(4, 92)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(38, 13)
		Me.Label10.TabIndex = 30
		Me.Label10.Text = "Track:"
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.ForeColor = System.Drawing.Color.Black
		Me.Label9.Location = New System.Drawing.Point(337, 74)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(39, 13)
		Me.Label9.TabIndex = 29
		Me.Label9.Text = "Album:"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.ForeColor = System.Drawing.Color.Black
		Me.Label8.Location = New System.Drawing.Point(4, 74)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(33, 13)
		Me.Label8.TabIndex = 28
		Me.Label8.Text = "Artist:"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.ForeColor = System.Drawing.Color.Black
		Me.Label7.Location = New System.Drawing.Point(4, 55)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(60, 13)
		Me.Label7.TabIndex = 27
		Me.Label7.Text = "Frequency:"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.ForeColor = System.Drawing.Color.Black
		Me.Label5.Location = New System.Drawing.Point(4, 37)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(48, 13)
		Me.Label5.TabIndex = 26
		Me.Label5.Text = "Bit-Rate:"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.ForeColor = System.Drawing.Color.Black
		Me.Label3.Location = New System.Drawing.Point(4, 20)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(33, 13)
		Me.Label3.TabIndex = 25
		Me.Label3.Text = "Time:"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.ForeColor = System.Drawing.Color.Black
		Me.Label2.Location = New System.Drawing.Point(4, 4)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(26, 13)
		Me.Label2.TabIndex = 24
		Me.Label2.Text = "File:"
		'
		'lblPlayFileTrackNum
		'
		Me.lblPlayFileTrackNum.ForeColor = System.Drawing.Color.MediumBlue
		Me.lblPlayFileTrackNum.Location = New System.Drawing.Point(43, 92)
		Me.lblPlayFileTrackNum.Name = "lblPlayFileTrackNum"
		Me.lblPlayFileTrackNum.Size = New System.Drawing.Size(41, 13)
		Me.lblPlayFileTrackNum.TabIndex = 23
		'
		'lblPlayFileAlbum
		'
		Me.lblPlayFileAlbum.ForeColor = System.Drawing.Color.MediumBlue
		Me.lblPlayFileAlbum.Location = New System.Drawing.Point(382, 74)
		Me.lblPlayFileAlbum.Name = "lblPlayFileAlbum"
		Me.lblPlayFileAlbum.Size = New System.Drawing.Size(324, 13)
		Me.lblPlayFileAlbum.TabIndex = 22
		'
		'lblPlayFileTitle
		'
		Me.lblPlayFileTitle.ForeColor = System.Drawing.Color.MediumBlue
		Me.lblPlayFileTitle.Location = New System.Drawing.Point(119, 92)
		Me.lblPlayFileTitle.Name = "lblPlayFileTitle"
		Me.lblPlayFileTitle.Size = New System.Drawing.Size(334, 13)
		Me.lblPlayFileTitle.TabIndex = 21
		'
		'lblPlayFileArtist
		'
		Me.lblPlayFileArtist.ForeColor = System.Drawing.Color.MediumBlue
		Me.lblPlayFileArtist.Location = New System.Drawing.Point(44, 74)
		Me.lblPlayFileArtist.Name = "lblPlayFileArtist"
		Me.lblPlayFileArtist.Size = New System.Drawing.Size(283, 13)
		Me.lblPlayFileArtist.TabIndex = 20
		'
		'lblPlayFileMode
		'
		Me.lblPlayFileMode.ForeColor = System.Drawing.Color.MediumBlue
		Me.lblPlayFileMode.Location = New System.Drawing.Point(502, 92)
		Me.lblPlayFileMode.Name = "lblPlayFileMode"
		Me.lblPlayFileMode.Size = New System.Drawing.Size(99, 13)
		Me.lblPlayFileMode.TabIndex = 19
		'
		'btnAudioPlayLoopReset
		'
		Me.btnAudioPlayLoopReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnAudioPlayLoopReset.BackColor = System.Drawing.Color.Silver
		Me.btnAudioPlayLoopReset.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnAudioPlayLoopReset.Location = New System.Drawing.Point(707, 46)
		Me.btnAudioPlayLoopReset.Name = "btnAudioPlayLoopReset"
		Me.btnAudioPlayLoopReset.Size = New System.Drawing.Size(54, 24)
		Me.btnAudioPlayLoopReset.TabIndex = 9
		Me.btnAudioPlayLoopReset.Text = "Reset"
		Me.btnAudioPlayLoopReset.UseVisualStyleBackColor = False
		Me.btnAudioPlayLoopReset.Visible = False
		'
		'chkLoopAudio
		'
		Me.chkLoopAudio.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.chkLoopAudio.AutoSize = True
		Me.chkLoopAudio.Enabled = False
		Me.chkLoopAudio.Location = New System.Drawing.Point(441, 50)
		Me.chkLoopAudio.Name = "chkLoopAudio"
		Me.chkLoopAudio.Size = New System.Drawing.Size(50, 17)
		Me.chkLoopAudio.TabIndex = 6
		Me.chkLoopAudio.Text = "Loop"
		Me.chkLoopAudio.UseVisualStyleBackColor = True
		Me.chkLoopAudio.Visible = False
		'
		'txtAudioPlayLoopEnd
		'
		Me.txtAudioPlayLoopEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtAudioPlayLoopEnd.BackColor = System.Drawing.Color.LightSteelBlue
		Me.txtAudioPlayLoopEnd.Cursor = System.Windows.Forms.Cursors.Default
		Me.txtAudioPlayLoopEnd.Location = New System.Drawing.Point(605, 48)
		Me.txtAudioPlayLoopEnd.Name = "txtAudioPlayLoopEnd"
		Me.txtAudioPlayLoopEnd.Size = New System.Drawing.Size(97, 20)
		Me.txtAudioPlayLoopEnd.TabIndex = 8
		Me.txtAudioPlayLoopEnd.Text = "End: (Click here)"
		Me.txtAudioPlayLoopEnd.Visible = False
		'
		'txtAudioPlayLoopStart
		'
		Me.txtAudioPlayLoopStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtAudioPlayLoopStart.BackColor = System.Drawing.Color.LightSteelBlue
		Me.txtAudioPlayLoopStart.Cursor = System.Windows.Forms.Cursors.Arrow
		Me.txtAudioPlayLoopStart.Location = New System.Drawing.Point(495, 48)
		Me.txtAudioPlayLoopStart.Name = "txtAudioPlayLoopStart"
		Me.txtAudioPlayLoopStart.Size = New System.Drawing.Size(100, 20)
		Me.txtAudioPlayLoopStart.TabIndex = 7
		Me.txtAudioPlayLoopStart.Text = "Start: (Click here)"
		Me.txtAudioPlayLoopStart.Visible = False
		'
		'lblTimePosition
		'
		Me.lblTimePosition.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTimePosition.AutoSize = True
		Me.lblTimePosition.ForeColor = System.Drawing.Color.MediumBlue
		Me.lblTimePosition.Location = New System.Drawing.Point(493, 20)
		Me.lblTimePosition.Name = "lblTimePosition"
		Me.lblTimePosition.Size = New System.Drawing.Size(43, 13)
		Me.lblTimePosition.TabIndex = 14
		Me.lblTimePosition.Text = "0:00:00"
		'
		'Label6
		'
		Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label6.AutoSize = True
		Me.Label6.ForeColor = System.Drawing.Color.MediumBlue
		Me.Label6.Location = New System.Drawing.Point(750, 30)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(15, 13)
		Me.Label6.TabIndex = 13
		Me.Label6.Text = "R"
		'
		'Label1
		'
		Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.AutoSize = True
		Me.Label1.ForeColor = System.Drawing.Color.MediumBlue
		Me.Label1.Location = New System.Drawing.Point(750, 9)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(13, 13)
		Me.Label1.TabIndex = 12
		Me.Label1.Text = "L"
		'
		'btnAudioPlayBackHide
		'
		Me.btnAudioPlayBackHide.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnAudioPlayBackHide.BackColor = System.Drawing.Color.Silver
		Me.btnAudioPlayBackHide.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnAudioPlayBackHide.Location = New System.Drawing.Point(393, 45)
		Me.btnAudioPlayBackHide.Name = "btnAudioPlayBackHide"
		Me.btnAudioPlayBackHide.Size = New System.Drawing.Size(48, 24)
		Me.btnAudioPlayBackHide.TabIndex = 5
		Me.btnAudioPlayBackHide.Text = "Hide"
		Me.btnAudioPlayBackHide.UseVisualStyleBackColor = False
		'
		'tbPlayFileSlider
		'
		Me.tbPlayFileSlider.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tbPlayFileSlider.AutoSize = False
		Me.tbPlayFileSlider.Location = New System.Drawing.Point(88, 19)
		Me.tbPlayFileSlider.Name = "tbPlayFileSlider"
		Me.tbPlayFileSlider.Size = New System.Drawing.Size(403, 20)
		Me.tbPlayFileSlider.TabIndex = 0
		Me.tbPlayFileSlider.TickStyle = System.Windows.Forms.TickStyle.None
		'
		'btnPlayFileLast
		'
		Me.btnPlayFileLast.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnPlayFileLast.BackColor = System.Drawing.Color.Silver
		Me.btnPlayFileLast.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnPlayFileLast.Location = New System.Drawing.Point(123, 45)
		Me.btnPlayFileLast.Name = "btnPlayFileLast"
		Me.btnPlayFileLast.Size = New System.Drawing.Size(56, 24)
		Me.btnPlayFileLast.TabIndex = 1
		Me.btnPlayFileLast.Text = "Last"
		Me.btnPlayFileLast.UseVisualStyleBackColor = False
		'
		'btnPlayFileNext
		'
		Me.btnPlayFileNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnPlayFileNext.BackColor = System.Drawing.Color.Silver
		Me.btnPlayFileNext.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnPlayFileNext.Location = New System.Drawing.Point(271, 45)
		Me.btnPlayFileNext.Name = "btnPlayFileNext"
		Me.btnPlayFileNext.Size = New System.Drawing.Size(56, 24)
		Me.btnPlayFileNext.TabIndex = 3
		Me.btnPlayFileNext.Text = "Next"
		Me.btnPlayFileNext.UseVisualStyleBackColor = False
		'
		'btnPlayFileStop
		'
		Me.btnPlayFileStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnPlayFileStop.BackColor = System.Drawing.Color.Silver
		Me.btnPlayFileStop.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnPlayFileStop.Location = New System.Drawing.Point(336, 45)
		Me.btnPlayFileStop.Name = "btnPlayFileStop"
		Me.btnPlayFileStop.Size = New System.Drawing.Size(48, 24)
		Me.btnPlayFileStop.TabIndex = 4
		Me.btnPlayFileStop.Text = "Stop"
		Me.btnPlayFileStop.UseVisualStyleBackColor = False
		'
		'btnPlayFile
		'
		Me.btnPlayFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnPlayFile.BackColor = System.Drawing.Color.Silver
		Me.btnPlayFile.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnPlayFile.Location = New System.Drawing.Point(187, 45)
		Me.btnPlayFile.Name = "btnPlayFile"
		Me.btnPlayFile.Size = New System.Drawing.Size(76, 24)
		Me.btnPlayFile.TabIndex = 2
		Me.btnPlayFile.Text = "Play"
		Me.btnPlayFile.UseVisualStyleBackColor = False
		'
		'lblPlayFileFrequency
		'
		Me.lblPlayFileFrequency.ForeColor = System.Drawing.Color.MediumBlue
		Me.lblPlayFileFrequency.Location = New System.Drawing.Point(63, 55)
		Me.lblPlayFileFrequency.Name = "lblPlayFileFrequency"
		Me.lblPlayFileFrequency.Size = New System.Drawing.Size(58, 13)
		Me.lblPlayFileFrequency.TabIndex = 5
		'
		'lblPlayFileTrackTime
		'
		Me.lblPlayFileTrackTime.ForeColor = System.Drawing.Color.MediumBlue
		Me.lblPlayFileTrackTime.Location = New System.Drawing.Point(44, 20)
		Me.lblPlayFileTrackTime.Name = "lblPlayFileTrackTime"
		Me.lblPlayFileTrackTime.Size = New System.Drawing.Size(36, 13)
		Me.lblPlayFileTrackTime.TabIndex = 4
		'
		'lblPlayFileBitRate
		'
		Me.lblPlayFileBitRate.ForeColor = System.Drawing.Color.MediumBlue
		Me.lblPlayFileBitRate.Location = New System.Drawing.Point(53, 37)
		Me.lblPlayFileBitRate.Name = "lblPlayFileBitRate"
		Me.lblPlayFileBitRate.Size = New System.Drawing.Size(51, 13)
		Me.lblPlayFileBitRate.TabIndex = 3
		'
		'lblPlayFileName
		'
		Me.lblPlayFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblPlayFileName.ForeColor = System.Drawing.Color.MediumBlue
		Me.lblPlayFileName.Location = New System.Drawing.Point(37, 3)
		Me.lblPlayFileName.Name = "lblPlayFileName"
		Me.lblPlayFileName.Size = New System.Drawing.Size(496, 13)
		Me.lblPlayFileName.TabIndex = 2
		'
		'pbRightVU
		'
		Me.pbRightVU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pbRightVU.BackColor = System.Drawing.Color.Gray
		Me.pbRightVU.ForeColor = System.Drawing.Color.Chartreuse
		Me.pbRightVU.Location = New System.Drawing.Point(541, 29)
		Me.pbRightVU.Maximum = 8192
		Me.pbRightVU.Name = "pbRightVU"
		Me.pbRightVU.Size = New System.Drawing.Size(207, 13)
		Me.pbRightVU.TabIndex = 1
		'
		'pbLeftVU
		'
		Me.pbLeftVU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pbLeftVU.BackColor = System.Drawing.Color.Gray
		Me.pbLeftVU.ForeColor = System.Drawing.Color.Chartreuse
		Me.pbLeftVU.Location = New System.Drawing.Point(541, 11)
		Me.pbLeftVU.Maximum = 8192
		Me.pbLeftVU.Name = "pbLeftVU"
		Me.pbLeftVU.Size = New System.Drawing.Size(207, 13)
		Me.pbLeftVU.TabIndex = 0
		'
		'TimerAudioTrack
		'
		'
		'TimerLoopDelay
		'
		Me.TimerLoopDelay.Interval = 1000
		'
		'pnlTipButtons
		'
		Me.pnlTipButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pnlTipButtons.Controls.Add(Me.btnHelpHideTipBar)
		Me.pnlTipButtons.Controls.Add(Me.btnHelpNextTip)
		Me.pnlTipButtons.Location = New System.Drawing.Point(620, 112)
		Me.pnlTipButtons.Name = "pnlTipButtons"
		Me.pnlTipButtons.Size = New System.Drawing.Size(145, 30)
		Me.pnlTipButtons.TabIndex = 5
		'
		'btnFindTextInFileList
		'
		Me.btnFindTextInFileList.BackColor = System.Drawing.Color.Silver
		Me.btnFindTextInFileList.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnFindTextInFileList.Location = New System.Drawing.Point(2, 2)
		Me.btnFindTextInFileList.Name = "btnFindTextInFileList"
		Me.btnFindTextInFileList.Size = New System.Drawing.Size(48, 24)
		Me.btnFindTextInFileList.TabIndex = 1
		Me.btnFindTextInFileList.Text = "Find"
		Me.btnFindTextInFileList.UseVisualStyleBackColor = False
		'
		'pnlFindTextInFileList
		'
		Me.pnlFindTextInFileList.Controls.Add(Me.btnFindTextInFileList)
		Me.pnlFindTextInFileList.Location = New System.Drawing.Point(165, 113)
		Me.pnlFindTextInFileList.Name = "pnlFindTextInFileList"
		Me.pnlFindTextInFileList.Size = New System.Drawing.Size(52, 28)
		Me.pnlFindTextInFileList.TabIndex = 4
		'
		'txtFindTextInFileList
		'
		Me.txtFindTextInFileList.BackColor = System.Drawing.Color.White
		Me.txtFindTextInFileList.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFindTextInFileList.Location = New System.Drawing.Point(4, 116)
		Me.txtFindTextInFileList.Name = "txtFindTextInFileList"
		Me.txtFindTextInFileList.Size = New System.Drawing.Size(159, 23)
		Me.txtFindTextInFileList.TabIndex = 3
		'
		'ColumnSetting1
		'
		Me.ColumnSetting1.IsEditable = False
		'
		'ColumnSetting2
		'
		Me.ColumnSetting2.IsEditable = False
		'
		'ColumnSetting3
		'
		Me.ColumnSetting3.IsEditable = False
		'
		'ColumnSetting4
		'
		Me.ColumnSetting4.IsEditable = False
		'
		'ColumnSetting5
		'
		Me.ColumnSetting5.IsEditable = False
		'
		'ColumnSetting6
		'
		Me.ColumnSetting6.IsEditable = False
		'
		'ColumnSetting7
		'
		Me.ColumnSetting7.IsEditable = False
		'
		'ColumnSetting8
		'
		Me.ColumnSetting8.IsEditable = False
		'
		'ColumnSetting9
		'
		'
		'ListViewExEdit1
		'
		'
		'
		'
		Me.ListViewExEdit1.Button.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ListViewExEdit1.Button.Location = New System.Drawing.Point(116, 17)
		Me.ListViewExEdit1.Button.Name = "button"
		Me.ListViewExEdit1.Button.Size = New System.Drawing.Size(30, 23)
		Me.ListViewExEdit1.Button.TabIndex = 1
		Me.ListViewExEdit1.Button.Text = "..."
		Me.ListViewExEdit1.Button.Visible = False
		Me.ListViewExEdit1.ColumnSettings.AddRange(New RR.Windows.Forms.ColumnSetting() {Me.ColumnSetting1, Me.ColumnSetting2, Me.ColumnSetting3, Me.ColumnSetting4, Me.ColumnSetting5, Me.ColumnSetting6, Me.ColumnSetting7, Me.ColumnSetting8, Me.ColumnSetting9})
		Me.ListViewExEdit1.EditableCursor = System.Windows.Forms.Cursors.Hand
		Me.ListViewExEdit1.ListView = Nothing
		Me.ListViewExEdit1.SelectedCursor = System.Windows.Forms.Cursors.IBeam
		'
		'
		'
		Me.ListViewExEdit1.TextBox.Location = New System.Drawing.Point(17, 17)
		Me.ListViewExEdit1.TextBox.Name = "textBox"
		Me.ListViewExEdit1.TextBox.ShortcutsEnabled = False
		Me.ListViewExEdit1.TextBox.TabIndex = 0
		Me.ListViewExEdit1.TextBox.Visible = False
		'
		'ctxMnuNormalizeText
		'
		Me.ctxMnuNormalizeText.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNormalizeArtist, Me.mnuNormalizeAlbum, Me.mnuNormalizeTitle, Me.mnuNormalizeFile, Me.mnuNormalizeAll})
		'
		'mnuNormalizeArtist
		'
		Me.mnuNormalizeArtist.Index = 0
		Me.mnuNormalizeArtist.Text = "Artist"
		'
		'mnuNormalizeAlbum
		'
		Me.mnuNormalizeAlbum.Index = 1
		Me.mnuNormalizeAlbum.Text = "Album"
		'
		'mnuNormalizeTitle
		'
		Me.mnuNormalizeTitle.Index = 2
		Me.mnuNormalizeTitle.Text = "Title"
		'
		'mnuNormalizeFile
		'
		Me.mnuNormalizeFile.Index = 3
		Me.mnuNormalizeFile.Text = "File"
		'
		'mnuNormalizeAll
		'
		Me.mnuNormalizeAll.Index = 4
		Me.mnuNormalizeAll.Text = "All"
		'
		'ListViewPlayList
		'
		Me.ListViewPlayList.AllowColumnReorder = True
		Me.ListViewPlayList.AllowDrop = True
		Me.ListViewPlayList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListViewPlayList.BackColor = System.Drawing.Color.Ivory
		Me.ListViewPlayList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colRelPathGroup, Me.colItemType, Me.colFullFileName, Me.colStatus, Me.colFileName, Me.colTagArtist, Me.colTagAlbum, Me.colTagTrackNum, Me.colTagTitle, Me.colDuration, Me.colTagYear, Me.colTagGenre, Me.colTagV2Genre, Me.colBitRate, Me.colFrequency, Me.colMode, Me.colFileDate, Me.colFileSize, Me.colID3TagVer})
		Me.ListViewPlayList.ContextMenu = Me.ContextMenuPlayList
		Me.ListViewPlayList.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListViewPlayList.ForeColor = System.Drawing.Color.Black
		Me.ListViewPlayList.FullRowSelect = True
		Me.ListViewPlayList.Location = New System.Drawing.Point(0, 146)
		Me.ListViewPlayList.Name = "ListViewPlayList"
		Me.ListViewPlayList.Size = New System.Drawing.Size(768, 315)
		Me.ListViewPlayList.TabIndex = 3
		Me.ListViewPlayList.UseCompatibleStateImageBehavior = False
		Me.ListViewPlayList.View = System.Windows.Forms.View.Details
		'
		'colRelPathGroup
		'
		Me.colRelPathGroup.Tag = "colRelPathGroup"
		Me.colRelPathGroup.Text = "Rel Path Group"
		Me.colRelPathGroup.Width = 0
		'
		'colItemType
		'
		Me.colItemType.Tag = "colItemType"
		Me.colItemType.Text = "Item Type"
		Me.colItemType.Width = 0
		'
		'colFullFileName
		'
		Me.colFullFileName.Tag = "colFullFileName"
		Me.colFullFileName.Text = "FullFileName"
		Me.colFullFileName.Width = 0
		'
		'colStatus
		'
		Me.colStatus.Tag = "colStatus"
		Me.colStatus.Text = "Status"
		Me.colStatus.Width = 100
		'
		'colFileName
		'
		Me.colFileName.Tag = "colFileName"
		Me.colFileName.Text = "File Name"
		Me.colFileName.Width = 400
		'
		'colTagArtist
		'
		Me.colTagArtist.Tag = "colTagArtist"
		Me.colTagArtist.Text = "Artist"
		Me.colTagArtist.Width = 200
		'
		'colTagAlbum
		'
		Me.colTagAlbum.Tag = "colTagAlbum"
		Me.colTagAlbum.Text = "Album"
		Me.colTagAlbum.Width = 200
		'
		'colTagTrackNum
		'
		Me.colTagTrackNum.Tag = "colTagTrackNum"
		Me.colTagTrackNum.Text = "Trk"
		Me.colTagTrackNum.Width = 40
		'
		'colTagTitle
		'
		Me.colTagTitle.Tag = "colTagTitle"
		Me.colTagTitle.Text = "Track Title"
		Me.colTagTitle.Width = 200
		'
		'colDuration
		'
		Me.colDuration.Tag = "colDuration"
		Me.colDuration.Text = "Duration"
		Me.colDuration.Width = 120
		'
		'colTagYear
		'
		Me.colTagYear.Tag = "colTagYear"
		Me.colTagYear.Text = "Year"
		Me.colTagYear.Width = 70
		'
		'colTagGenre
		'
		Me.colTagGenre.Tag = "colTagGenre"
		Me.colTagGenre.Text = "Genre"
		Me.colTagGenre.Width = 140
		'
		'colTagV2Genre
		'
		Me.colTagV2Genre.Tag = "colTagV2Genre"
		Me.colTagV2Genre.Text = "Version 2 Genre"
		Me.colTagV2Genre.Width = 160
		'
		'colBitRate
		'
		Me.colBitRate.Tag = "colBitRate"
		Me.colBitRate.Text = "Bit-Rate"
		Me.colBitRate.Width = 70
		'
		'colFrequency
		'
		Me.colFrequency.Tag = "colFrequency"
		Me.colFrequency.Text = "Frequency"
		Me.colFrequency.Width = 120
		'
		'colMode
		'
		Me.colMode.Tag = "colMode"
		Me.colMode.Text = "Mode"
		Me.colMode.Width = 120
		'
		'colFileDate
		'
		Me.colFileDate.Tag = "colFileDate"
		Me.colFileDate.Text = "File Date"
		Me.colFileDate.Width = 120
		'
		'colFileSize
		'
		Me.colFileSize.Tag = "colFileSize"
		Me.colFileSize.Text = "File Size"
		Me.colFileSize.Width = 120
		'
		'colID3TagVer
		'
		Me.colID3TagVer.Tag = "colID3TagVer"
		Me.colID3TagVer.Text = "Tag Ver"
		Me.colID3TagVer.Width = 70
		'
		'mnuItmHelpSendFeedback
		'
		Me.mnuItmHelpSendFeedback.Index = 4
		Me.mnuItmHelpSendFeedback.Text = "Send Feedback"
		'
		'frmMainForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(768, 315)
		Me.Controls.Add(Me.txtFindTextInFileList)
		Me.Controls.Add(Me.pnlFindTextInFileList)
		Me.Controls.Add(Me.pnlTipButtons)
		Me.Controls.Add(Me.pnlAudioPlayback)
		Me.Controls.Add(Me.txtTipBar)
		Me.Controls.Add(Me.grpEditing)
		Me.Controls.Add(Me.grpFileList)
		Me.Controls.Add(Me.ProgressBarMainForm)
		Me.Controls.Add(Me.statMainForm)
		Me.Controls.Add(Me.ListViewPlayList)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Menu = Me.mnuMainMenu
		Me.Name = "frmMainForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Mp3 Tag Express"
		Me.grpEditing.ResumeLayout(False)
		Me.grpEditing.PerformLayout()
		Me.grpFileList.ResumeLayout(False)
		Me.pnlAudioPlayback.ResumeLayout(False)
		Me.pnlAudioPlayback.PerformLayout()
		CType(Me.tbVolume, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.tbPlayFileSlider, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlTipButtons.ResumeLayout(False)
		Me.pnlFindTextInFileList.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

#End Region

End Class
