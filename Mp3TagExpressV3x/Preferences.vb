''' <summary>
''' Persists the application's settings between runs by copying fields of the GlbAppVars structures
''' to and from two INI files kept in the folder GlbVars.GlbApplicationDataSettings. LoadPreferences
''' first reads the Application section of the app-level file, which names the per-user file. Every
''' later loader then reads its own section of that per-user file into GlbAppVars.structPreferences,
''' structAppWindowPreferences or structAudioPlayback. SavePreferences runs the matching writers,
''' which put the same fields back under the same section and key names. The module field
''' strUserPrefIniFile is the shared state linking these steps, so LoadPrefsApp must run before any
''' other loader or writer builds its path.
''' </summary>
Module Preferences


    ''' <summary>
    ''' File name for the Application section, joined to GlbVars.GlbApplicationDataSettings. In this
    ''' module LoadPrefsApp and SavePrefsApp use it.
    ''' </summary>
    Public strAppPrefIniFile As String = "AppPref.ini"
    Public strRipperIniFile As String = "Ripper.ini"
    ''' <summary>
    ''' Starts empty and is set only by LoadPrefsApp. Every other loader and writer in this module
    ''' joins it to the settings folder to find the per-user file, so none of them may run before
    ''' LoadPrefsApp has assigned it.
    ''' </summary>
    Public strUserPrefIniFile As String = ""

    '*********************************************************************************************************************************************
    Public Function LoadPreferences() As Boolean

        ' Must stay first. It sets strUserPrefIniFile, and each call after it builds its path from
        ' that name. If it were moved lower, the loaders above it would build their path from the
        ' empty starting value instead of the user file name.
        LoadPrefsApp()
        ' Each loader below creates its own IniFile for the same per-user path and fills a
        ' separate part of the global structures. Apart from LoadPrefsApp coming first, their
        ' order does not matter.
        LoadPrefsAppWindows()
        LoadPrefsPaths()
        LoadPrefsDialogs()
        LoadPrefsViewOptions()
        LoadPrefsAudioPlayback()
        LoadPrefsTrimArtistAlbum()
        LoadPrefsTrimmingOptions()
        ' Column widths and display positions are kept as two separate sets of 19 keys, one entry
        ' per file-list column in each set, and they are loaded by two separate calls.
        LoadFileListColumnWidths()
        LoadFileListColumnOrder()
        LoadPrefsMusicIP()
    End Function
    '*********************************************************************************************************************************************
    Public Function SavePreferences() As Boolean

        ' Every writer called here targets the per-user file named by strUserPrefIniFile.
        ' LoadPreferences must therefore have run earlier in the session, or each path is built
        ' from the empty starting name.
        SavePrefsAppWindows()
        SavePrefsPaths()
        SavePrefsDialogs()
        SavePrefsViewOptions()
        SavePrefsAudioPlayback()
        SavePrefsTrimArtistAlbum()
        SavePrefsTrimmingOptions()
        SaveFileListColumnWidths()
        SaveFileListColumnOrder()
        ' Each writer opens its own IniFile and writes only its own keys. Because no two writers
        ' share a key, the order of these calls does not change the result.
        SaveMusicIPPrefs()
    End Function
    '*********************************************************************************************************************************************
    Private Function LoadPrefsApp() As Boolean

        ' Built from the fixed strAppPrefIniFile name rather than the user file name, because this
        ' file is what tells the rest of the module which user file to use.
        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strAppPrefIniFile)

        ' The last argument of each Get call is the value used when the key is absent. If
        ' AppPref.ini or its keys are missing, HelpPath becomes "Help" and the user file name
        ' becomes "UserPref.ini".
        GlbAppVars.structAppPreferences.strHelpPath = objIniFile.GetString("Application", "HelpPath", "Help")
        GlbAppVars.structAppPreferences.strUserPrefIniFile = objIniFile.GetString("Application", "UserPrefIni", "UserPref.ini")
        ' Copied into the module field so that later loaders and writers can build their path
        ' without reading the structure. Changing structAppPreferences.strUserPrefIniFile
        ' afterwards does not affect them until this line runs again. Example: UserPrefIni=Alt.ini
        ' makes all ten later loaders open the settings folder & "\Alt.ini".
        strUserPrefIniFile = GlbAppVars.structAppPreferences.strUserPrefIniFile

    End Function
    '*********************************************************************************************************************************************
    Private Function LoadPrefsAppWindows() As Boolean

        ' Reads from the per-user file. It covers the main form's bounds and state plus one
        ' Left/Top pair for each of six other forms.
        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structAppWindowPreferences
            ' When a key is missing, each of the four main-form bounds falls back to 0 and the
            ' maximized flag to False. On a first run, therefore, the structure gets zero width
            ' and height.
            .ifrmMainFormWidth = objIniFile.GetInteger("MainForm", "Width", 0)
            .ifrmMainFormHeight = objIniFile.GetInteger("MainForm", "Height", 0)
            .ifrmMainFormTop = objIniFile.GetInteger("MainForm", "Top", 0)
            .ifrmMainFormLeft = objIniFile.GetInteger("MainForm", "Left", 0)
            ' This flag can pair with bounds saved in an earlier session, because
            ' SavePrefsAppWindows skips the bounds while the form is maximized but always writes
            ' this flag.
            .boofrmMainFormIsMaximized = objIniFile.GetBoolean("MainForm", "IsMaximized", False)

            ' Each of these forms keeps only a Left/Top pair in a section of its own. No size is
            ' stored for them, and each coordinate falls back to 0.
            .ifrmCustomStringReplaceLeft = objIniFile.GetInteger("CustomStringReplace", "Left", 0)
            .ifrmCustomStringReplaceTop = objIniFile.GetInteger("CustomStringReplace", "Top", 0)

            .ifrmOverRideGenreLeft = objIniFile.GetInteger("OverRideGenre", "Left", 0)
            .ifrmOverRideGenreTop = objIniFile.GetInteger("OverRideGenre", "Top", 0)

            .ifrmOverRideTagsLeft = objIniFile.GetInteger("OverRideTags", "Left", 0)
            .ifrmOverRideTagsTop = objIniFile.GetInteger("OverRideTags", "Top", 0)

            .ifrmRenameFileLeft = objIniFile.GetInteger("RenameFile", "Left", 0)
            .ifrmRenameFileTop = objIniFile.GetInteger("RenameFile", "Top", 0)

            .ifrmTrimArtistAlbumFromTagsLeft = objIniFile.GetInteger("TrimArtistAlbumFromTags", "Left", 0)
            .ifrmTrimArtistAlbumFromTagsTop = objIniFile.GetInteger("TrimArtistAlbumFromTags", "Top", 0)

            ' The TrimmingOptions section also holds the option keys read by
            ' LoadPrefsTrimmingOptions. These Left/Top keys do not clash with them, so the two
            ' loaders share the section without overlap.
            .ifrmTrimmingOptionsLeft = objIniFile.GetInteger("TrimmingOptions", "Left", 0)
            .ifrmTrimmingOptionsTop = objIniFile.GetInteger("TrimmingOptions", "Top", 0)

        End With
        ' This option belongs to structPreferences, not the window structure, yet it is loaded
        ' here under section ChangeGenreForm and saved by SavePrefsAppWindows. Moving it means
        ' changing both methods together.
        With GlbAppVars.structPreferences
            .booCopyV1GenreToV2Genre = objIniFile.GetBoolean("ChangeGenreForm", "CopyV1GenreToV2Genre", False)
        End With
    End Function
    '*********************************************************************************************************************************************
    Private Function LoadPrefsPaths() As Boolean

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structPreferences
            ' Both list paths fall back to the name "Saved Lists", with no folder joined to it
            ' here. The last-used, target and quarantine paths have no fallback text.
            .strIoOpenFileListPath = objIniFile.GetString("Paths", "IoOpenFileListPath", "Saved Lists")
            .strIoSaveFileListPath = objIniFile.GetString("Paths", "IoSaveFileListPath", "Saved Lists")
            .strIoLastAddItemsPath = objIniFile.GetString("Paths", "IoLastAddItemsPath", "")
            .strIoLastTargetPath = objIniFile.GetString("Paths", "IoLastTargetPath", "")
            .strIoItemQuarantinePath = objIniFile.GetString("Paths", "IoItemQuarantinePath", "")
        End With

    End Function
    '*********************************************************************************************************************************************
    Private Function LoadPrefsDialogs() As Boolean

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structPreferences
            ' All seven advisory switches fall back to True. A missing or new user file therefore
            ' leaves every one of them on, and a switch stays off only after its field is set
            ' False and SavePrefsDialogs has written it.
            .booDisplayEULA = objIniFile.GetBoolean("Dialogs", "DisplayEULA", True)
            .booConfirmAppExit = objIniFile.GetBoolean("Dialogs", "ConfirmAppExit", True)
            .booDisplay1stUseHelp = objIniFile.GetBoolean("Dialogs", "Display1stUseHelp", True)
            .booAskSetQuarantinePath = objIniFile.GetBoolean("Dialogs", "AskSetQuarantinePath", True)
            .booUpdateAppRestartAdvisory = objIniFile.GetBoolean("Dialogs", "UpdateAppRestartAdvisory", True)
            .booAdviseMusicIP = objIniFile.GetBoolean("Dialogs", "AdviseMusicIP", True)
            .booAdviseFreeDbEntryMissing = objIniFile.GetBoolean("Dialogs", "AdviseFreeDbEntryMissing", True)

            ' Both dates fall back to today's date, formatted as a short date string in the
            ' current culture. They are kept as text, and SavePrefsDialogs writes them back
            ' unchanged. Example: on a first run with neither key present, both fields get the
            ' same string.
            .strDonationAdvisoryInitDate = objIniFile.GetString("Dialogs", "DonationAdvisoryInitDate", Now.Date.ToShortDateString)
            .strDonationAdvisoryDisplayDate = objIniFile.GetString("Dialogs", "DonationAdvisoryDisplayDate", Now.Date.ToShortDateString)

            .booAdviseClearUndoHistory = objIniFile.GetBoolean("Dialogs", "AdviseClearUndoHistory", True)
            ' Falls back to 25 when the key is missing. Any integer stored in the file is taken as
            ' it is.
            .iMaxUndoLevels = objIniFile.GetInteger("Dialogs", "MaxUndoLevels", 25)
        End With

    End Function
    '*********************************************************************************************************************************************
    Private Function LoadPrefsViewOptions() As Boolean

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structPreferences
            ' Of the seven switches, the file-name, file-tag, tip-bar, tool-tip and first-use
            ' audio-panel switches fall back to True. The audio panel and its looping controls
            ' fall back to False.
            .booViewOptionShowFileNames = objIniFile.GetBoolean("ViewOptions", "ViewOptionShowFileNames", True)
            .booViewOptionShowFileTags = objIniFile.GetBoolean("ViewOptions", "ViewOptionShowFileTags", True)
            .booViewOptionShowFileTipBar = objIniFile.GetBoolean("ViewOptions", "ViewOptionShowFileTipBar", True)
            .booViewOptionShowToolTips = objIniFile.GetBoolean("ViewOptions", "ViewOptionShowToolTips", True)
            .booViewOptionShowAudioPanel = objIniFile.GetBoolean("ViewOptions", "ViewOptionShowAudioPanel", False)
            .booShowAudioPanel1stUse = objIniFile.GetBoolean("ViewOptions", "ShowAudioPanel1stUse", True)
            ' The key here is "ShowAudioLoopingControls", not "ViewOption..." like the field name.
            ' SavePrefsViewOptions uses the same spelling, and the two must stay identical.
            .booViewOptionShowAudioLoopingControls = objIniFile.GetBoolean("ViewOptions", "ShowAudioLoopingControls", False)

        End With

    End Function
    '*********************************************************************************************************************************************
    Private Function LoadPrefsAudioPlayback() As Boolean

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structAudioPlayback
            ' Playback keeps only the volume, in its own structure GlbAppVars.structAudioPlayback.
            ' With no key present it starts at 50.
            .iVolume = objIniFile.GetInteger("AudioPlayback", "Volume", 50)
        End With

    End Function
    '*********************************************************************************************************************************************
    Private Function LoadPrefsTrimArtistAlbum() As Boolean

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structPreferences
            ' Eleven independent switches, all falling back to False: four ReplaceIn keys followed
            ' by seven Trim keys.
            .booFrmTrimArtistAlbum_ReplaceInArtist = objIniFile.GetBoolean("TrimArtistAlbum", "ReplaceInArtist", False)
            .booFrmTrimArtistAlbum_ReplaceInAlbum = objIniFile.GetBoolean("TrimArtistAlbum", "ReplaceInAlbum", False)
            .booFrmTrimArtistAlbum_ReplaceInTitle = objIniFile.GetBoolean("TrimArtistAlbum", "ReplaceInTitle", False)
            .booFrmTrimArtistAlbum_ReplaceInFilename = objIniFile.GetBoolean("TrimArtistAlbum", "ReplaceInFilename", False)

            .booFrmTrimArtistAlbum_TrimAlbumFromArtist = objIniFile.GetBoolean("TrimArtistAlbum", "TrimAlbumFromArtist", False)
            .booFrmTrimArtistAlbum_TrimArtistFromAlbum = objIniFile.GetBoolean("TrimArtistAlbum", "TrimArtistFromAlbum", False)
            .booFrmTrimArtistAlbum_TrimArtistFromTitle = objIniFile.GetBoolean("TrimArtistAlbum", "TrimArtistFromTitle", False)
            .booFrmTrimArtistAlbum_TrimAlbumFromTitle = objIniFile.GetBoolean("TrimArtistAlbum", "TrimAlbumFromTitle", False)
            .booFrmTrimArtistAlbum_TrimArtistFromFilename = objIniFile.GetBoolean("TrimArtistAlbum", "TrimArtistFromFilename", False)
            ' Key spellings differ in case, for example "TrimAlbumFromFileName" beside
            ' "ReplaceInFilename". SavePrefsTrimArtistAlbum repeats each spelling exactly, and any
            ' rename must be made in both places.
            .booFrmTrimArtistAlbum_TrimAlbumFromFileName = objIniFile.GetBoolean("TrimArtistAlbum", "TrimAlbumFromFileName", False)
            .booFrmTrimArtistAlbum_TrimExtraChars = objIniFile.GetBoolean("TrimArtistAlbum", "TrimExtraChars", False)
        End With

    End Function
    '*********************************************************************************************************************************************
    Private Function LoadPrefsTrimmingOptions() As Boolean

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structPreferences

            ' The four ReplaceIn switches here use the same key names as in TrimArtistAlbum, but
            ' they live in the TrimmingOptions section, so the two sets are stored and loaded
            ' independently.
            .booFrmTrimmingOptions_ReplaceInArtist = objIniFile.GetBoolean("TrimmingOptions", "ReplaceInArtist", False)
            .booFrmTrimmingOptions_ReplaceInAlbum = objIniFile.GetBoolean("TrimmingOptions", "ReplaceInAlbum", False)
            .booFrmTrimmingOptions_ReplaceInTitle = objIniFile.GetBoolean("TrimmingOptions", "ReplaceInTitle", False)
            .booFrmTrimmingOptions_ReplaceInFilename = objIniFile.GetBoolean("TrimmingOptions", "ReplaceInFilename", False)

            ' Eight on/off flags, all falling back to False. Each is paired with one of the
            ' replacement settings read below.
            .booFrmTrimmingOptions_ReplaceSquareBrackets = objIniFile.GetBoolean("TrimmingOptions", "ReplaceSquareBrackets", False)
            .booFrmTrimmingOptions_ReplaceRoundBrackets = objIniFile.GetBoolean("TrimmingOptions", "ReplaceRoundBrackets", False)
            .booFrmTrimmingOptions_ReplaceCurlyBraces = objIniFile.GetBoolean("TrimmingOptions", "ReplaceCurlyBraces", False)
            .booFrmTrimmingOptions_ReplaceSharpChar = objIniFile.GetBoolean("TrimmingOptions", "ReplaceSharpChar", False)
            .booFrmTrimmingOptions_ReplacePercentTwenty = objIniFile.GetBoolean("TrimmingOptions", "ReplacePercentTwenty", False)
            .booFrmTrimmingOptions_ReplaceDashes = objIniFile.GetBoolean("TrimmingOptions", "ReplaceDashes", False)
            .booFrmTrimmingOptions_ReplaceUnderscores = objIniFile.GetBoolean("TrimmingOptions", "ReplaceUnderscores", False)
            .booFrmTrimmingOptions_ReplaceSpaces = objIniFile.GetBoolean("TrimmingOptions", "ReplaceSpaces", False)

            ' Each flag above has a replacement string here that falls back to empty text. Dashes,
            ' underscores and spaces also carry a quantity that falls back to 0. Example:
            ' ReplaceDashes=True with neither ReplaceDashQty nor ReplaceDashesWith present loads
            ' as flag True, quantity 0 and an empty replacement.
            .strFrmTrimmingOptions_ReplaceSquareBracketsWith = objIniFile.GetString("TrimmingOptions", "ReplaceSquareBracketsWith", "")
            .strFrmTrimmingOptions_ReplaceRoundBracketsWith = objIniFile.GetString("TrimmingOptions", "ReplaceRoundBracketsWith", "")
            .strFrmTrimmingOptions_ReplaceCurlyBracesWith = objIniFile.GetString("TrimmingOptions", "ReplaceCurlyBracesWith", "")
            .strFrmTrimmingOptions_ReplaceSharpCharWith = objIniFile.GetString("TrimmingOptions", "ReplaceSharpCharWith", "")
            .strFrmTrimmingOptions_ReplacePercentTwentyWith = objIniFile.GetString("TrimmingOptions", "ReplacePercentTwentyWith", "")
            ' The quantity keys sit between the replacement strings. The writer uses the same
            ' interleaved order, which makes the two methods easy to compare line by line.
            .iFrmTrimmingOptions_ReplaceDashQty = objIniFile.GetInteger("TrimmingOptions", "ReplaceDashQty", 0)
            .strFrmTrimmingOptions_ReplaceDashesWith = objIniFile.GetString("TrimmingOptions", "ReplaceDashesWith", "")
            .iFrmTrimmingOptions_ReplaceUnderscoreQty = objIniFile.GetInteger("TrimmingOptions", "ReplaceUnderscoreQty", 0)
            .strFrmTrimmingOptions_ReplaceUnderscoresWith = objIniFile.GetString("TrimmingOptions", "ReplaceUnderscoresWith", "")
            .iFrmTrimmingOptions_ReplaceSpaceQty = objIniFile.GetInteger("TrimmingOptions", "ReplaceSpaceQty", 0)
            .strFrmTrimmingOptions_ReplaceSpacesWith = objIniFile.GetString("TrimmingOptions", "ReplaceSpacesWith", "")

        End With

    End Function
    '*********************************************************************************************************************************************
    Private Function LoadFileListColumnWidths() As Boolean

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structPreferences
            ' RelPathGroup, ItemType and FullFileName fall back to width 0, while the other
            ' sixteen columns get fixed defaults. Example: a user file without this section gives
            ' FileName 470, TagArtist 220 and TagTrackNum 40.
            .iLvColWidthRelPathGroup = objIniFile.GetInteger("FileListColumnWidths", "WidthRelPathGroup", 0)
            .iLvColWidthItemType = objIniFile.GetInteger("FileListColumnWidths", "WidthItemType", 0)
            .iLvColWidthFullFileName = objIniFile.GetInteger("FileListColumnWidths", "WidthFullFileName", 0)
            .iLvColWidthStatus = objIniFile.GetInteger("FileListColumnWidths", "WidthStatus", 100)
            .iLvColWidthFileName = objIniFile.GetInteger("FileListColumnWidths", "WidthFileName", 470)
            .iLvColWidthTagArtist = objIniFile.GetInteger("FileListColumnWidths", "WidthTagArtist", 220)
            .iLvColWidthTagAlbum = objIniFile.GetInteger("FileListColumnWidths", "WidthTagAlbum", 270)
            .iLvColWidthTagTrackNum = objIniFile.GetInteger("FileListColumnWidths", "WidthTagTrackNum", 40)
            .iLvColWidthTagTitle = objIniFile.GetInteger("FileListColumnWidths", "WidthTagTitle", 280)
            .iLvColWidthDuration = objIniFile.GetInteger("FileListColumnWidths", "WidthDuration", 140)
            .iLvColWidthTagYear = objIniFile.GetInteger("FileListColumnWidths", "WidthTagYear", 50)
            .iLvColWidthTagGenre = objIniFile.GetInteger("FileListColumnWidths", "WidthTagGenre", 140)
            .iLvColWidthTagV2Genre = objIniFile.GetInteger("FileListColumnWidths", "WidthTagV2Genre", 140)
            .iLvColWidthBitRate = objIniFile.GetInteger("FileListColumnWidths", "WidthBitRate", 70)
            .iLvColWidthFrequency = objIniFile.GetInteger("FileListColumnWidths", "WidthFrequency", 85)
            .iLvColWidthMode = objIniFile.GetInteger("FileListColumnWidths", "WidthMode", 100)
            .iLvColWidthFileDate = objIniFile.GetInteger("FileListColumnWidths", "WidthFileDate", 110)
            .iLvColWidthFileSize = objIniFile.GetInteger("FileListColumnWidths", "WidthFileSize", 120)
            .iLvColWidthID3TagVer = objIniFile.GetInteger("FileListColumnWidths", "WidthID3TagVer", 65)
        End With

    End Function
    '*********************************************************************************************************************************************
    Private Function LoadFileListColumnOrder() As Boolean

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structPreferences
            ' The fallbacks number the 19 columns 0 through 18, in the same sequence as the width
            ' keys above, so a missing section gives the columns in that sequence. If only some
            ' keys are present, the missing ones still take their default position, and that
            ' position can equal one read from the file.
            .iLvColOrderRelPathGroup = objIniFile.GetInteger("FileListColumnOrder", "ColOrderRelPathGroup", 0)
            .iLvColOrderItemType = objIniFile.GetInteger("FileListColumnOrder", "ColOrderItemType", 1)
            .iLvColOrderFullFileName = objIniFile.GetInteger("FileListColumnOrder", "ColOrderFullFileName", 2)
            .iLvColOrderStatus = objIniFile.GetInteger("FileListColumnOrder", "ColOrderStatus", 3)
            .iLvColOrderFileName = objIniFile.GetInteger("FileListColumnOrder", "ColOrderFileName", 4)
            .iLvColOrderTagArtist = objIniFile.GetInteger("FileListColumnOrder", "ColOrderTagArtist", 5)
            .iLvColOrderTagAlbum = objIniFile.GetInteger("FileListColumnOrder", "ColOrderTagAlbum", 6)
            .iLvColOrderTagTrackNum = objIniFile.GetInteger("FileListColumnOrder", "ColOrderTagTrackNum", 7)
            .iLvColOrderTagTitle = objIniFile.GetInteger("FileListColumnOrder", "ColOrderTagTitle", 8)
            .iLvColOrderDuration = objIniFile.GetInteger("FileListColumnOrder", "ColOrderDuration", 9)
            .iLvColOrderTagYear = objIniFile.GetInteger("FileListColumnOrder", "ColOrderTagYear", 10)
            .iLvColOrderTagGenre = objIniFile.GetInteger("FileListColumnOrder", "ColOrderTagGenre", 11)
            .iLvColOrderTagV2Genre = objIniFile.GetInteger("FileListColumnOrder", "ColOrderTagV2Genre", 12)
            .iLvColOrderBitRate = objIniFile.GetInteger("FileListColumnOrder", "ColOrderBitRate", 13)
            .iLvColOrderFrequency = objIniFile.GetInteger("FileListColumnOrder", "ColOrderFrequency", 14)
            .iLvColOrderMode = objIniFile.GetInteger("FileListColumnOrder", "ColOrderMode", 15)
            .iLvColOrderFileDate = objIniFile.GetInteger("FileListColumnOrder", "ColOrderFileDate", 16)
            .iLvColOrderFileSize = objIniFile.GetInteger("FileListColumnOrder", "ColOrderFileSize", 17)
            .iLvColOrderID3TagVer = objIniFile.GetInteger("FileListColumnOrder", "ColOrderID3TagVer", 18)

        End With

    End Function
    '*********************************************************************************************************************************************
    Private Function LoadPrefsMusicIP() As Boolean

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structPreferences
            ' Falls back to a fixed text when the key is absent. SaveMusicIPPrefs writes whatever
            ' the field then holds back to the same key.
            .strMusicIPKey = objIniFile.GetString("MusicIP", "MusicIPKey", "YOUR_MUSICIP_API_KEY")

        End With
    End Function
    '*********************************************************************************************************************************************
    Private Sub SavePrefsApp()

        ' Writes the two Application keys back to the app-level file, under the same names
        ' LoadPrefsApp reads.
        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strAppPrefIniFile)

        objIniFile.WriteString("Application", "HelpPath", GlbAppVars.structAppPreferences.strHelpPath)
        ' Uses the structure's strUserPrefIniFile, not the module field. A new user file name
        ' placed in the structure is recorded here and takes effect the next time LoadPrefsApp
        ' runs.
        objIniFile.WriteString("Application", "UserPrefIni", GlbAppVars.structAppPreferences.strUserPrefIniFile)

    End Sub
    '*********************************************************************************************************************************************
    Private Sub SavePrefsAppWindows()

        ' Writes the same sections and keys that LoadPrefsAppWindows reads, into the per-user
        ' file.
        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        With GlbAppVars.structAppWindowPreferences

            ' The bounds are written only when the main form is neither maximized nor minimized,
            ' so the file keeps the last normal-state size and position. Example: with stored
            ' Width 800, closing while maximized leaves Width at 800 and sets IsMaximized True, so
            ' the next load restores 800 together with the maximized flag.
            If .boofrmMainFormIsMaximized = False And .boofrmMainFormIsMinimized = False Then
                objIniFile.WriteInteger("MainForm", "Width", .ifrmMainFormWidth)
                objIniFile.WriteInteger("MainForm", "Height", .ifrmMainFormHeight)
                objIniFile.WriteInteger("MainForm", "Top", .ifrmMainFormTop)
                objIniFile.WriteInteger("MainForm", "Left", .ifrmMainFormLeft)
            End If

            ' Written on every save, outside the test above, so that a later close in normal state
            ' resets the stored flag to False.
            objIniFile.WriteBoolean("MainForm", "IsMaximized", .boofrmMainFormIsMaximized)

            ' The dialog positions are written on every save, whatever the main form's state, and
            ' they mirror the Left/Top pairs that LoadPrefsAppWindows reads.
            objIniFile.WriteInteger("CustomStringReplace", "Left", .ifrmCustomStringReplaceLeft)
            objIniFile.WriteInteger("CustomStringReplace", "Top", .ifrmCustomStringReplaceTop)

            objIniFile.WriteInteger("OverRideGenre", "Left", .ifrmOverRideGenreLeft)
            objIniFile.WriteInteger("OverRideGenre", "Top", .ifrmOverRideGenreTop)

            objIniFile.WriteInteger("OverRideTags", "Left", .ifrmOverRideTagsLeft)
            objIniFile.WriteInteger("OverRideTags", "Top", .ifrmOverRideTagsTop)

            objIniFile.WriteInteger("RenameFile", "Left", .ifrmRenameFileLeft)
            objIniFile.WriteInteger("RenameFile", "Top", .ifrmRenameFileTop)

            objIniFile.WriteInteger("TrimArtistAlbumFromTags", "Left", .ifrmTrimArtistAlbumFromTagsLeft)
            objIniFile.WriteInteger("TrimArtistAlbumFromTags", "Top", .ifrmTrimArtistAlbumFromTagsTop)

            objIniFile.WriteInteger("TrimmingOptions", "Left", .ifrmTrimmingOptionsLeft)
            objIniFile.WriteInteger("TrimmingOptions", "Top", .ifrmTrimmingOptionsTop)

            ' The full structure path is needed because the enclosing With block targets the
            ' window structure, while this flag is held in structPreferences.
            objIniFile.WriteBoolean("ChangeGenreForm", "CopyV1GenreToV2Genre", GlbAppVars.structPreferences.booCopyV1GenreToV2Genre)

        End With

    End Sub
    '*********************************************************************************************************************************************
    Private Sub SavePrefsPaths()

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        ' The five path strings are written exactly as held, under the keys LoadPrefsPaths reads,
        ' so whatever value a path field has at save time is what the next session starts with.
        objIniFile.WriteString("Paths", "IoOpenFileListPath", GlbAppVars.structPreferences.strIoOpenFileListPath)
        objIniFile.WriteString("Paths", "IoSaveFileListPath", GlbAppVars.structPreferences.strIoSaveFileListPath)
        objIniFile.WriteString("Paths", "IoLastAddItemsPath", GlbAppVars.structPreferences.strIoLastAddItemsPath)
        objIniFile.WriteString("Paths", "IoLastTargetPath", GlbAppVars.structPreferences.strIoLastTargetPath)
        objIniFile.WriteString("Paths", "IoItemQuarantinePath", GlbAppVars.structPreferences.strIoItemQuarantinePath)

    End Sub
    '*********************************************************************************************************************************************
    Private Sub SavePrefsDialogs()

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        ' Writes all eleven values that LoadPrefsDialogs reads: seven advisory switches, two date
        ' strings, one more switch and the undo limit.
        objIniFile.WriteBoolean("Dialogs", "DisplayEULA", GlbAppVars.structPreferences.booDisplayEULA)
        objIniFile.WriteBoolean("Dialogs", "ConfirmAppExit", GlbAppVars.structPreferences.booConfirmAppExit)
        objIniFile.WriteBoolean("Dialogs", "Display1stUseHelp", GlbAppVars.structPreferences.booDisplay1stUseHelp)
        objIniFile.WriteBoolean("Dialogs", "AskSetQuarantinePath", GlbAppVars.structPreferences.booAskSetQuarantinePath)
        objIniFile.WriteBoolean("Dialogs", "UpdateAppRestartAdvisory", GlbAppVars.structPreferences.booUpdateAppRestartAdvisory)
        objIniFile.WriteBoolean("Dialogs", "AdviseMusicIP", GlbAppVars.structPreferences.booAdviseMusicIP)
        objIniFile.WriteBoolean("Dialogs", "AdviseFreeDbEntryMissing", GlbAppVars.structPreferences.booAdviseFreeDbEntryMissing)

        ' The dates are stored as the text held in the structure, so whatever short-date format
        ' they were created in is kept unchanged.
        objIniFile.WriteString("Dialogs", "DonationAdvisoryInitDate", GlbAppVars.structPreferences.strDonationAdvisoryInitDate)
        objIniFile.WriteString("Dialogs", "DonationAdvisoryDisplayDate", GlbAppVars.structPreferences.strDonationAdvisoryDisplayDate)

        objIniFile.WriteBoolean("Dialogs", "AdviseClearUndoHistory", GlbAppVars.structPreferences.booAdviseClearUndoHistory)
        ' The undo limit is written as held, and LoadPrefsDialogs falls back to 25 only when this
        ' key is missing.
        objIniFile.WriteInteger("Dialogs", "MaxUndoLevels", GlbAppVars.structPreferences.iMaxUndoLevels)

    End Sub
    '*********************************************************************************************************************************************
    Private Sub SavePrefsViewOptions()

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        ' Mirrors LoadPrefsViewOptions key for key, including the last two keys, which lack the
        ' "ViewOption" prefix.
        objIniFile.WriteBoolean("ViewOptions", "ViewOptionShowFileNames", GlbAppVars.structPreferences.booViewOptionShowFileNames)
        objIniFile.WriteBoolean("ViewOptions", "ViewOptionShowFileTags", GlbAppVars.structPreferences.booViewOptionShowFileTags)
        objIniFile.WriteBoolean("ViewOptions", "ViewOptionShowFileTipBar", GlbAppVars.structPreferences.booViewOptionShowFileTipBar)
        objIniFile.WriteBoolean("ViewOptions", "ViewOptionShowToolTips", GlbAppVars.structPreferences.booViewOptionShowToolTips)
        objIniFile.WriteBoolean("ViewOptions", "ViewOptionShowAudioPanel", GlbAppVars.structPreferences.booViewOptionShowAudioPanel)
        objIniFile.WriteBoolean("ViewOptions", "ShowAudioPanel1stUse", GlbAppVars.structPreferences.booShowAudioPanel1stUse)
        objIniFile.WriteBoolean("ViewOptions", "ShowAudioLoopingControls", GlbAppVars.structPreferences.booViewOptionShowAudioLoopingControls)

    End Sub
    '*********************************************************************************************************************************************
    Private Sub SavePrefsAudioPlayback()

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        ' Writes the only playback value kept, from structAudioPlayback rather than
        ' structPreferences.
        objIniFile.WriteInteger("AudioPlayback", "Volume", GlbAppVars.structAudioPlayback.iVolume)

    End Sub
    '*********************************************************************************************************************************************
    Private Sub SavePrefsTrimArtistAlbum()

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        ' The eleven TrimArtistAlbum keys are written with the same spellings and casing the
        ' loader uses, so each switch loads back to the value saved here.
        objIniFile.WriteBoolean("TrimArtistAlbum", "ReplaceInArtist", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_ReplaceInArtist)
        objIniFile.WriteBoolean("TrimArtistAlbum", "ReplaceInAlbum", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_ReplaceInAlbum)
        objIniFile.WriteBoolean("TrimArtistAlbum", "ReplaceInTitle", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_ReplaceInTitle)
        objIniFile.WriteBoolean("TrimArtistAlbum", "ReplaceInFilename", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_ReplaceInFilename)
        objIniFile.WriteBoolean("TrimArtistAlbum", "TrimAlbumFromArtist", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimAlbumFromArtist)
        objIniFile.WriteBoolean("TrimArtistAlbum", "TrimArtistFromAlbum", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimArtistFromAlbum)
        objIniFile.WriteBoolean("TrimArtistAlbum", "TrimArtistFromTitle", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimArtistFromTitle)
        objIniFile.WriteBoolean("TrimArtistAlbum", "TrimAlbumFromTitle", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimAlbumFromTitle)
        objIniFile.WriteBoolean("TrimArtistAlbum", "TrimArtistFromFilename", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimArtistFromFilename)
        objIniFile.WriteBoolean("TrimArtistAlbum", "TrimAlbumFromFileName", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimAlbumFromFileName)
        objIniFile.WriteBoolean("TrimArtistAlbum", "TrimExtraChars", GlbAppVars.structPreferences.booFrmTrimArtistAlbum_TrimExtraChars)

    End Sub
    '*********************************************************************************************************************************************
    Private Sub SavePrefsTrimmingOptions()

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        ' Writes the TrimmingOptions keys for the options only. The Left/Top keys in this section
        ' belong to SavePrefsAppWindows.
        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceInArtist", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInArtist)
        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceInAlbum", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInAlbum)
        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceInTitle", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInTitle)
        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceInFilename", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceInFilename)

        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceSquareBrackets", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceSquareBrackets)
        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceRoundBrackets", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceRoundBrackets)
        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceCurlyBraces", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceCurlyBraces)
        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceSharpChar", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceSharpChar)
        objIniFile.WriteBoolean("TrimmingOptions", "ReplacePercentTwenty", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplacePercentTwenty)
        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceDashes", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceDashes)
        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceUnderscores", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceUnderscores)
        objIniFile.WriteBoolean("TrimmingOptions", "ReplaceSpaces", GlbAppVars.structPreferences.booFrmTrimmingOptions_ReplaceSpaces)

        objIniFile.WriteString("TrimmingOptions", "ReplaceSquareBracketsWith", GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceSquareBracketsWith)
        objIniFile.WriteString("TrimmingOptions", "ReplaceRoundBracketsWith", GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceRoundBracketsWith)
        objIniFile.WriteString("TrimmingOptions", "ReplaceCurlyBracesWith", GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceCurlyBracesWith)
        objIniFile.WriteString("TrimmingOptions", "ReplaceSharpCharWith", GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceSharpCharWith)
        objIniFile.WriteString("TrimmingOptions", "ReplacePercentTwentyWith", GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplacePercentTwentyWith)
        ' The three quantity values are written as integers between their replacement strings,
        ' matching the loader's GetInteger calls for the same keys.
        objIniFile.WriteInteger("TrimmingOptions", "ReplaceDashQty", GlbAppVars.structPreferences.iFrmTrimmingOptions_ReplaceDashQty)
        objIniFile.WriteString("TrimmingOptions", "ReplaceDashesWith", GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceDashesWith)
        objIniFile.WriteInteger("TrimmingOptions", "ReplaceUnderscoreQty", GlbAppVars.structPreferences.iFrmTrimmingOptions_ReplaceUnderscoreQty)
        objIniFile.WriteString("TrimmingOptions", "ReplaceUnderscoresWith", GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceUnderscoresWith)
        objIniFile.WriteInteger("TrimmingOptions", "ReplaceSpaceQty", GlbAppVars.structPreferences.iFrmTrimmingOptions_ReplaceSpaceQty)
        objIniFile.WriteString("TrimmingOptions", "ReplaceSpacesWith", GlbAppVars.structPreferences.strFrmTrimmingOptions_ReplaceSpacesWith)

    End Sub
    '*********************************************************************************************************************************************
    Private Sub SaveFileListColumnWidths()

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        ' All 19 widths are written as held, including the three columns whose loader fallback is
        ' 0, so any width set during the session is kept.
        objIniFile.WriteInteger("FileListColumnWidths", "WidthRelPathGroup", GlbAppVars.structPreferences.iLvColWidthRelPathGroup)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthItemType", GlbAppVars.structPreferences.iLvColWidthItemType)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthFullFileName", GlbAppVars.structPreferences.iLvColWidthFullFileName)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthStatus", GlbAppVars.structPreferences.iLvColWidthStatus)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthFileName", GlbAppVars.structPreferences.iLvColWidthFileName)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthTagArtist", GlbAppVars.structPreferences.iLvColWidthTagArtist)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthTagAlbum", GlbAppVars.structPreferences.iLvColWidthTagAlbum)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthTagTrackNum", GlbAppVars.structPreferences.iLvColWidthTagTrackNum)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthTagTitle", GlbAppVars.structPreferences.iLvColWidthTagTitle)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthDuration", GlbAppVars.structPreferences.iLvColWidthDuration)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthTagYear", GlbAppVars.structPreferences.iLvColWidthTagYear)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthTagGenre", GlbAppVars.structPreferences.iLvColWidthTagGenre)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthTagV2Genre", GlbAppVars.structPreferences.iLvColWidthTagV2Genre)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthBitRate", GlbAppVars.structPreferences.iLvColWidthBitRate)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthFrequency", GlbAppVars.structPreferences.iLvColWidthFrequency)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthMode", GlbAppVars.structPreferences.iLvColWidthMode)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthFileDate", GlbAppVars.structPreferences.iLvColWidthFileDate)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthFileSize", GlbAppVars.structPreferences.iLvColWidthFileSize)
        objIniFile.WriteInteger("FileListColumnWidths", "WidthID3TagVer", GlbAppVars.structPreferences.iLvColWidthID3TagVer)

    End Sub
    '*********************************************************************************************************************************************
    Private Sub SaveFileListColumnOrder()

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        ' The 19 positions are written as held in the structure, so the file records whatever
        ' arrangement the fields hold when saving.
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderRelPathGroup", GlbAppVars.structPreferences.iLvColOrderRelPathGroup)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderItemType", GlbAppVars.structPreferences.iLvColOrderItemType)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderFullFileName", GlbAppVars.structPreferences.iLvColOrderFullFileName)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderStatus", GlbAppVars.structPreferences.iLvColOrderStatus)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderFileName", GlbAppVars.structPreferences.iLvColOrderFileName)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderTagArtist", GlbAppVars.structPreferences.iLvColOrderTagArtist)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderTagAlbum", GlbAppVars.structPreferences.iLvColOrderTagAlbum)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderTagTrackNum", GlbAppVars.structPreferences.iLvColOrderTagTrackNum)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderTagTitle", GlbAppVars.structPreferences.iLvColOrderTagTitle)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderDuration", GlbAppVars.structPreferences.iLvColOrderDuration)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderTagYear", GlbAppVars.structPreferences.iLvColOrderTagYear)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderTagGenre", GlbAppVars.structPreferences.iLvColOrderTagGenre)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderTagV2Genre", GlbAppVars.structPreferences.iLvColOrderTagV2Genre)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderBitRate", GlbAppVars.structPreferences.iLvColOrderBitRate)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderFrequency", GlbAppVars.structPreferences.iLvColOrderFrequency)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderMode", GlbAppVars.structPreferences.iLvColOrderMode)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderFileDate", GlbAppVars.structPreferences.iLvColOrderFileDate)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderFileSize", GlbAppVars.structPreferences.iLvColOrderFileSize)
        objIniFile.WriteInteger("FileListColumnOrder", "ColOrderID3TagVer", GlbAppVars.structPreferences.iLvColOrderID3TagVer)

    End Sub
    '*********************************************************************************************************************************************
    Private Function SaveMusicIPPrefs() As Boolean

        Dim objIniFile As New IniFile(GlbVars.GlbApplicationDataSettings & "\" & strUserPrefIniFile)

        ' The key text goes to the per-user file under section MusicIP, matching what
        ' LoadPrefsMusicIP reads.
        objIniFile.WriteString("MusicIP", "MusicIPKey", GlbAppVars.structPreferences.strMusicIPKey)

    End Function
End Module
