Imports System.Threading
Imports System.Text
Imports System.Security.Cryptography
Imports System.Configuration

Module MainInit
    Public cReg As New clsRegistry
    Private strDownloadFile As String
    Private DlwThread As Thread
    Private booInstallingDotNetFrameworkUpdate As Boolean
    Private UpdateProgress As Form

    Private colRemoteConnParams As New Collection

    Private RSA As New RSACryptoServiceProvider
    Private KeyInfo As RSAParameters = RSA.ExportParameters(False)
    Private AE As New ASCIIEncoding
    Private asr As AppSettingsReader = New AppSettingsReader

    ''' <summary>
    ''' Minimum primary-screen size that Main checks at startup; both dimensions are also inserted
    ''' into the exit message, so changing either one updates the text.
    ''' </summary>
    Dim iMinScreenWidth As Integer = 800
    Dim iMinScreenHeight As Integer = 600

    Public Sub Main()
        If Thread.CurrentThread.GetApartmentState() <> ApartmentState.STA Then Thread.CurrentThread.SetApartmentState(ApartmentState.STA)

        ' Must be set before GetEnvironment, because that method's fallback message includes the
        ' application name.
        GlbVars.GlbAppName = "MP3 Tag Express"

        'Environment Checks
        GetEnvironment()

        ' With Or, falling short in either dimension is enough to exit. For example, a 1024x576
        ' screen passes the width test but fails the height test (576 < 600), so the message
        ' appears. End then stops the process at once, before any setting or folder is created.
        If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width < iMinScreenWidth Or System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height < iMinScreenHeight Then
            'too small
            MsgBox("This software requires a minimum desktop resolution of " & Trim(iMinScreenWidth.ToString) & "x" & Trim(iMinScreenHeight.ToString) & vbCrLf & "Please increase the dimensions of your desktop in the Display Settings" & vbCrLf & GlbVars.GlbAppName & " will now exit")
            End
        End If

        'Set the Disable Global Exception Handler Flag
        Try
            ' AppSettingsReader.GetValue throws when the key is missing from appSettings or cannot
            ' be converted. The Catch below then turns any such failure into False, which leaves
            ' the global handler enabled.
            GlbAppVars.GlbDisableGlobalExceptionHandler = CType(asr.GetValue("DisableGlobalExceptionHandler", GetType(Boolean)), String)

        Catch ex As Exception
            GlbAppVars.GlbDisableGlobalExceptionHandler = False
        End Try

        'Set the Main Thread Apartment State so the WebBrowser Control does not crash
        If Thread.CurrentThread.GetApartmentState() <> ApartmentState.STA Then Thread.CurrentThread.SetApartmentState(ApartmentState.STA)

        If GlbAppVars.GlbDisableGlobalExceptionHandler = False Then
            Dim d As AppDomain = AppDomain.CurrentDomain
        End If

        'Get the Command Line Argument
        GlbVars.GlbCommandLineArg = Interaction.Command()
        'Check for the Start Silent Flag 
        If Microsoft.VisualBasic.Right(GlbVars.GlbCommandLineArg, 7) = "-silent" Then
            ' Right(…, 7) only checks the end of the command line. So "song.mp3 -silent" sets the
            ' flag, but "-silent song.mp3" does not.
            GlbAppVars.GlbAppStartSilent = True
        End If

        'Get the Application Execution Path
        GlbVars.GlbAppExecutionPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
        'Check for the Development Path
        If Microsoft.VisualBasic.Right(GlbVars.GlbAppExecutionPath, 8) = "\Src\bin" Then
            'Use The Development Path
            GlbVars.GlbAppExecutionPath = Microsoft.VisualBasic.Left(GlbVars.GlbAppExecutionPath, Len(GlbVars.GlbAppExecutionPath) - 8) 'chop the Build directory off
        End If

        'Set the Global Application Variables
        GlbVars.GlbProductStamp = "MP3TE-3.4"
        ' The execution path above has had its trailing separators trimmed, and the "\Src\bin"
        ' test depends on that. For example, a base directory of "C:\Proj\Src\bin\" becomes
        ' "C:\Proj\Src\bin", matches, and loses its last 8 characters to become "C:\Proj".
        ' Product.xml is then looked for there.
        GlbVars.GlbSoftwareInternalBuild = "3.4.0"
        GlbVars.GlbSoftwareInternalBuildDate = "02/22/2010"
        GlbVars.GlbCompanyName = "TaldaLia ISD"
        GlbVars.GlbCopyRightStartYear = "2009"

        'Set the Global Variable for the current year
        GlbVars.GlbCopyRightCurrentYear = Now.Year.ToString

        If Environment.OSVersion.Platform.ToString = "Win32NT" Then
        End If

        ' The single-instance check runs only when multiple instances are not allowed. On a
        ' duplicate, the running copy is brought forward by IsDuplicateInstance and this copy ends
        ' through EndAppExecution after the message.
        If GlbVars.GlbAppMultiInstance = False Then
            If IsDuplicateInstance() = True Then
                MsgBox(Windows.Forms.Application.ProductName & " is already running. " & vbCrLf & "Click on the Task or Icon on the Windows Task Bar to restore it.")
                AppFunctions.EndAppExecution()
            End If
        End If

        ' Genre setup and the product data load share one handler. A failure in either one only
        ' shows a message, and startup continues with whatever values were set before the error.
        ' GlbAppFuncIsRestricted is assigned only when both calls succeed.
        Try

            AppInitialize()

            'Load the Application Values from the XML file
            LoadProductInfo()

            'Initially set the Application in Unrestricted Use Mode
            GlbAppVars.GlbAppFuncIsRestricted = False

        Catch ex As Exception
            ' Execution goes on to the folder creation below even after this message. The last
            ' folder path there is built from strUpdateDestinationPath, which LoadProductInfo is
            ' meant to fill.
            MsgBox("Error: " & ex.Message)
        End Try

        'Create the program's data folders
        IO.Directory.CreateDirectory(GlbVars.GlbApplicationDataSettings)
        ' Directory.CreateDirectory also builds any missing parent folders and does nothing when
        ' the folder already exists, so this is safe to repeat on every start.
        IO.Directory.CreateDirectory(GlbVars.GlbApplicationDataLogs)
        IO.Directory.CreateDirectory(GlbVars.GlbApplicationDataStore & "\" & GlbAppVars.structAppProductInfo.strUpdateDestinationPath)

        If Environment.OSVersion.Platform.ToString = "Win32NT" Then
        End If

    End Sub

    ''' <summary>
    ''' Product.xml is read from GlbAppExecutionPath, not from the current directory. A load failure
    ''' reaches the message box in Main.
    ''' </summary>
    Public Sub LoadProductInfo()
        Dim tblDS As DataSet
        Dim tblRow As DataRow

        'Import the Product Info Table into a DataSet
        tblDS = GlobalFunctions.LoadDataSetFromXML(GlbVars.GlbAppExecutionPath & "\Product.xml")

        ' Only the first row of the first table is read. An XML file that yields no table or no
        ' rows throws here, and a missing column name throws on its Item lookup below. Either
        ' error lands in Main's Catch.
        tblRow = tblDS.Tables(0).Rows(0)

        ' Each Item value is an Object assigned to a string field through implicit conversion, so
        ' every listed column must hold convertible text.
        GlbAppVars.structAppProductInfo.strCompanyURL = tblRow.Item("CompanyURL")
        GlbAppVars.structAppProductInfo.strProductSiteURL = tblRow.Item("ProductSiteURL")
        GlbAppVars.structAppProductInfo.strUpdateDownloadURL = tblRow.Item("UpdateDownloadURL")
        GlbAppVars.structAppProductInfo.strProductOnlineHelpURL = tblRow.Item("ProductOnlineHelpURL")
        GlbAppVars.structAppProductInfo.strProductOnlineRipperHelpURL = tblRow.Item("ProductOnlineRipperHelpURL")
        GlbAppVars.structAppProductInfo.strUpdateDestinationPath = tblRow.Item("UpdateDestinationPath")
        GlbAppVars.structAppProductInfo.strFixesDownloadURL = tblRow.Item("FixesDownloadURL")
        GlbAppVars.structAppProductInfo.strFixesDestinationPath = tblRow.Item("FixesDestinationPath")
        GlbAppVars.structAppProductInfo.strProductName = tblRow.Item("ProductName")
        GlbAppVars.structAppProductInfo.strProductEdition = tblRow.Item("ProductEdition")
        GlbAppVars.structAppProductInfo.strProductVersion = tblRow.Item("ProductVersion")
        GlbAppVars.structAppProductInfo.strBuildDate = tblRow.Item("BuildDate")
        GlbAppVars.structAppProductInfo.strSupportEmailAddress = tblRow.Item("SupportEmailAddress")
        GlbAppVars.structAppProductInfo.strFeedbackEmailAddress = tblRow.Item("FeedbackEmailAddress")
        GlbAppVars.structAppProductInfo.strErrorReportEmailAddress = tblRow.Item("ErrorReportEmailAddress")

        'Destroy all Objects
        tblRow = Nothing
        tblDS = Nothing
    End Sub

    ''' <summary>
    ''' Runs inside Main's Try, so an exception while filling the genre arrays is reported by the
    ''' same message box as a product-data failure.
    ''' </summary>
    Private Sub AppInitialize()
        AssignGenres()
    End Sub

    ''' <summary>
    ''' Entries are placed at fixed indexes that follow the numbered ID3v1 genre table, so an
    ''' entry's position equals its genre number. Inserting or reordering names here would shift
    ''' every later number.
    ''' </summary>
    Private Sub AssignGenres()
        GlbAppVars.arrGenres(0) = "Blues"
        GlbAppVars.arrGenres(1) = "Classic Rock"
        GlbAppVars.arrGenres(2) = "Country"
        GlbAppVars.arrGenres(3) = "Dance"
        GlbAppVars.arrGenres(4) = "Disco"
        GlbAppVars.arrGenres(5) = "Funk"
        GlbAppVars.arrGenres(6) = "Grunge"
        GlbAppVars.arrGenres(7) = "Hip-Hop"
        GlbAppVars.arrGenres(8) = "Jazz"
        GlbAppVars.arrGenres(9) = "Metal"
        GlbAppVars.arrGenres(10) = "New Age"
        GlbAppVars.arrGenres(11) = "Oldies"
        GlbAppVars.arrGenres(12) = "Other"
        GlbAppVars.arrGenres(13) = "Pop"
        GlbAppVars.arrGenres(14) = "R&B"
        GlbAppVars.arrGenres(15) = "Rap"
        GlbAppVars.arrGenres(16) = "Reggae"
        GlbAppVars.arrGenres(17) = "Rock"
        GlbAppVars.arrGenres(18) = "Techno"
        GlbAppVars.arrGenres(19) = "Industrial"
        GlbAppVars.arrGenres(20) = "Alternative"
        GlbAppVars.arrGenres(21) = "Ska"
        GlbAppVars.arrGenres(22) = "Death Metal"
        GlbAppVars.arrGenres(23) = "Pranks"
        GlbAppVars.arrGenres(24) = "Soundtrack"
        GlbAppVars.arrGenres(25) = "Euro-Techno"
        GlbAppVars.arrGenres(26) = "Ambient"
        GlbAppVars.arrGenres(27) = "Trip-Hop"
        GlbAppVars.arrGenres(28) = "Vocal"
        GlbAppVars.arrGenres(29) = "Jazz+Funk"
        GlbAppVars.arrGenres(30) = "Fusion"
        GlbAppVars.arrGenres(31) = "Trance"
        GlbAppVars.arrGenres(32) = "Classical"
        GlbAppVars.arrGenres(33) = "Instrumental"
        GlbAppVars.arrGenres(34) = "Acid"
        GlbAppVars.arrGenres(35) = "House"
        GlbAppVars.arrGenres(36) = "Game"
        GlbAppVars.arrGenres(37) = "Sound Clip"
        GlbAppVars.arrGenres(38) = "Gospel"
        GlbAppVars.arrGenres(39) = "Noise"
        GlbAppVars.arrGenres(40) = "Alternative Rock"
        GlbAppVars.arrGenres(41) = "Bass"
        GlbAppVars.arrGenres(42) = "Soul"
        GlbAppVars.arrGenres(43) = "Punk"
        GlbAppVars.arrGenres(44) = "Space"
        GlbAppVars.arrGenres(45) = "Meditative"
        GlbAppVars.arrGenres(46) = "Instrumental Pop"
        GlbAppVars.arrGenres(47) = "Instrumental Rock"
        GlbAppVars.arrGenres(48) = "Ethnic"
        GlbAppVars.arrGenres(49) = "Gothic"
        GlbAppVars.arrGenres(50) = "Darkwave"
        GlbAppVars.arrGenres(51) = "Techno-Industrial"
        GlbAppVars.arrGenres(52) = "Electronic"
        GlbAppVars.arrGenres(53) = "Pop-Folk"
        GlbAppVars.arrGenres(54) = "Eurodance"
        GlbAppVars.arrGenres(55) = "Dream"
        GlbAppVars.arrGenres(56) = "Southern Rock"
        GlbAppVars.arrGenres(57) = "Comedy"
        GlbAppVars.arrGenres(58) = "Cult"
        GlbAppVars.arrGenres(59) = "Gangsta"
        GlbAppVars.arrGenres(60) = "Top 40"
        GlbAppVars.arrGenres(61) = "Christian Rap"
        GlbAppVars.arrGenres(62) = "Pop/Funk"
        GlbAppVars.arrGenres(63) = "Jungle"
        GlbAppVars.arrGenres(64) = "Native American"
        GlbAppVars.arrGenres(65) = "Cabaret"
        GlbAppVars.arrGenres(66) = "New Wave"
        GlbAppVars.arrGenres(67) = "Psychadelic"
        GlbAppVars.arrGenres(68) = "Rave"
        GlbAppVars.arrGenres(69) = "Showtunes"
        GlbAppVars.arrGenres(70) = "Trailer"
        GlbAppVars.arrGenres(71) = "Lo-Fi"
        GlbAppVars.arrGenres(72) = "Tribal"
        GlbAppVars.arrGenres(73) = "Acid Punk"
        GlbAppVars.arrGenres(74) = "Acid Jazz"
        GlbAppVars.arrGenres(75) = "Polka"
        GlbAppVars.arrGenres(76) = "Retro"
        GlbAppVars.arrGenres(77) = "Musical"
        GlbAppVars.arrGenres(78) = "Rock & Roll"
        GlbAppVars.arrGenres(79) = "Hard Rock"
        GlbAppVars.arrGenres(80) = "Folk"
        GlbAppVars.arrGenres(81) = "Folk-Rock"
        GlbAppVars.arrGenres(82) = "National Folk"
        GlbAppVars.arrGenres(83) = "Swing"
        GlbAppVars.arrGenres(84) = "FastFusion"
        GlbAppVars.arrGenres(85) = "Bebob"
        GlbAppVars.arrGenres(86) = "Latin"
        GlbAppVars.arrGenres(87) = "Revival"
        GlbAppVars.arrGenres(88) = "Celtic"
        GlbAppVars.arrGenres(89) = "Bluegrass"
        GlbAppVars.arrGenres(90) = "Avantgarde"
        GlbAppVars.arrGenres(91) = "Gothic Rock"
        GlbAppVars.arrGenres(92) = "Progressive Rock"
        GlbAppVars.arrGenres(93) = "Psychedelic Rock"
        GlbAppVars.arrGenres(94) = "Symphonic Rock"
        GlbAppVars.arrGenres(95) = "Slow Rock"
        GlbAppVars.arrGenres(96) = "Big Band"
        GlbAppVars.arrGenres(97) = "Chorus"
        GlbAppVars.arrGenres(98) = "Easy Listening"
        GlbAppVars.arrGenres(99) = "Acoustic"
        GlbAppVars.arrGenres(100) = "Humour"
        GlbAppVars.arrGenres(101) = "Speech"
        GlbAppVars.arrGenres(102) = "Chanson"
        GlbAppVars.arrGenres(103) = "Opera"
        GlbAppVars.arrGenres(104) = "Chamber Music"
        GlbAppVars.arrGenres(105) = "Sonata"
        GlbAppVars.arrGenres(106) = "Symphony"
        GlbAppVars.arrGenres(107) = "Booty Bass"
        GlbAppVars.arrGenres(108) = "Primus"
        GlbAppVars.arrGenres(109) = "Porn Groove"
        GlbAppVars.arrGenres(110) = "Satire"
        GlbAppVars.arrGenres(111) = "Slow Jam"
        GlbAppVars.arrGenres(112) = "Club"
        GlbAppVars.arrGenres(113) = "Tango"
        GlbAppVars.arrGenres(114) = "Samba"
        GlbAppVars.arrGenres(115) = "Folklore"
        GlbAppVars.arrGenres(116) = "Ballad"
        GlbAppVars.arrGenres(117) = "Power Ballad"
        GlbAppVars.arrGenres(118) = "Rhythmic Soul"
        GlbAppVars.arrGenres(119) = "Freestyle"
        GlbAppVars.arrGenres(120) = "Duet"
        GlbAppVars.arrGenres(121) = "Punk Rock"
        GlbAppVars.arrGenres(122) = "Drum Solo"
        GlbAppVars.arrGenres(123) = "Acapella"
        GlbAppVars.arrGenres(124) = "Euro-House"
        GlbAppVars.arrGenres(125) = "Dance Hall"
        GlbAppVars.arrGenres(126) = "Goa"
        GlbAppVars.arrGenres(127) = "Drum & Bass"
        GlbAppVars.arrGenres(128) = "Club-House"
        GlbAppVars.arrGenres(129) = "Hardcore"
        GlbAppVars.arrGenres(130) = "Terror"
        GlbAppVars.arrGenres(131) = "Indie"
        GlbAppVars.arrGenres(132) = "BritPop"
        GlbAppVars.arrGenres(133) = "NegerPunk"
        GlbAppVars.arrGenres(134) = "Polsk Punk"
        GlbAppVars.arrGenres(135) = "Beat"
        GlbAppVars.arrGenres(136) = "Christian Gangsta Rap"
        GlbAppVars.arrGenres(137) = "Heavy Metal"
        GlbAppVars.arrGenres(138) = "Black Metal"
        GlbAppVars.arrGenres(139) = "Crossover"
        GlbAppVars.arrGenres(140) = "Contemporary Christian"
        GlbAppVars.arrGenres(141) = "Christian Rock"
        GlbAppVars.arrGenres(142) = "Merengue"
        GlbAppVars.arrGenres(143) = "Salsa"
        GlbAppVars.arrGenres(144) = "Thrash Metal"
        GlbAppVars.arrGenres(145) = "Anime"
        GlbAppVars.arrGenres(146) = "JPop"
        GlbAppVars.arrGenres(147) = "Synthpop"


        'Copy the non-empty entries from the Genres Array into the Sorted Array
        For i As Int32 = 0 To GlbAppVars.arrGenres.Length - 1
            ' In Visual Basic, a string compared with Nothing using <> treats Nothing and "" as
            ' equal. So both unset and empty slots are skipped, and the copy keeps the same index
            ' in arrGenresSorted.
            If GlbAppVars.arrGenres(i) <> Nothing Then
                ' Copying into a separate array keeps arrGenres in numeric order, while
                ' arrGenresSorted is reordered by name below.
                GlbAppVars.arrGenresSorted(i) = GlbAppVars.arrGenres(i)
            End If
        Next

        'Sort the Sorted Genres Array
        Array.Sort(GlbAppVars.arrGenresSorted)
    End Sub

    ''' <summary>
    ''' Reads the regional date separator once at startup into GlbLocaleDateSepChar. Any exception
    ''' falls back to "/" after telling the user, so later date parsing always has a separator to
    ''' use.
    ''' </summary>
    Private Sub GetEnvironment()
        Try
            GlbVars.GlbLocaleDateSepChar = Locale.GetLocaleDateSeperatorChar
        Catch ex As Exception
            MsgBox("Could not get the Date Seperator Character from your Regional Settings," & vbCrLf & GlbVars.GlbAppName & " will use the forward slash (/) to parse date values.")
            GlbVars.GlbLocaleDateSepChar = "/"
        End Try
    End Sub

    Dim mtxSingleInstance As Mutex 'kept at module level to prevent garbage collection from destroying it prematurely

    ''' <summary>
    ''' Returns True only on the branch that detects another instance. On the Else branch the
    ''' function result is never assigned, so it returns the Boolean default of False.
    ''' </summary>
    Function IsDuplicateInstance() As Boolean
        ' Passing True asks for initial ownership of a mutex named after the product. If another
        ' process already holds that name, ownership is not granted, and the 10 ms WaitOne below
        ' times out. The field mtxSingleInstance keeps the mutex owned until this process exits.
        mtxSingleInstance = New Mutex(True, Application.ProductName) 'If we already have a mutex object, we are not the first instance. (Must be done only once)

        'Check if the Mutex already exists for another instance
        If Not mtxSingleInstance.WaitOne(10, False) Then
            'Another instance is already running, find it by it's MainWindowTitle
            On Error Resume Next
            ' On Error Resume Next lets a failed AppActivate pass without stopping the function.
            ' For example, no window with that title may exist. True is still returned.
            AppActivate(Application.ProductName)
            IsDuplicateInstance = True
        Else
            'Mutex does not exist... we may be the first instance 
        End If
    End Function

    ''' <summary>
    ''' Turns a compact eight-character yyyyMMdd string into a short date in the current culture.
    ''' Any string that already contains ".", "/", "\" or ":" is returned unchanged.
    ''' </summary>
    Private Function ConvertStringToDate(ByVal s As String) As String
        Dim iDotPos As Integer
        Dim iSlashPos As Integer
        Dim iBackslashPos As Integer
        Dim iColonPos As Integer
        Try
            iDotPos = s.IndexOf(".")
            iSlashPos = s.IndexOf("/")
            iBackslashPos = s.IndexOf("\")
            iColonPos = s.IndexOf(":")
            ' Or evaluates all four IndexOf results; finding any one separator is enough to return
            ' the input as it stands.
            If ((iDotPos > -1) Or (iSlashPos > -1) Or (iBackslashPos > -1) Or (iColonPos > -1)) Then
                ConvertStringToDate = s
                Exit Function
            Else
                ' Only eight-character strings without separators are parsed. Any other length,
                ' including an empty string, falls through to the "" returned at the end.
                If s.Length = 8 Then
                    ' could be of format: yyyyMMdd
                    ' change it to something DateTime .NET understands
                    Dim theStrDate As String = s.Substring(0, 4) & "/" & s.Substring(4, 2) & "/" & s.Substring(6, 2)
                    ' The invariant culture together with the fixed "yyyy/MM/dd" pattern makes
                    ' parsing independent of the user's regional date settings. Only the output in
                    ' ToShortDateString uses the current culture.
                    Dim iFormatter As System.Globalization.CultureInfo
                    iFormatter = System.Globalization.CultureInfo.InvariantCulture
                    Dim theDate As DateTime = DateTime.ParseExact(theStrDate, "yyyy/MM/dd", iFormatter, _
                        System.Globalization.DateTimeStyles.NoCurrentDateDefault)
                    ConvertStringToDate = theDate.ToShortDateString()
                    Exit Function
                End If
            End If
        Catch ex As Exception
            ConvertStringToDate = "-"
            Exit Function
        End Try
        Return ""
    End Function

End Module
