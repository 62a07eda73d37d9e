Option Strict Off
Option Explicit On
Module AppConstants
    'Subclassing Perform Async Deletion
    Public Const KEYEVENTF_EXTENDEDKEY As Int64 = 1
    ''' <summary>
    ''' KEYUP (2) and EXTENDEDKEY (1) are separate bits and can be combined with Or, giving 3.
    ''' </summary>
    Public Const KEYEVENTF_KEYUP As Int64 = 2
    Public Const VK_CONTROL As Int64 = &H11 ' CTRL KEY
    Public Const VK_SHIFT As Int64 = &H10
    ''' <summary>
    ''' A single double-quote character, used to wrap paths that may contain spaces.
    ''' </summary>
    Public Const vbQuote = """"

    'This Constant is ued by the extSize Array used to store the Extended Version Control Data
    Public Const EXTSIZE As Integer = 5

    'Application Messages ENUMERATION
    Public Const APP_MSG_FIRSTRUN As Double = 1
    ''' <summary>
    ''' APP_MSG values are Select Case keys in DisplayAppMessage and must stay distinct. Being whole
    ''' numbers, they compare exactly with the Int64 argument despite the Double type.
    ''' </summary>
    Public Const APP_MSG_USINGAPP As Double = 2

    Public Const APP_MSG_AUDIOCATALOG As Double = 4
    Public Const APP_MSG_VIDEOCATALOG As Double = 5
    Public Const APP_MSG_MAINTAINCATALOG As Double = 6

    'Description:= Media Player Controls form - show the media player controls form if not already visible
    Public Const APP_MSG_VIDEOPLAYBACKCONTROLS As Double = 60
    Public Const APP_MSG_AUDIOPLAYBACKCONTROLS As Double = 61

    Public Const APP_MSG_AUDIOITEMOPTIONS As Double = 62
    Public Const APP_MSG_VIDEOITEMOPTIONS As Double = 63
    Public Const APP_MSG_VIDEOFILETRIMMING As Double = 64
    Public Const APP_MSG_VIDEOCREATEBOOKMARKS As Double = 65

    Public Const APP_MSG_IDENTIFYDUPLICATECONTENT As Double = 70
    Public Const APP_MSG_FILEHASHINGANDDUPLICATES As Double = 75

    Public Const APP_MSG_SHAREFILES As Double = 300
    Public Const APP_MSG_GETFILES As Double = 301
    Public Const APP_MSG_REMOTEFILEEXPLORER As Double = 302

    Public Const APP_MSG_APPOPTIONS As Double = 7
    Public Const APP_MSG_ACTIVITYLOG As Double = 8

    Public Const APP_MSG_APPHIDE As Double = 11
    Public Const APP_MSG_CATALOGREMOVABLEDISKS As Double = 12

    Public Const APP_UPDATE_INSTRUCTIONS As Double = 900
    Public Const APP_MSG_EVALPERIODBEGIN As Double = 950
    Public Const APP_MSG_EVALPERIODOVER As Double = 951
    Public Const APP_MSG_RELEASE As Double = 990
    Public Const APP_MSG_EULA As Double = 1000

    'Constants Pertaining to LFA containers minimum / maximum days for display.
    Public Const MAX_LFA_FREQ_DAYS As Integer = 7
    Public Const MAX_LFA_DISPLAY_LIMIT As Integer = 4

    'Preference store names
    Public Const PRF_PTClientStore As String = "PAL-Trade\prfPTClient"
    Public Const PRF_PTServerStore As String = "PAL-Trade\prfPTServer"
    Public Const PRF_MainFormStore As String = "GUI\prfMainForm"
    Public Const PRF_CatalogSplittersStore As String = "GUI\prfCatalogSplitters"
    Public Const PRF_VideoMiniPreviewStore As String = "GUI\prfVideoMiniPreview"
    Public Const PRF_MediaPlayerFormStore As String = "GUI\prfMediaPlayerForm"
    Public Const PRF_AudioCatalogDataGridStore As String = "GUI\prfAudioCatalogDataGrid"
    Public Const PRF_VideoCatalogDataGridStore As String = "GUI\prfVideoCatalogDataGrid"
    Public Const PRF_MD5HashingStore As String = "Tasks\prfMD5Hashing"
    Public Const PRF_ApplicationRunTime As String = "Config\prfApplicationRunTime"
    Public Const PRF_CatalogSearchAudioTypesStore As String = "Config\prfCatalogSearchAudioTypes"
    Public Const PRF_CatalogSearchVideoTypesStore As String = "Config\prfCatalogSearchVideoTypes"
    Public Const PRF_CatalogSearchOptionsStore As String = "Config\prfCatalogSearchOptions"
    Public Const PRF_ApplicationDLLRegister As String = "DLLRegister\prfAviTrimmer"

    Public Const MIN_ACTIVITYLOG_ITEMS As Integer = 19

    'Variables Used to Hold Constants representing various Drive Type
    Public Const constDriveTypeUnknown As Byte = &H0
    Public Const constDriveTypeRemovable As Byte = &H1
    Public Const constDriveTypeFixedDrive As Byte = &H2
    Public Const constDriveTypeNetwork As Byte = &H3
    Public Const constDriveTypeCDROM As Byte = &H4
    Public Const constDriveTypeRAMDisk As Byte = &H5

    ' *License Keys For Third Party Products
    'Description:= License Key for MusicIP Interface
    Public Const DEFAULT_MUSICIP_KEY As String = "YOUR_MUSICIP_KEY"
End Module

''' <summary>
''' Shared helpers for exit confirmation, the EULA and help windows, and the XML confirmation
''' preferences.
''' </summary>
Module AppFunctions

    '======================================================================================
    'Subroutine Purpose: Method Use to Confirm that it is ok to Exit the application
    '--------------------------------------------------------------------------------------
    'Subroutine Caller: Main Form Exit Application ToolBar Button
    Public Function ConfirmAppShutDown() As Boolean
        Dim dlgSave = New dlgYesNoConfirm
        Dim dlgResults As New Windows.Forms.DialogResult
        ConfirmAppShutDown = False
        dlgSave.Width = 340
        dlgSave.Height = 100
        dlgSave.txtConfirmText.Text = "Are you sure you want to exit " & GlbAppName & "?"
        dlgSave.Text = "Exit " & GlbAppName
        dlgSave.ShowDialog()
        ' Only OK confirms; any other way of closing the dialog returns False.
        If dlgSave.DialogResult = Windows.Forms.DialogResult.OK Then
            ConfirmAppShutDown = True
        Else
            ConfirmAppShutDown = False
        End If
        ' The "don't ask again" choice is applied whichever button closed the dialog, including a
        ' cancelled exit.
        If dlgSave.chkDontAskAgain.Checked Then GlbAppVars.structPreferences.booConfirmAppExit = False
        dlgSave.Dispose()
        Return ConfirmAppShutDown
    End Function

    '======================================================================================
    Private Sub TerminateProcess()
        ' Process.Kill ends the process at once, without closing forms or running Finally blocks.
        System.Diagnostics.Process.GetCurrentProcess().Kill()
    End Sub

    ' -------------------------------------------------------------------------------------
    ' Subroutine Purpose: Display the Application EULA

    ' -------------------------------------------------------------------------------------
    ' Subroutine Caller: This routine is called by the FireUpProgram Code while the
    '                    application is initial loading up.
    ' -------------------------------------------------------------------------------------
    Public Sub DisplayAppEULA(ByVal booCalledFromHelpAbout As Boolean)
        Dim frmEULAMessage As New frmAppMsgEULA
        ' Only the Help/About path sets this flag; at startup it keeps the form's own initial
        ' value.
        If booCalledFromHelpAbout Then frmEULAMessage.booShowCloseButton = True

        frmEULAMessage.ShowDialog()
        frmEULAMessage.Dispose()

    End Sub

    ' -------------------------------------------------------------------------------------
    ' Function Purpose: Retrieve's application user message popup confirmation settings.

    ' -------------------------------------------------------------------------------------
    ' Function Caller:
    '
    ' Input Parameters: strConfirmContext: Name of Default settings
    ' -------------------------------------------------------------------------------------
    Public Function GetConfirmMsg(ByVal strConfirmContext As String) As Boolean
        Dim row As DataRow
        Dim dst As DataSet, booConfirmMsgSetting As Boolean
        Dim strTableName As String, strUserConfirmMsgSettingsFilePath As String
        Dim e As Exception

        ' The file is resolved against the current working directory, not the executable's folder,
        ' so anything that changes the working directory changes which file is read.
        strUserConfirmMsgSettingsFilePath = CurDir() & "\ConfirmPreferences.xml"

        If Len(Dir(strUserConfirmMsgSettingsFilePath)) <= 0 Then
            MsgBox(strUserConfirmMsgSettingsFilePath & " is missing.")
            ' A missing file returns the default False, so the confirmation is suppressed, whereas
            ' an unknown context below returns True.
            Exit Function
        End If

        dst = New DataSet
        strTableName = "ConfirmPreferences"

        Try
            dst.ReadXml(strUserConfirmMsgSettingsFilePath, XmlReadMode.Auto)
        Catch e
            MsgBox(e.Message)
        End Try

        Try
            ' Rows.Find needs this primary key. Duplicate ConfirmContext values make setting it
            ' fail, and the file must hold a ConfirmPreferences table with a ConfirmContext
            ' column.
            dst.Tables(strTableName).PrimaryKey = New DataColumn() {dst.Tables(strTableName).Columns("ConfirmContext")}
        Catch e
            MsgBox(e.Message)
        End Try

        row = dst.Tables(strTableName).Rows.Find(strConfirmContext)

        If Not row Is Nothing Then
            ' Without an inline schema, ReadXml infers the column as text, so the stored True or
            ' False string is converted late. A missing value fails that conversion.
            booConfirmMsgSetting = row.Item("ShowConfirm")
        Else
            ' A context that is not yet stored shows the confirmation by default.
            Return True
        End If

        Return booConfirmMsgSetting
    End Function

    ' -------------------------------------------------------------------------------------
    ' Function Purpose: Update Application Confirm Message Values

    ' -------------------------------------------------------------------------------------
    ' Function Caller:  
    ' Input Parameters: strConfirmContext: Name to be used for Context Search of Confirm 
    '                               Value
    '                   booValue: Value to be placed in found Context
    ' -------------------------------------------------------------------------------------
    Public Sub SetConfirmMsg(ByVal strConfirmContext As String, ByVal booValue As Boolean)
        Dim dst As DataSet    'dataset to read Confirm ConfirmPreferences 
        Dim row As DataRow
        Dim strTableName As String, strUserConfirmMsgSettingsFilePath As String

        strUserConfirmMsgSettingsFilePath = CurDir() & "\ConfirmPreferences.xml"

        If Len(Dir(strUserConfirmMsgSettingsFilePath)) <= 0 Then
            MsgBox(strUserConfirmMsgSettingsFilePath & " is missing.")
            Exit Sub
        End If

        dst = New DataSet

        strTableName = "ConfirmPreferences"

        ' Unlike GetConfirmMsg, read and key errors here are not caught and reach the caller.
        dst.ReadXml(strUserConfirmMsgSettingsFilePath, XmlReadMode.Auto)
        dst.Tables(strTableName).PrimaryKey = New DataColumn() {dst.Tables(strTableName).Columns("ConfirmContext")}

        row = dst.Tables(strTableName).Rows.Find(strConfirmContext)

        If Not row Is Nothing Then
            row.BeginEdit()
            row.Item("ShowConfirm") = booValue
            row.EndEdit()

            ' IgnoreSchema writes data only, so the next read infers the columns again and the
            ' Boolean round-trips as text.
            dst.WriteXml(strUserConfirmMsgSettingsFilePath, XmlWriteMode.IgnoreSchema)
        Else
            'create a new row
            row = dst.Tables(strTableName).NewRow
            row("ConfirmContext") = strConfirmContext
            row("ShowConfirm") = booValue
            ' Every other row is kept, because the whole file was loaded and is rewritten.
            dst.Tables(strTableName).Rows.Add(row)
            dst.WriteXml(strUserConfirmMsgSettingsFilePath, XmlWriteMode.IgnoreSchema)
        End If
        ' This is reached only when no exception occurred above.
        dst.Dispose()

    End Sub

    ' -------------------------------------------------------------------------------------
    ' Function Purpose: Display's an application message window

    ' -------------------------------------------------------------------------------------
    ' Function Caller: 
    '
    ' Input Parameters: lngAppMsg_ID: Id of the message to display
    '                   booOverRideDisposed: Not used
    '                   strTextBgColor: Background colour of the message text
    ' -------------------------------------------------------------------------------------
    Public Sub DisplayAppMessage(ByVal lngAppMsg_ID As Int64, ByVal booOverRideDisposed As Boolean, ByVal strTextBgColor As String)
        Dim frmAppMsg As New frmAppMessage
        frmAppMsg.clrBgTextColor = strTextBgColor
        frmAppMsg.booShowControlBoxCloseButton = True

        ' The Int64 ID is compared with the Double constants. Only APP_MSG_FIRSTRUN and
        ' APP_MSG_USINGAPP show a window; any other ID disposes the form without showing it.
        Select Case lngAppMsg_ID
            Case APP_MSG_FIRSTRUN
                frmAppMsg.booHideDiscardCheckBox = True
                frmAppMsg.strWindowCaption = "Welcome to " & GlbAppName
                frmAppMsg.strRtfHelpFile = GlbAppVars.structAppPreferences.strHelpPath & "\1stUse.rtf"
                frmAppMsg.ShowDialog()
            Case APP_MSG_USINGAPP
                frmAppMsg.booHideDiscardCheckBox = True
                frmAppMsg.strWindowCaption = "Using " & GlbAppName
                frmAppMsg.strRtfHelpFile = GlbAppVars.structAppPreferences.strHelpPath & "\Help.rtf"
                frmAppMsg.ShowDialog()
        End Select
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        frmAppMsg.Dispose()
    End Sub

    ' -------------------------------------------------------------------------------------
    ' Subroutine Purpose: End the application's execution.
    ' -------------------------------------------------------------------------------------
    Public Sub EndAppExecution()
        End
    End Sub

End Module
