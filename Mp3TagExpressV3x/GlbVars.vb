' Declares more process-wide globals: product and build identity strings, database and resource
' locations, colour defaults and one shared error record. Several initializers build on earlier
' fields, so the order of their declarations matters.
Option Strict Off
Option Explicit On 

Module GlbVars


	Public GlbAppName As String

	Public GlbProductStamp As String
    ''' <summary>
    ''' In a custom format the "/" is replaced by the current culture's date separator, so output
    ''' uses that separator, not always a slash.
    ''' </summary>
    Public GlbShortDateFormat As String = "MM/dd/yyyy"

	Public GlbCompanyName As String
	Public GlbCopyRightStartYear As String
	Public GlbCopyRightCurrentYear As String
	Public GlbSoftwareInternalBuild As String
	Public GlbSoftwareInternalBuildDate As String
	Public GlbSoftwareBuildDate As String 'Uppdated when Setup is created
	Public GlbSoftwareBuildShortDate As String
	Public GlbProductRegisteredTo As String
	Public GlbCommandLineArg As String
	Public GlbAppMultiInstance As Boolean
	Public GlbLocaleDateSepChar As String
    Public GlbDbConnectionString As String
	Public GlbAppCmdLine As String

    Public GlbDbProvider As String
	Public GlbShowSplash As Boolean

    ''' <summary>
    ''' Path and database name pairs, all Nothing until assigned.
    ''' </summary>
    Public GlbAppResourcePath As String
    Public GlbAppResourceDB As String
    Public GlbAppUserPreferencesPath As String
    Public GlbAppUserPreferencesDB As String
    Public GlbAppUserDataPath As String
    Public GlbAppUserDataDB As String
    Public GlbAppUserMediaPreferencesPath As String
    Public GlbAppUserMediaPreferencesDB As String
    Public GlbRemoteAppUserDataDB As String
    Public GlbAppExecutionPath As String

    Public GlbUserAgreedToEULA As Boolean
	Public GlbUserLoginSuccess As Boolean

    ''' <summary>
    ''' Built from the user's roaming application-data folder plus a fixed subfolder.
    ''' </summary>
    Public GlbApplicationDataStore As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Mp3 Tag Express"
    ''' <summary>
    ''' Initializers run in textual order, so the store path is set before this runs; moved above
    ''' it, the result would be just "\Settings".
    ''' </summary>
    Public GlbApplicationDataSettings As String = GlbApplicationDataStore & "\Settings"
    Public GlbApplicationDataLogs As String = GlbApplicationDataStore & "\Logs"

    Public GlbPrevSSTabMain As Byte
	
	Public SplashForm As Form
	
    Public GlbErrInfo As String

    Public Response As String
    Public GlbSMTPAddress As String
    Public GlbSMTPEmailAddress As String
	Public GlbDisableFormFadeOnAppClose As Boolean = False
    ''' <summary>
    ''' FromName resolves a known colour name; these defaults feed the two initializers below.
    ''' </summary>
    Public GlbDefaultCtlForeColor As Color = Color.FromName("Black")
    Public GlbDefaultCtlBackColor As Color = Color.FromName("LightSteelBlue")
    Public GlbTextForeColor As Color
    Public GlbTextBackColor As Color
    ''' <summary>
    ''' Color is a structure, so this copies the default's value; later changes to the default do
    ''' not reach it.
    ''' </summary>
    Public GlbCtlForeColor As Color = GlbDefaultCtlForeColor
    Public GlbCtlBackColor As Color = GlbDefaultCtlBackColor
    Public GlbSignalAppExit As Boolean

#Region " GlbVars Structures "


    ''' <summary>
    ''' One shared record, so a later error overwrites the fields of the one before it.
    ''' </summary>
    Public structErrorHandler As ErrorHandlerStructure

    Public Structure ErrorHandlerStructure
        Dim strExeName As String
        Dim strExeVersion As String
        Dim dtErrorDate As Date
        ''' <summary>
        ''' Both this field and dtErrorDate are typed Date; the date and time parts are stored in
        ''' separate fields.
        ''' </summary>
        Dim tmErrorTime As Date
        Dim strMachineName As String
        Dim strMachineUserName As String
        Dim strErrorMessage As String
        Dim strErrorSource As String
        Dim strErrorNote As String
        Dim strStackTrace As String
    End Structure

#End Region

End Module
