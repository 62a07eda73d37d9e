' Holds the application's process-wide state as public members of a module, so every form and
' class reads and writes the same single copy without creating an instance. Settings are grouped
' into value-type structures, each with one module-level instance: user preferences, window
' geometry, CD ripping options, tag data, and product and connection settings. Loose flags,
' counters and collections cover player, search and registration state. Because the structures are
' value types, edits must go through the module field itself; assigning one to a local takes a
' detached copy whose changes are lost. Field initializers run when the module is first touched,
' so values such as the evaluation timestamp are fixed at that moment.
Option Strict Off
Option Explicit On

Imports DeviceController
Imports Bass.Net

''' <summary>
''' Module members are implicitly Shared and exist once per process; nothing here takes a lock, so
''' code running on worker threads must coordinate its own access.
''' </summary>
Module GlbAppVars


#Region " Structures "

    ''' <summary>
    ''' Each structure instance starts with default field values (Nothing for strings, False for
    ''' Booleans, 0 for numbers), so readers of string fields must allow for Nothing as well as an
    ''' empty string.
    ''' </summary>
    Public structUserRegister As UserRegisterStructure
	Public structPreferences As PreferencesStructure
    Public structAppPreferences As AppPreferencesStructure
    Public structAppProductInfo As AppProductInfoStructure
    Public structPPCfg As PPCfg
    Public structAppWindowPreferences As AppWindowPreferencesStructure
    ''' <summary>
    ''' Passing this field ByRef lets a callee fill it in place; passing it ByVal or assigning it to
    ''' a local hands over a copy instead.
    ''' </summary>
    Public strucMp3TagInfo As Mp3TagInfoStructure
    Public structAudioPlayback As AudioPlayBackStructure
    Public structDurationTime As DurationTimeStructure
    Public structRipAudioCDPreferences As RipAudioCDPreferencesStructure

    ''' <summary>
    ''' Fields declared with Dim inside a Structure are Public, so any module can read or overwrite
    ''' them directly.
    ''' </summary>
    Public Structure UserRegisterStructure
		Dim strUserFirstName As String
		Dim strUserLastName As String
		Dim strUserEmailAddress As String
		''' <summary>
		''' Typed Date despite the str prefix, so it holds the default Date value until set, never
		''' an empty string.
		''' </summary>
		Dim strUserRegisterDate As Date
		Dim strUserRegisterMachineName As String
	End Structure

    ''' <summary>
    ''' The explicit values 0 to 4 keep each member's number fixed even if members are reordered.
    ''' </summary>
    Public Enum QueryUnloadModes
        SystemShutdown = 0
        TaskManager = 1
        MenuClose = 2
        CodeCall = 3
        Unknown = 4
    End Enum

    ''' <summary>
    ''' Preferences Structure
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure PreferencesStructure
        'Class=FileViewControl
        Dim strIoOpenFileListPath As String
        ''' <summary>
        ''' Remembered file-dialog and target folders; all are Nothing until preferences are loaded
        ''' or set.
        ''' </summary>
        Dim strIoSaveFileListPath As String
        Dim strIoLastAddItemsPath As String
        Dim strIoLastTargetPath As String
        Dim strIoItemQuarantinePath As String
        Dim booViewOptionShowFileNames As Boolean
        Dim booViewOptionShowFileTags As Boolean
        Dim booViewOptionShowFileTipBar As Boolean
        Dim booViewOptionShowToolTips As Boolean
        Dim booViewOptionShowAudioPanel As Boolean
        ''' <summary>
        ''' Separate from the view option above, so the first-use state of the panel can differ from
        ''' whether it is currently shown.
        ''' </summary>
        Dim booShowAudioPanel1stUse As Boolean
        Dim booViewOptionShowAudioLoopingControls As Boolean

        ''' <summary>
        ''' One flag per field and trim operation; since all default to False, a fresh structure
        ''' enables none of them until preferences are loaded.
        ''' </summary>
        Dim booFrmTrimArtistAlbum_ReplaceInArtist As Boolean
        Dim booFrmTrimArtistAlbum_ReplaceInAlbum As Boolean
        Dim booFrmTrimArtistAlbum_ReplaceInTitle As Boolean
        Dim booFrmTrimArtistAlbum_ReplaceInFilename As Boolean
        Dim booFrmTrimArtistAlbum_TrimAlbumFromArtist As Boolean
        Dim booFrmTrimArtistAlbum_TrimArtistFromAlbum As Boolean
        Dim booFrmTrimArtistAlbum_TrimArtistFromTitle As Boolean
        Dim booFrmTrimArtistAlbum_TrimAlbumFromTitle As Boolean
        Dim booFrmTrimArtistAlbum_TrimArtistFromFilename As Boolean
        Dim booFrmTrimArtistAlbum_TrimAlbumFromFileName As Boolean
        Dim booFrmTrimArtistAlbum_TrimExtraChars As Boolean

        ''' <summary>
        ''' The ReplaceIn flags choose which fields are affected, while the Replace flags below
        ''' choose which characters are handled; the two sets are independent.
        ''' </summary>
        Dim booFrmTrimmingOptions_ReplaceInArtist As Boolean
        Dim booFrmTrimmingOptions_ReplaceInAlbum As Boolean
        Dim booFrmTrimmingOptions_ReplaceInTitle As Boolean
        Dim booFrmTrimmingOptions_ReplaceInFilename As Boolean
        Dim booFrmTrimmingOptions_ReplaceSquareBrackets As Boolean
        Dim booFrmTrimmingOptions_ReplaceRoundBrackets As Boolean
        Dim booFrmTrimmingOptions_ReplaceCurlyBraces As Boolean
        Dim booFrmTrimmingOptions_ReplaceSharpChar As Boolean
        Dim booFrmTrimmingOptions_ReplacePercentTwenty As Boolean
        Dim booFrmTrimmingOptions_ReplaceDashes As Boolean
        Dim booFrmTrimmingOptions_ReplaceUnderscores As Boolean
        Dim booFrmTrimmingOptions_ReplaceSpaces As Boolean
        ''' <summary>
        ''' Each ...With string pairs with the Replace Boolean of the same name above; it stays
        ''' Nothing until assigned, even when its switch is True.
        ''' </summary>
        Dim strFrmTrimmingOptions_ReplaceSquareBracketsWith As String
        Dim strFrmTrimmingOptions_ReplaceRoundBracketsWith As String
        Dim strFrmTrimmingOptions_ReplaceCurlyBracesWith As String
        Dim strFrmTrimmingOptions_ReplaceSharpCharWith As String
        Dim strFrmTrimmingOptions_ReplacePercentTwentyWith As String
        ''' <summary>
        ''' The Qty integers default to 0 like any unset Integer, so a structure that was never
        ''' loaded carries a count of zero.
        ''' </summary>
        Dim iFrmTrimmingOptions_ReplaceDashQty As Integer
        Dim strFrmTrimmingOptions_ReplaceDashesWith As String
        Dim iFrmTrimmingOptions_ReplaceUnderscoreQty As Integer
        Dim strFrmTrimmingOptions_ReplaceUnderscoresWith As String
        Dim iFrmTrimmingOptions_ReplaceSpaceQty As Integer
        Dim strFrmTrimmingOptions_ReplaceSpacesWith As String
        Dim booCopyV1GenreToV2Genre As Boolean

        ''' <summary>
        ''' Widths and display orders are held per list-view column; an unloaded structure gives
        ''' every column width 0 and order 0.
        ''' </summary>
        Dim iLvColWidthRelPathGroup As Integer
        Dim iLvColWidthItemType As Integer
        Dim iLvColWidthFullFileName As Integer
        Dim iLvColWidthStatus As Integer
        Dim iLvColWidthRelativePath As Integer
        Dim iLvColWidthFileName As Integer
        Dim iLvColWidthTagArtist As Integer
        Dim iLvColWidthTagAlbum As Integer
        Dim iLvColWidthTagTrackNum As Integer
        Dim iLvColWidthTagTitle As Integer
        Dim iLvColWidthTagYear As Integer
        Dim iLvColWidthTagGenre As Integer
        Dim iLvColWidthTagV2Genre As Integer
        Dim iLvColWidthDuration As Integer
        Dim iLvColWidthBitRate As Integer
        Dim iLvColWidthFrequency As Integer
        Dim iLvColWidthMode As Integer
        Dim iLvColWidthFileDate As Integer
        Dim iLvColWidthFileSize As Integer
        Dim iLvColWidthID3TagVer As Integer
        ''' <summary>
        ''' Because every order field defaults to 0, columns only get distinct positions once saved
        ''' values are loaded into them.
        ''' </summary>
        Dim iLvColOrderRelPathGroup As Integer
        Dim iLvColOrderItemType As Integer
        Dim iLvColOrderFullFileName As Integer
        Dim iLvColOrderStatus As Integer
        Dim iLvColOrderFileName As Integer
        Dim iLvColOrderTagArtist As Integer
        Dim iLvColOrderTagAlbum As Integer
        Dim iLvColOrderTagTrackNum As Integer
        Dim iLvColOrderTagTitle As Integer
        Dim iLvColOrderTagYear As Integer
        Dim iLvColOrderTagGenre As Integer
        Dim iLvColOrderTagV2Genre As Integer
        Dim iLvColOrderDuration As Integer
        Dim iLvColOrderBitRate As Integer
        Dim iLvColOrderFrequency As Integer
        Dim iLvColOrderMode As Integer
        Dim iLvColOrderFileDate As Integer
        Dim iLvColOrderFileSize As Integer
        Dim iLvColOrderID3TagVer As Integer

        'Class=ufrmPreferences
        Dim booDisplayEULA As Boolean

        ''' <summary>
        ''' First-use and advisory switches; all default to False, so a structure that was never
        ''' loaded suppresses each prompt.
        ''' </summary>
        Dim booDisplay1stUseHelp As Boolean
        Dim booAskSetQuarantinePath As Boolean
        Dim booConfirmAppExit As Boolean
        Dim booUpdateAppRestartAdvisory As Boolean
        Dim booAdviseMusicIP As Boolean
        Dim booAdviseFreeDbEntryMissing As Boolean
        ''' <summary>
        ''' Held as String rather than Date, so parsing and formatting fall to the code that reads
        ''' them, and that code must agree on one format.
        ''' </summary>
        Dim strDonationAdvisoryInitDate As String
        Dim strDonationAdvisoryDisplayDate As String

        Dim booAdviseClearUndoHistory As Boolean
        ''' <summary>
        ''' Defaults to 0 like any unset Integer until a saved value is loaded.
        ''' </summary>
        Dim iMaxUndoLevels As Integer
        Dim strMusicIPKey As String

    End Structure

    ''' <summary>
    ''' Window geometry for the rip form plus encoder, drive and output-folder options, kept apart
    ''' from the main preferences.
    ''' </summary>
    Public Structure RipAudioCDPreferencesStructure
        'Window
        Dim ifrmRipAudioCDTop As Integer
        Dim ifrmRipAudioCDLeft As Integer
        Dim ifrmRipAudioCDWidth As Integer
        Dim ifrmRipAudioCDHeight As Integer
        Dim boofrmRipAudioCDIsMaximized As Boolean
        Dim boofrmRipAudioCDIsMinimized As Boolean
        'Output Section
        Dim strBasePath As String
        ''' <summary>
        ''' The bit rate is a String, so numeric use requires a conversion at the point of use.
        ''' </summary>
        Dim strBitRate As String
        'Advanced Encoder Options
        Dim booIsCopyRight As Boolean
        Dim booIsCRC As Boolean
        Dim booIsOriginal As Boolean
        Dim booIsPrivate As Boolean
        ''' <summary>
        ''' The VBR method and the max and average rates are Strings, while the quality below is an
        ''' Integer, so they need different handling when read or stored.
        ''' </summary>
        Dim booIsVBREnabled As Boolean
        Dim strVBRMethod As String
        Dim strVBRMaxBitRate As String
        Dim strVBRAvgBitRate As String
        Dim intVBRQuality As Integer
        'CD-ROM Section
        Dim strCurrentDrive As String
        Dim booAutoEjectAfterRip As Boolean
        'Options
        Dim booCreateM3uPlaylist As Boolean
        ''' <summary>
        ''' Folder and file-naming options; each defaults to False until saved values are loaded.
        ''' </summary>
        Dim booAutoPrefixWithTrackNum As Boolean
        Dim booPrefixTitleFolderWithYear As Boolean
        Dim booCreateFolderForArtist As Boolean
        Dim booCreateFolderForCDTitle As Boolean
        Dim booMp3EncodeEnabled As Boolean
        Dim booAutoTagTracks As Boolean
        Dim booKeepWaveFiles As Boolean
    End Structure

    ''' <summary>
    ''' Prefences Application structure
    ''' </summary>
    ''' <remarks>used to implement treeview navigation in the Form "Prefences"</remarks>
    Public Structure AppPreferencesStructure
        ''' <summary>
        ''' Both paths are Nothing until assigned.
        ''' </summary>
        Dim strHelpPath As String
        Dim strUserPrefIniFile As String
    End Structure

    ''' <summary>
    ''' Mp3TagInfoStructure
    ''' </summary>
    ''' <remarks>Holds Mp3 Tag info data</remarks>
    Public Structure Mp3TagInfoStructure
        ''' <summary>
        ''' Holds the data for one file at a time; reusing the single module instance for another
        ''' file overwrites every field.
        ''' </summary>
        Dim strFileName As String
        'Tag Version 1
        Dim ID3V1TagExist As Boolean
        ''' <summary>
        ''' Tag versions, track numbers and years are held as strings for both tag blocks, so
        ''' numeric comparison requires conversion first.
        ''' </summary>
        Dim ID3V1TagVer As String
        Dim ID3V1TrackNum As String
        Dim ID3V1Title As String
        Dim ID3V1Artist As String
        Dim ID3V1Album As String
        Dim ID3V1Year As String
        Dim ID3V1Genre As String
        Dim ID3V1Comment As String
        'Tag Version 2
        Dim ID3V2TagExist As Boolean
        Dim ID3V2TagVer As String
        Dim ID3V2TrackNum As String
        Dim ID3V2Title As String
        Dim ID3V2Artist As String
        Dim ID3V2Album As String
        Dim ID3V2Year As String
        Dim ID3V2Genre As String
        ''' <summary>
        ''' Only the version 2 block has a custom-genre field; the version 1 block has none.
        ''' </summary>
        Dim ID3V2CustomGenre As String
        Dim ID3V2Comment As String
        'File Info
        Dim FileCreationDate As Date
        ''' <summary>
        ''' Long is 64-bit, so file sizes beyond the Integer range still fit.
        ''' </summary>
        Dim FileSizeInBytes As Long
        Dim TrackDuration As String
        ''' <summary>
        ''' Short caps this value at 32767, while the frequency below is a full Integer.
        ''' </summary>
        Dim MpegFrameInfoBitrate As Short
        Dim MpegFrameInfoFrequency As Integer
        Dim MpegFrameInfoMode As String
        ''' <summary>
        ''' Stays Nothing unless code records an error for the current file.
        ''' </summary>
        Dim strErrorInfo As String
    End Structure
#End Region

#Region " AppProductInfo Structures "
    ''' <summary>
    ''' Product identity, link and contact strings; none is initialised here, so each stays Nothing
    ''' until assigned.
    ''' </summary>
    Public Structure AppProductInfoStructure
        Dim strCompanyURL As String
        Dim strProductSiteURL As String
        Dim strProductPurchaseURL As String
        Dim strUpdateDownloadURL As String
        Dim strProductOnlineHelpURL As String
        Dim strProductOnlineRipperHelpURL As String
        Dim strUpdateDestinationPath As String
        Dim strFixesDownloadURL As String
        Dim strFixesDestinationPath As String
        Dim strProductName As String
        Dim strProductEdition As String
        Dim strProductVersion As String
        Dim strBuildDate As String
        Dim strFeedbackEmailAddress As String
        Dim strSupportEmailAddress As String
        Dim strErrorReportEmailAddress As String
    End Structure

    ''' <summary>
    ''' Application Window Preferences
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure AppWindowPreferencesStructure
        'frmMain Main Form
        Dim ifrmMainFormTop As Integer
        ''' <summary>
        ''' Saved geometry of the main form, held in Integers with a default of 0 until loaded.
        ''' </summary>
        Dim ifrmMainFormLeft As Integer
        Dim ifrmMainFormWidth As Integer
        Dim ifrmMainFormHeight As Integer
        ''' <summary>
        ''' When both flags are False the saved geometry describes a normal window.
        ''' </summary>
        Dim boofrmMainFormIsMaximized As Boolean
        Dim boofrmMainFormIsMinimized As Boolean
        'Popup Window Positions
        Dim ifrmCustomStringReplaceLeft As Integer
        ''' <summary>
        ''' Popup forms keep only their Left and Top positions here, not their sizes.
        ''' </summary>
        Dim ifrmCustomStringReplaceTop As Integer
        Dim ifrmOverRideGenreLeft As Integer
        Dim ifrmOverRideGenreTop As Integer
        Dim ifrmOverRideTagsLeft As Integer
        Dim ifrmOverRideTagsTop As Integer
        Dim ifrmRenameFileLeft As Integer
        Dim ifrmRenameFileTop As Integer
        Dim ifrmTrimArtistAlbumFromTagsLeft As Integer
        Dim ifrmTrimArtistAlbumFromTagsTop As Integer
        Dim ifrmTrimmingOptionsLeft As Integer
        Dim ifrmTrimmingOptionsTop As Integer
    End Structure

    ''' <summary>
    ''' Application AudioFileInfo
    ''' </summary>
    ''' <remarks>used to hold MP3 Info extracted when recording to database</remarks>
    Public Structure AudioFileInfoStructure
        'references the AudioCatalog.Id field value
        Dim lngAudioCatalog_ID As Long
        'sets the FullyQualifiedPath\FileName value of the audio file
        Dim strFullFileName As String
        'sets the date of when the audio file was created
        Dim dtFileDate As Date
        'sets the extension of the audio file (*.mp3 or *.mp2)
        Dim strFileExt As String
        'sets the size in bytes of the audio file (*.mp3 or *.mp2)
        Dim lngFileSize As Long
        'sets the SamplingRate active or set on the audio file (*.mp3 or *.mp2)
        Dim lngSamplingRate As Long
        'sets the BitRate active or set on the audio file (*.mp3 or *.mp2)
        Dim BitRate As Long
        'sets the duration or seconds of the audio file (*.mp3 or *.mp2)
        Dim Length As String
        'sets the Frame Mode of the audio file (*.mp3 or *.mp2)
        Dim ChannelMode As String
        'sets the properties for ID3Tags (Version = 1,2,3,4 / Title / Artist / Album etc..)
        Dim ID3Tag As Object
        'sets the ID3V1 Tag Version whether it was read in Tag1 Exists = True
        Dim ID3TagV1Exist As Boolean
        'sets the ID3V2 Tag Version whether it was read in Tag2 Exists = True
        Dim ID3TagV2Exist As Boolean
        'sets the ID3Tag Version based on the check for ID3V2Tag exists first else default to ID3V1Tag (Version = 1,2,3,4)
        Dim ID3TagVer As String
        'sets the Track property (12) of the audio file
        Dim ID3Track As String
        'sets the Title property (Flight of the Annabel Lee)
        Dim ID3Title As String
        'sets the Artist property (Avenek Dream Collective)
        Dim ID3Artist As String
        'sets the Album property (The EndGroup Vol.1)
        Dim ID3Album As String
        'sets the Year property (1999)
        Dim ID3Year As Integer
        'sets the Comment property (The promises of 3xBigma will be fulfilled in destiny)
        Dim ID3Comment As String
        'sets the ID3Genre property
        Dim ID3Genre As String
        'sets the MD5 Hash value of the audio file
        Dim MD5HashString As String
    End Structure

    Public Structure AudioPlayBackStructure
        ''' <summary>
        ''' Defaults to 0 until set; no range is enforced here.
        ''' </summary>
        Dim iVolume As Integer
    End Structure

    ''' <summary>
    ''' Splitting 3,725,500 ms across these fields gives 1 hour, 2 minutes, 5 seconds and 500 ms;
    ''' the Byte fields hold only 0 to 255, and a larger value raises an OverflowException while
    ''' overflow checking is on.
    ''' </summary>
    Public Structure DurationTimeStructure
        Dim iMilliSeconds As Integer
        Dim bytSeconds As Byte
        Dim bytMinutes As Byte
        Dim bytHours As Byte
    End Structure


#End Region

#Region " AppFuncState Structures & Enum's "
    ''' <summary>
    ''' Database server, login and network credential settings, all held as strings, including the
    ''' port, so numeric use needs conversion.
    ''' </summary>
    Public Structure PPCfg
        ''' <summary>
        ''' Held as a String, so arithmetic on the day count needs a conversion first.
        ''' </summary>
        Dim strMaxTrialDays As String
        'Mp3TagExpress DB Info
        Dim strMySqlServerHost As String
        Dim strMySqlServerPort As String
        Dim strMySqlServerDb As String
        Dim strMySqlServerDbUser As String
        Dim strMySqlServerDbPW As String
        Dim strNWCredUser As String
        Dim strNWCredPW As String
    End Structure

    ''' <summary>
    ''' No explicit values are given, so members take 0 to 9 in declaration order; inserting a
    ''' member shifts the number of every member after it.
    ''' </summary>
    Public Enum RegisterState
        LoadLimit
        TimeTrial
        Expired
        Registered
        RPExists
        LPMissing
        LPMismatch
        Corrupt
        NoInternet
        ErrorValidating
    End Enum

#End Region

#Region " Array's "
    ''' <summary>
    ''' Entries keep their leading dot and lower case, so any extension compared with them must be
    ''' in the same form.
    ''' </summary>
    Public arrFileTypes() As String = {".mp3", ".mp2"}
    ''' <summary>
    ''' Declared without bounds, so it stays Nothing until an array is assigned to it.
    ''' </summary>
    Public GlbSupportedAudioTypes() As String
    ''' <summary>
    ''' Four version strings, indices 0 to 3.
    ''' </summary>
    Public arrID3TagVersions() As String = {"1.0", "1.1", "3.0", "4.0"}
    Public arrChannelModes() As String = {"Stereo", "Joint Stereo", "Dual Channel", "Single Channel"}
    ''' <summary>
    ''' Upper bound 255 gives 256 slots; ID3v1 stores its genre in one byte, so every possible byte
    ''' value has a slot.
    ''' </summary>
    Public arrGenres(255) As String
    ''' <summary>
    ''' Upper bound 147 gives 148 slots, fewer than the 256 in arrGenres.
    ''' </summary>
    Public arrGenresSorted(147) As String
#End Region

#Region " Generic Global Variables "

    ''' <summary>
    ''' Starts False and stays False until code sets it.
    ''' </summary>
    Public GlbMainFormInitComplete As Boolean
    Public GlbAppStartSilent As Boolean
    Public GlbAppStartWithOS As Boolean
    Public GlbAppFuncIsRestricted As Boolean
    ''' <summary>
    ''' A Long, unlike the Integer CRC value two lines below.
    ''' </summary>
    Public GlbRegister_ID As Long
    Public GlbUnlockFilePath As String
    Public GlbUnlockFileName As String
    Public GlbCopyRightNameCRC As Integer
    Public GlbAudioCatalog_ID As Long

    ''' <summary>
    ''' Dirty and loaded flags for the preferences controls; both start False.
    ''' </summary>
    Public GlbPreferencesCtlDataChanged As Boolean
    Public GlbPreferencesCtlDataLoaded As Boolean
    ''' <summary>
    ''' A Byte, so it can hold only the values 0 to 255.
    ''' </summary>
    Public GlbPreferencesEditMode As Byte
    '========================================DB Access VARS===========================================
    Public strDbConnectionString As String
    ''' <summary>
    ''' Connection strings all start as Nothing and are filled in by other code.
    ''' </summary>
    Public GlbDbAppUserDataConnStr As String
    Public GlbDbAppResourceDataConnStr As String
    Public GlbDbAppUserPreferencesDataConnStr As String
    Public GlbDbAppUserMediaPreferencesDataConnStr As String
    Public GlbDbLocalAppUserDataConnStr As String
    Public GlbDbRemoteAppUserDataConnStr As String
    Public GlbDbClientServerDataConnStr As String

    Public GlbDevelopmentMenu As Boolean
    Public GlbLoginUserName As String
    Public GlbLoginPassword As String
    Public GlbAppPlayListPath As String
    Public GlbPreferenceStoresPath As String
    ''' <summary>
    ''' Chr(27) is the ASCII escape character, so a key character can be compared with this constant
    ''' directly.
    ''' </summary>
    Public Const vbKeyEscape As Char = Chr(27)
    '============================================Abort Form Related==================================
    Public WaitForm As Form
    '================================================================================================
    Public GlbControlObj As Object

    ''' <summary>
    ''' First-run flags; each starts False.
    ''' </summary>
    Public GlbSetPreferencesOnFirstRun As Boolean
    Public GlbIsSettingPreferencesOnFirstRun As Boolean
    Public GlbSetSMTPaddressOnFirstRun As Boolean
    'AudioPlayer Related Variables
    Public GlbMpAudioOverRideVolumeLevel As Integer
    ''' <summary>
    ''' Volume and balance levels are plain Integers; nothing here enforces a range on them.
    ''' </summary>
    Public GlbMpAudioVolumeLevel As Integer
    Public GlbMpAudioBalance As Integer
    Public GlbMpVideoVolumeLevel As Integer
    Public GlbMpVideoBalance As Integer
    Public GlbMpVideoMute As Integer
    Public GlbMpMiniVideoVolumeLevel As Integer
    Public GlbMpMiniVideoBalance As Integer

    ''' <summary>
    ''' Starts False; this module never changes it.
    ''' </summary>
    Public GlbIsBassInitialized As Boolean
    Public GlbAxMediaPlayerInUse As Boolean

    ''' <summary>
    ''' Start-up mode flags; each starts False.
    ''' </summary>
    Public GlbIsInitialConfig As Boolean
    Public GlbInitialSearchWizard As Boolean

    ''' <summary>
    ''' Master levels are held apart from the per-player levels above and below; nothing here keeps
    ''' them in step.
    ''' </summary>
    Public GlbMasterAudioVolumeLevel As Integer
    Public GlbMasterAudioBalance As Integer
    Public GlbMasterVideoVolumeLevel As Integer
    Public GlbMasterVideoBalance As Integer

    Public GlbAudioVolumeLevel As Integer
    Public GlbAudioBalance As Integer
    Public GlbVideoVolumeLevel As Integer
    Public GlbVideoBalance As Integer

    ''' <summary>
    ''' Separate flags for audio and video playlists, each starting False.
    ''' </summary>
    Public GlbResolveBrokenAudioPlaylistPaths As Boolean
    Public GlbResolveBrokenVideoPlaylistPaths As Boolean

#End Region

    '================================================AppEvalStatus==================================
    Public GlbAppEvalStatus As Integer
    '===============================================AppProductInfo==================================

    Public GlbAppGUID As String = "{D42F3587-FC86-4C35-87B5-A79F7E74D594}"

    ''' <summary>
    ''' Both evaluation counters start at 0 until they are computed.
    ''' </summary>
    Public GlbMaxEval As Integer

    Public GlbEvalDaysRemaining As Integer

    ''' <summary>
    ''' Now is read once, when the module initialises; this value is not refreshed on later reads,
    ''' so it keeps the time of first access for the whole run.
    ''' </summary>
    Public dtCurrEvalDate As Date = Now

    ''' <summary>
    ''' Initialised to True, so anything gated on this flag starts out disabled.
    ''' </summary>
    Public GlbDisableGlobalExceptionHandler As Boolean = True

    '===============================================DeviceControllerVars=============================
    Public WithEvents dcCDDevice As CDDevice

    ''' <summary>
    ''' Long typed, with 1000 as its starting value.
    ''' </summary>
    Public GlbDoSystemEventsModFreq As Long = 1000

    ''' <summary>
    ''' Starts at 20 and stays there unless code reassigns it.
    ''' </summary>
    Public GlbUnRegisteredMaxItems As Integer = 20

    '========================================BASS.Net Player======================================
    Public GlbIsAudioDeviceInitiated As Boolean
    ''' <summary>
    ''' Starts at 100; any other starting buffer value must be set here.
    ''' </summary>
    Public GlbAudioPreBufferInitValue As Integer = 100
    '===============================================END BASS.Net Player===============================
    '=============================================AudioFileInfoStructure AudioFileInfo=================
    Public structAudioFileInfo As AudioFileInfoStructure
    '
    'used to hold the value of the current to be played media audio file name (not path)
    'name set by Form Media Player Controls Play Button (frmMP_btnPlay_Click)
    'Used by the following Forms:  frmMedia(menu ctl)-> File Attributes frmMain(data grid) frmCDDJ->Mp3 Tag Attributes

    Public strDefaultAudioPlayList As String
    ''' <summary>
    ''' Both list strings start as Nothing.
    ''' </summary>
    Public strDefaultAudioDownloadList As String
    Public strDefaultRFEAudioDownloadList As String
    'used to hold status value if item is to be played as audition or preview (60 sec max play time)
    Public booGlbAudioPreviewMode As Boolean

    ''' <summary>
    ''' Both strings start as Nothing until a connection is recorded.
    ''' </summary>
    Public GlbConnectedToServerName As String
    Public GlbServerLocalDownloadParentPath As String
    '=============================================APPDefaults==========================================
    Public clrBtnHoverColor As Color = Color.MediumAquamarine
    '=============================================BrowseSearchDir======================================
    Public colSelectedFoldersToSearch As New Collection
    ''' <summary>
    ''' Per-search state; nothing here resets it, so each new search must clear the flag and the
    ''' counters itself.
    ''' </summary>
    Public GlbSearchAborted As Boolean
    Public GlbSearchTotalTimeSeconds As Long
    ''' <summary>
    ''' Declared without bounds, so it stays Nothing until it is sized or assigned.
    ''' </summary>
    Public arrSelectedFoldersToSearch() As String
    ''' <summary>
    ''' Created by its initializer, so it is not Nothing before use; a VB Collection indexes from 1,
    ''' not 0.
    ''' </summary>
    Public colActiveFoldersToSearch As New Collection
    Public lngAudioFilesProcessed As Long
    ''' <summary>
    ''' Each file type has its own Long counter, and nothing groups them, so a reset must zero each
    ''' one.
    ''' </summary>
    Public Mp3FileMatches As Long
    Public WaveFileMatches As Long
    Public MidiFileMatches As Long
    Public WmaFileMatches As Long
    Public ApeFileMatches As Long
    Public FlacFileMatches As Long
    ''' <summary>
    ''' Kept apart from the per-type counters, so it is not their sum unless code keeps it so.
    ''' </summary>
    Public iFSSearchFileMatchCnt As Long
    ''' <summary>
    ''' Sharing and server options; the flags start False and the numbers start at 0.
    ''' </summary>
    Public GlbUpdateSharedAfterRefresh As Boolean
    Public GlbIncludeSharedDrives As Boolean
    Public GlbIncludeSharedFolders As Boolean
    Public GlbUploadThrottle As Integer
    Public GlbMaxAllowedClients As Integer
    ''' <summary>
    ''' A Double, unlike the Integer limits beside it.
    ''' </summary>
    Public GlbMaxClientIdleTime As Double
    Public GlbAutoStartOnAppStartUp As Boolean

End Module
