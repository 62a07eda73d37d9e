''' <summary>
''' Wraps the Windows locale functions in kernel32. The LOCALE_ constants are item codes passed as
''' the LCType argument of GetLocaleInfo, and each one picks which setting is read.
''' </summary>
Module Locale
    '---------------------------------------------------------------------------
    ' LOCALE API CONSTANT DECLARATIONS - Currency information
    '   For use with the GetLocaleInfo and SetLocaleInfo Functions
    '   NOTE: When compiling for Win16 the maximum return size is 255
    '       characters (or less depending on the limit of the buffer provided).
    '       When compiling for Win32 the maximum return size is 80 characters
    '       (or less depending on the limit of the buffer provided).
    '   A Locale Identifier is a 32-bit value comprised of a language identifier
    '   in the low word, and a sort identifer in the high word
    '---------------------------------------------------------------------------

    ' General Locale Information:
    Public Const LOCALE_ILANGUAGE = &H1& ' language id
    Public Const LOCALE_SLANGUAGE = &H2& ' localized name of language
    Public Const LOCALE_SENGLANGUAGE = &H1001& ' English name of language
    Public Const LOCALE_SABBREVLANGNAME = &H3& ' abbreviated language name
    Public Const LOCALE_SNATIVELANGNAME = &H4& ' native name of language
    Public Const LOCALE_ICOUNTRY = &H5& ' country code
    Public Const LOCALE_SCOUNTRY = &H6& ' localized name of country
    Public Const LOCALE_SENGCOUNTRY = &H1002& ' English name of country
    Public Const LOCALE_SABBREVCTRYNAME = &H7& ' abbreviated country name
    Public Const LOCALE_SNATIVECTRYNAME = &H8& ' native name of country
    Public Const LOCALE_IDEFAULTLANGUAGE = &H9& ' default lang id
    Public Const LOCALE_IDEFAULTCOUNTRY = &HA& ' default ctry code
    Public Const LOCALE_IDEFAULTCODEPAGE = &HB& ' default code page
    Public Const LOCALE_IDEFAULTANSICODEPAGE = &H1004& ' default ansi code page
    Public Const LOCALE_IDEFAULTMACCODEPAGE = &H1011& ' default mac code page

    ' Number Format Information:
    Public Const LOCALE_SLIST = &HC& ' list item separator
    Public Const LOCALE_IMEASURE = &HD& ' 0 = metric, 1 = US measurement system
    Public Const LOCALE_SDECIMAL = &HE& ' decimal separator
    Public Const LOCALE_STHOUSAND = &HF& ' thousand separator
    Public Const LOCALE_SGROUPING = &H10& ' digit grouping
    Public Const LOCALE_IDIGITS = &H11& ' number of fractional digits
    Public Const LOCALE_ILZERO = &H12& ' leading zeros for decimal
    Public Const LOCALE_INEGNUMBER = &H1010& ' negative number mode
    Public Const LOCALE_SNATIVEDIGITS = &H13& ' native digits for 0-9

    ' Currency Format Information:
    Public Const LOCALE_SCURRENCY = &H14& ' local monetary symbol
    Public Const LOCALE_SINTLSYMBOL = &H15& ' intl monetary symbol
    Public Const LOCALE_SMONDECIMALSEP = &H16& ' monetary decimal separator
    Public Const LOCALE_SMONTHOUSANDSEP = &H17& ' monetary thousand separator
    Public Const LOCALE_SMONGROUPING = &H18& ' monetary grouping
    Public Const LOCALE_ICURRDIGITS = &H19& ' # local monetary digits
    Public Const LOCALE_IINTLCURRDIGITS = &H1A& ' # intl monetary digits
    Public Const LOCALE_ICURRENCY = &H1B& ' positive currency mode
    Public Const LOCALE_INEGCURR = &H1C& ' negative currency mode

    ' Time Format Information:
    Public Const LOCALE_SDATE = &H1D& ' date separator
    Public Const LOCALE_STIME = &H1E& ' time separator
    Public Const LOCALE_SSHORTDATE = &H1F& ' short date format string
    Public Const LOCALE_SLONGDATE = &H20& ' long date format string
    Public Const LOCALE_STIMEFORMAT = &H1003& ' time format string
    Public Const LOCALE_IDATE = &H21& ' short date format ordering
    Public Const LOCALE_ILDATE = &H22& ' long date format ordering
    Public Const LOCALE_ITIME = &H23& ' time format specifier
    Public Const LOCALE_ITIMEMARKPOSN = &H1005& ' time marker position
    Public Const LOCALE_ICENTURY = &H24& ' century format specifier (short date)
    Public Const LOCALE_ITLZERO = &H25& ' leading zeros in time field
    Public Const LOCALE_IDAYLZERO = &H26& ' leading zeros in day field (short date)
    Public Const LOCALE_IMONLZERO = &H27& ' leading zeros in month field (short date)
    Public Const LOCALE_S1159 = &H28& ' AM designator
    Public Const LOCALE_S2359 = &H29& ' PM designator

    ' Calendar Type Information:
    Public Const LOCALE_ICALENDARTYPE = &H1009& ' type of calendar specifier
    Public Const LOCALE_IOPTIONALCALENDAR = &H100B& ' additional calendar types specifier
    Public Const LOCALE_IFIRSTDAYOFWEEK = &H100C& ' first day of week specifier
    Public Const LOCALE_IFIRSTWEEKOFYEAR = &H100D& ' first week of year specifier

    ' Native Calendar Information:
    Public Const LOCALE_SDAYNAME1 = &H2A& ' native name Monday
    Public Const LOCALE_SDAYNAME2 = &H2B& ' native name Tuesday
    Public Const LOCALE_SDAYNAME3 = &H2C& ' native name Wednesday
    Public Const LOCALE_SDAYNAME4 = &H2D& ' native name Thursday
    Public Const LOCALE_SDAYNAME5 = &H2E& ' native name Friday
    Public Const LOCALE_SDAYNAME6 = &H2F& ' native name Saturday
    Public Const LOCALE_SDAYNAME7 = &H30& ' native name Sunday
    Public Const LOCALE_SABBREVDAYNAME1 = &H31& ' native abbreviated name Mon
    Public Const LOCALE_SABBREVDAYNAME2 = &H32& ' native abbreviated name Tue
    Public Const LOCALE_SABBREVDAYNAME3 = &H33& ' native abbreviated name Wed
    Public Const LOCALE_SABBREVDAYNAME4 = &H34& ' native abbreviated name Thu
    Public Const LOCALE_SABBREVDAYNAME5 = &H35& ' native abbreviated name Fri
    Public Const LOCALE_SABBREVDAYNAME6 = &H36& ' native abbreviated name Sat
    Public Const LOCALE_SABBREVDAYNAME7 = &H37& ' native abbreviated name Sun
    Public Const LOCALE_SMONTHNAME1 = &H38& ' native name January
    Public Const LOCALE_SMONTHNAME2 = &H39& ' native name February
    Public Const LOCALE_SMONTHNAME3 = &H3A& ' native name March
    Public Const LOCALE_SMONTHNAME4 = &H3B& ' native name April
    Public Const LOCALE_SMONTHNAME5 = &H3C& ' native name May
    Public Const LOCALE_SMONTHNAME6 = &H3D& ' native name June
    Public Const LOCALE_SMONTHNAME7 = &H3E& ' native name July
    Public Const LOCALE_SMONTHNAME8 = &H3F& ' native name August
    Public Const LOCALE_SMONTHNAME9 = &H40& ' native name September
    Public Const LOCALE_SMONTHNAME10 = &H41& ' native name October
    Public Const LOCALE_SMONTHNAME11 = &H42& ' native name November
    Public Const LOCALE_SMONTHNAME12 = &H43& ' native name December
    Public Const LOCALE_SMONTHNAME13 = &H100E& ' native name 13th month (if any)
    Public Const LOCALE_SABBREVMONTHNAME1 = &H44& ' native abbreviated name Jan
    Public Const LOCALE_SABBREVMONTHNAME2 = &H45& ' native abbreviated name Feb
    Public Const LOCALE_SABBREVMONTHNAME3 = &H46& ' native abbreviated name Mar
    Public Const LOCALE_SABBREVMONTHNAME4 = &H47& ' native abbreviated name Apr
    Public Const LOCALE_SABBREVMONTHNAME5 = &H48& ' native abbreviated name May
    Public Const LOCALE_SABBREVMONTHNAME6 = &H49& ' native abbreviated name Jun
    Public Const LOCALE_SABBREVMONTHNAME7 = &H4A& ' native abbreviated name Jul
    Public Const LOCALE_SABBREVMONTHNAME8 = &H4B& ' native abbreviated name Aug
    Public Const LOCALE_SABBREVMONTHNAME9 = &H4C& ' native abbreviated name Sep
    Public Const LOCALE_SABBREVMONTHNAME10 = &H4D& ' native abbreviated name Oct
    Public Const LOCALE_SABBREVMONTHNAME11 = &H4E& ' native abbreviated name Nov
    Public Const LOCALE_SABBREVMONTHNAME12 = &H4F& ' native abbreviated name Dec
    Public Const LOCALE_SABBREVMONTHNAME13 = &H100F& ' native abbreviated name 13th (if any)

    ' Positive/Negative Number Format Information
    Public Const LOCALE_SPOSITIVESIGN = &H50& ' positive sign
    Public Const LOCALE_SNEGATIVESIGN = &H51& ' negative sign
    Public Const LOCALE_IPOSSIGNPOSN = &H52& ' positive sign position (derived from INEGCURR)
    Public Const LOCALE_INEGSIGNPOSN = &H53& ' negative sign position (derived from INEGCURR)
    Public Const LOCALE_IPOSSYMPRECEDES = &H54& ' mon sym precedes pos amt (derived from ICURRENCY)
    Public Const LOCALE_IPOSSEPBYSPACE = &H55& ' mon sym sep by space from pos amt (derived from ICURRENCY)
    Public Const LOCALE_INEGSYMPRECEDES = &H56& ' mon sym precedes neg amt (derived from INEGCURR)
    Public Const LOCALE_INEGSEPBYSPACE = &H57& ' mon sym sep by space from neg amt (derived from INEGCURR)

    ' Miscellaneous Information:
    Public Const LOCALE_FONTSIGNATURE = &H58& ' font signature
    Public Const LOCALE_SISO639LANGNAME = &H59& ' ISO abbreviated language name
    Public Const LOCALE_SISO3166CTRYNAME = &H5A& ' ISO abbreviated country name
    Public Const LOCALE_IDEFAULTEBCDICCODEPAGE = &H1012& ' default EBCDIC code page
    Public Const LOCALE_IPAPERSIZE = &H100A& ' 1 = letter, 5 = legal, 8 = A3, 9 = A4
    Public Const LOCALE_SENGCURRNAME = &H1007& ' english currency name
    Public Const LOCALE_SNATIVECURRNAME = &H1008& ' native currency name
    Public Const LOCALE_SYEARMONTH = &H1006& ' year month format
    Public Const LOCALE_SSORTNAME = &H1013& ' sort name
    Public Const LOCALE_IDIGITSUBSTITUTION = &H1014& ' 0 = context, 1 = none, 2 = national

    Public Declare Function GetThreadLocale Lib "kernel32" () As Long
    Public Declare Function GetSystemDefaultLCID Lib "kernel32" () As Integer
    ''' <summary>
    ''' The "A" entry point is the ANSI form, so the text comes back in the system ANSI code page,
    ''' and the size passed in cchData is in that form's units.
    ''' </summary>
    Public Declare Function GetLocaleInfo Lib "kernel32" _
        Alias "GetLocaleInfoA" (ByVal Locale As Integer, _
        ByVal LCType As Integer, _
        ByVal lpLCData As String, _
        ByVal cchData As Integer) As Integer

    ''' <summary>
    ''' Returns the text value of one locale item for the given locale identifier, or "" when either
    ''' call to GetLocaleInfo returns 0. Numeric items such as LOCALE_ILANGUAGE also come back as
    ''' text, for example "0", and not as numbers.
    ''' </summary>
    Public Function GetUserLocaleInfo(ByVal dwLocaleID As Integer, ByVal dwLCType As Integer) As String
        Dim sRet As String
        Dim nRet As Integer
        Dim sBuf As String
        sBuf = ""
        sRet = ""
        ' The first call passes an empty buffer and a size of zero, so GetLocaleInfo writes
        ' nothing and returns the size the value needs, counting its terminating null. A return of
        ' 0 means the call failed, and the function then returns "".
        nRet = GetLocaleInfo(dwLocaleID, dwLCType, sBuf, Len(sBuf))
        ' A nonzero Integer counts as True here, so any positive length goes on to the second
        ' call.
        If nRet Then
            ' The buffer is sized from the first call, so its length never has to be guessed. For
            ' "M/d/yy" the first call returns 7, which is 6 characters plus the null, so the
            ' buffer is 7 spaces.
            sBuf = Space$(nRet)
            nRet = GetLocaleInfo(dwLocaleID, dwLCType, sBuf, Len(sBuf))
            If nRet Then
                ' The count returned by the second call includes the terminating null, so one is
                ' taken off to drop it. For "M/d/yy" the call returns 7 and Left$ keeps 6
                ' characters. A return of 0 leaves the result as "".
                sRet = Left$(sBuf, nRet - 1)
            End If
        End If
        GetUserLocaleInfo = sRet
    End Function

    ' short date pattern (e.g. "M/d/yy")
    Public Function GetLocaleShortDateFormat() As String
        Dim dwLocaleID As Long

        ' The value is read from the system default locale, so it follows the machine setting
        ' rather than a per-thread locale.
        dwLocaleID = GetSystemDefaultLCID()
        Return GetUserLocaleInfo(dwLocaleID, LOCALE_SSHORTDATE)
    End Function

    ''' <summary>
    ''' An example is "/". The text is "" when the lookup fails.
    ''' </summary>
    Public Function GetLocaleDateSeperatorChar() As String
        Dim dwLocaleID As Long

        dwLocaleID = GetSystemDefaultLCID()
        ' The result is a String, not a Char, because the separator is returned as text and is not
        ' assumed to be one character long.
        Return GetUserLocaleInfo(dwLocaleID, LOCALE_SDATE)
    End Function

    ''' <summary>
    ''' Shows each setting in its own message box, one after another, so the user has to close every
    ''' box before the next appears. All values are read from the system default locale.
    ''' </summary>
    Public Sub ShowLocaleSettings()
        Dim dwLocaleID As Long
        dwLocaleID = GetSystemDefaultLCID()
        2:
        MsgBox("Language ID: " & GetUserLocaleInfo(dwLocaleID, LOCALE_ILANGUAGE))
        3: MsgBox("Localized Language Name: " & GetUserLocaleInfo(dwLocaleID, LOCALE_SLANGUAGE))
        4: MsgBox("English Name of Language: " & GetUserLocaleInfo(dwLocaleID, LOCALE_SENGLANGUAGE))
        Dim intLongDateFormat1 As String
        intLongDateFormat1 = GetUserLocaleInfo(dwLocaleID, LOCALE_ILDATE)
        ' Only "0", "1" and "2" are handled. Any other value, including "" when the lookup fails,
        ' skips the message box for this setting.
        If intLongDateFormat1 = "0" Then
            5: MsgBox("Long Date Format1: 0   Month - Day - Year")
        ElseIf intLongDateFormat1 = "1" Then
            6: MsgBox("Long Date Format1: 1   Day - Month - Year")
        ElseIf intLongDateFormat1 = "2" Then
            7: MsgBox("Long Date Format1: 2   Year - Month - Day")
        End If

        8: MsgBox("Long Date Format String: " & GetUserLocaleInfo(dwLocaleID, LOCALE_SLONGDATE))
        Dim intLongDateFormat As String
        intLongDateFormat = GetUserLocaleInfo(dwLocaleID, LOCALE_IDATE)


        ' As above, any value other than "0", "1" or "2", including "" on failure, shows no
        ' message box.
        If intLongDateFormat = "0" Then
            9: MsgBox("Long Date Format2: 0   Month - Day - Year")
        ElseIf intLongDateFormat = "1" Then
            10: MsgBox("Long Date Format2: 1   Day - Month - Year")
        ElseIf intLongDateFormat = "2" Then
            11: MsgBox("Long Date Format2: 2   Year - Month - Day")
        End If
        12: MsgBox("Short Date Format String: " & GetUserLocaleInfo(dwLocaleID, LOCALE_SSHORTDATE))
        13: MsgBox("Century Format Specifier: " & GetUserLocaleInfo(dwLocaleID, LOCALE_ICENTURY))
        14: MsgBox("Date Seperator Character: " & GetUserLocaleInfo(dwLocaleID, LOCALE_SDATE))
    End Sub
End Module
