' Shared helpers for the rest of the program. They turn a device-change window message into a
' drive letter and drive type, clean and format strings for file names and times, split paths and
' create folders, fill and search ListView and ComboBox controls, and start Explorer or Notepad.
' The functions do not call one another. The one piece of state kept between calls is the Static
' prevString in ComboBoxAutoComplete. Most string routines walk the text one character at a time
' with 1-based Mid, and the path routines accept both backslash and forward slash as separators.
Option Explicit On 

Imports System.Runtime.InteropServices

Module GlobalFunctions
    ''' <summary>
    ''' Starts with the same three Integer fields as DEV_BROADCAST_HDR, so the one LParam pointer
    ''' can be read first as a header and then as this larger volume record. In dbcv_unitmask, bit 0
    ''' stands for drive A, bit 1 for B, and so on.
    ''' </summary>
    Private Structure DEV_BROADCAST_VOLUME
        Dim dbcv_size As Integer
        Dim dbcv_devicetype As Integer
        Dim dbcv_reserved As Integer
        Dim dbcv_unitmask As Integer
        Dim dbcv_Flags As Short
    End Structure

    Private Structure DEV_BROADCAST_HDR
        Dim dbch_size As Integer
        Dim dbch_devicetype As Integer
        Dim dbch_reserved As Integer
    End Structure

    ''' <summary>
    ''' These values are the kernel32 GetDriveType return codes, so the declared return lands
    ''' directly in this enum and ToString yields names such as DRV_REMOVABLE.
    ''' </summary>
    Private Enum DriveType
        DRV_UNKNOWN = 0
        DRV_NO_ROOT_DIR = 1
        DRV_REMOVABLE = 2
        DRV_FIXED = 3
        DRV_REMOTE = 4
        DRV_CDROM = 5
        DRV_RAMDISK = 6
    End Enum

    Public Const GWL_WNDPROC As Long = -4

    'Windows Messages
    Public Const WM_DEVICECHANGE As Long = &H219

    Public Const DBT_DEVNODES_CHANGED As Long = &H7
    Public Const DBT_DEVICEARRIVAL As Long = &H8000
    Public Const BROADCAST_QUERY_DENY As Integer = &H424D5144
    Public Const DBT_DEVICEREMOVEPENDING As Long = &H8003
    Public Const DBT_DEVICEQUERYREMOVE As Long = &H8001
    Public Const DBT_DEVICEREMOVECOMPLETE As Long = &H8004

    Public Const DBT_DEVTYP_VOLUME As Long = &H2
    Public Const DBT_DEVTYP_DEVICEINTERFACE As Long = &H5
    Public Const DBTF_MEDIA As Long = &H1 '/* media comings and goings */
    Public Const DBTF_NET As Long = &H2 '/* network volume */

    ''' <summary>
    ''' Both declarations take the native string pointer as a 32-bit Integer and are used only by
    ''' GetString.
    ''' </summary>
    Private Declare Unicode Function lstrlenW Lib "kernel32" (ByVal Ptr As Integer) As Integer
    Private Declare Unicode Function lstrcpyW Lib "kernel32" (ByVal RetVal As String, ByVal Ptr As Integer) As Integer

    Private Declare Auto Function GetDriveType Lib "kernel32.dll" (ByVal nDrive As String) As DriveType

    ''' <summary>
    ''' Returns the first drive in the volume's unit mask as letter, colon and drive-type name, with
    ''' no separator between them. For example, a mask of 16 (binary 10000) yields "E:" followed by
    ''' the type name. For a non-volume device, or a mask with no bits set, the function ends
    ''' without a Return and so gives Nothing.
    ''' </summary>
    Public Function GetDeviceMediaChangedEventData(ByVal m As System.Windows.Forms.Message, ByVal WParam As Integer) As String
        Dim hdr As DEV_BROADCAST_HDR
        Dim vol As DEV_BROADCAST_VOLUME
        Dim booFlag As Boolean
        Dim arrDriveCodes As System.Collections.BitArray
        Dim iCharCode As Integer = Asc("A")

        ' Only the common header can be read safely before the device type is known, so the full
        ' volume structure is read only after the type check.
        hdr = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)

        If hdr.dbch_devicetype = DBT_DEVTYP_VOLUME Then
            vol = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
            ' GetBytes yields the mask's bytes lowest first, and BitArray lists each byte's bits
            ' lowest first, so the bit order matches the drive-letter order A, B, C.
            arrDriveCodes = New System.Collections.BitArray(BitConverter.GetBytes(vol.dbcv_unitmask))

            For Each booFlag In arrDriveCodes
                If booFlag = True Then
                    Dim strDriveLetter As String = Chr(iCharCode)
                    Return (strDriveLetter & ":" & GetDriveType(strDriveLetter & ":\").ToString)
                End If
                ' Advances the letter in step with each bit, so bit n corresponds to Asc("A") + n.
                iCharCode += 1
            Next
        End If
    End Function

    ''' <summary>
    ''' Replaces characters Windows rejects in file names. Slashes become "-", colon and asterisk
    ''' become ".", angle brackets become square brackets, and ?, double quote and | are dropped.
    ''' For example, "AC/DC: Live?" becomes "AC-DC. Live". Empty input returns "".
    ''' </summary>
    Public Function LegalFileName(ByVal strInputString As String) As String
        Dim idx As Integer
        Dim strChar As String

        Dim strOutputString = ""
        For idx = 1 To Len(strInputString)
            strChar = Mid(strInputString, idx, 1)
            Select Case strChar
                Case "\" : strOutputString = strOutputString & "-"
                Case "/" : strOutputString = strOutputString & "-"
                Case ":" : strOutputString = strOutputString & "."
                Case "*" : strOutputString = strOutputString & "."
                Case "?" : strOutputString = strOutputString & ""
                Case """" : strOutputString = strOutputString & ""
                Case "<" : strOutputString = strOutputString & "["
                Case ">" : strOutputString = strOutputString & "]"
                Case "|" : strOutputString = strOutputString & ""
                Case Else : strOutputString = strOutputString & Mid(strInputString, idx, 1)
            End Select
        Next
        Return (strOutputString)
    End Function

    Public Function LoadDataSetFromXML(ByVal strXmlFile As String) As System.Data.DataSet
        ' Dir returns "" when no matching file exists, and the caller then gets Nothing instead of
        ' a DataSet.
        If Len(Dir(strXmlFile)) <= 0 Then Return (Nothing)

        Dim dtSet As New System.Data.DataSet()
        Try
            Dim xmlSettings As New System.Xml.XmlReaderSettings()
            ' DTDs are skipped and no resolver is set, so no external resources are fetched while
            ' the XML is read.
            xmlSettings.DtdProcessing = System.Xml.DtdProcessing.Ignore
            xmlSettings.XmlResolver = Nothing
            Using xmlRdr As System.Xml.XmlReader = System.Xml.XmlReader.Create(strXmlFile, xmlSettings)
                dtSet.ReadXml(xmlRdr, System.Data.XmlReadMode.Auto)
            End Using
        Catch ex As Exception
            ' On a read failure the user sees a message and the empty or partly filled DataSet is
            ' still returned. Only a missing file gives Nothing.
            MsgBox("Could not read XML Table: " & strXmlFile)
        End Try

        Return (dtSet)
    End Function

    ''' <summary>
    ''' Assumes the eight-character "hh:mm:ss" form, because it cuts by fixed lengths. "00:03:25"
    ''' becomes "03:25" and then "3:25". "00:12:05" becomes "12:05". "01:02:03" becomes "1:02:03".
    ''' Any other hour, such as "10:00:00", is returned unchanged.
    ''' </summary>
    Public Function RemoveLeadingZeroCharsFromTime(ByVal strTimeString As String) As String
        If Len(strTimeString) = 0 Then
            Return ("")
        Else
            If Left(strTimeString, 2) = "00" Then
                strTimeString = Right(strTimeString, 5)
                If Left(strTimeString, 1) = "0" Then strTimeString = Right(strTimeString, 4)
            ElseIf Left(strTimeString, 2) = "01" Then
                strTimeString = Right(strTimeString, 7)
            End If
            Return (strTimeString)
        End If
    End Function

    Public Function GetString(ByVal lpszW As Integer) As String
        ' Sizes a buffer of null characters to the native string's length (in characters) before
        ' copying from the pointer.
        Dim s As String = New String(vbNullChar, lstrlenW(lpszW))
        lstrcpyW(s, lpszW)
        GetString = s
    End Function

    ''' <summary>
    ''' Gathers into a 1-based VB Collection every item that FindItemWithText reports. Each search
    ''' starts just past the previous hit, so every item is visited at most once. FindItemWithText
    ''' matches by prefix and ignores case. When exact matching is on, a hit is kept only if the
    ''' item's own Text has the same length as the search text, even when the hit came from a
    ''' subitem.
    ''' </summary>
    Public Function GroupListViewItems(ByVal lvListView As System.Windows.Forms.ListView, ByVal strSearchText As String, _
                                        ByVal booExactMatch As Boolean, ByVal booSearchSubItems As Boolean) As Collection
        Dim booFound As Boolean = True
        Dim arrGroupedItems As New Collection
        Dim lngStartIndex As Integer = 0

        While booFound = True                                               ' As long as there's a match!>
            Dim lvFoundItem As New System.Windows.Forms.ListViewItem
            lvFoundItem = lvListView.FindItemWithText(strSearchText, booSearchSubItems, lngStartIndex)
            If Not lvFoundItem Is Nothing Then                              ' If an item with a match was found>
                ' Moving the start past the hit stops the same item from being found again.
                lngStartIndex = lvFoundItem.Index + 1
                If booExactMatch Then
                    If Len(lvFoundItem.Text) = Len(strSearchText) Then
                        arrGroupedItems.Add(lvFoundItem)
                    End If
                Else
                    arrGroupedItems.Add(lvFoundItem)
                End If
            Else                                                            ' If no further items are found>
                booFound = False
            End If
            ' Stops once the next start index would fall past the last item.
            If lngStartIndex = lvListView.Items.Count Then Exit While
        End While
        Return (arrGroupedItems)
    End Function

    ''' <summary>
    ''' Counts the zeros against the trimmed input but appends the input untrimmed. ("7", 3) gives
    ''' "007". ("42", 2) and longer inputs get no zeros, because the loop does not run when the
    ''' count is zero or negative.
    ''' </summary>
    Public Function LeftZeroPadString(ByVal strInputString As String, _
                                        ByVal iReturnLength As Integer) As String
        Dim strReturnString As String = ""
        Dim x As Integer
        For x = 1 To (iReturnLength - Len(Trim(strInputString)))
            strReturnString &= "0"
        Next
        strReturnString &= strInputString
        Return strReturnString
    End Function

    ''' <summary>
    ''' Appends strChar whole iFillQty times, so a multi-character strChar repeats as a unit. A zero
    ''' or negative count returns "".
    ''' </summary>
    Public Function FillString(ByVal strChar As String, ByVal iFillQty As Integer) As String
        Dim strReturn As String = ""
        Dim idx As Integer
        For idx = 1 To iFillQty
            strReturn &= strChar
        Next
        Return (strReturn)
    End Function

    ''' <summary>
    ''' Each "|" becomes a CR/LF pair, so "A|B" becomes two lines. A Nothing argument throws when
    ''' its Length is read.
    ''' </summary>
    Public Function InsertCrLf(ByVal strText As String) As String
        Dim strOutputString = ""
        Dim idx As Integer
        For idx = 1 To strText.Length
            If Mid(strText, idx, 1) = "|" Then
                strOutputString = strOutputString & vbCrLf
            Else
                strOutputString = strOutputString & Mid(strText, idx, 1)
            End If
        Next
        Return (strOutputString)
    End Function

    ''' <summary>
    ''' Scores how many characters the two strings share, ignoring case, as a rounded percentage of
    ''' the longer string's length. Each character of the shorter string claims the first unclaimed
    ''' equal character in the longer one. The function returns as soon as the score reaches the
    ''' threshold. For "abc" against "abcd" with a threshold of 100, the score runs 25, 50, 75 and
    ''' 75 is returned. With a threshold of 50 it returns 50 after "b".
    ''' </summary>
    Public Function PctMatchString(ByVal strString1 As String, ByVal strString2 As String, ByVal iPctOfCharsToMatch As Integer) As Integer
        Dim idx1 As Integer, idx2 As Integer
        Dim char1 As String, char2 As String
        Dim iCharsMatched As Integer, iPctMatch As Integer

        Dim strShortString As String
        Dim strLongerString As String
        Dim strMatchedString As String
        ' When the lengths are equal, strString2 is treated as the shorter string and strString1
        ' as the longer.
        strShortString = IIf(strString1.Length < strString2.Length, strString1, strString2)
        strLongerString = IIf(strString1.Length < strString2.Length, strString2, strString1)
        strMatchedString = ""

        ' Sized Length + 1, so the 1-based positions used by Mid fit directly. Two empty strings
        ' skip both loops and score 0.
        Dim arrMatched(strLongerString.Length) As Boolean

        For idx1 = 1 To strShortString.Length
            char1 = Mid(strShortString, idx1, 1)
            For idx2 = 1 To strLongerString.Length
                char2 = Mid(strLongerString, idx2, 1)
                If LCase(char2) = LCase(char1) Then
                    If arrMatched(idx2) = False Then
                        iCharsMatched = iCharsMatched + 1
                        strMatchedString = strMatchedString & char1
                        Try
                            ' CInt rounds to the nearest whole number, with halves going to the
                            ' even neighbour. Two of three characters gives 66.67, which becomes
                            ' 67.
                            iPctMatch = CInt((iCharsMatched / strLongerString.Length) * 100)
                        Catch ex As Exception
                            MsgBox("Error: " & ex.Message)
                        End Try
                        If iPctMatch >= iPctOfCharsToMatch Then Return (iPctMatch)
                        ' Marking the position stops a repeated letter in the shorter string from
                        ' being counted against the same character twice.
                        arrMatched(idx2) = True
                        Exit For
                    End If
                End If
            Next
        Next

        Return (iPctMatch)
    End Function

    ''' <summary>
    ''' Rebuilds the folder chain of strFullPath under strTargetPath and creates each level that
    ''' does not yet exist. Element 0, usually the drive, is skipped, and every later element,
    ''' including the last, becomes a folder. ("D:\out", "C:\music\rock") creates D:\out\music and
    ''' then D:\out\music\rock, and returns the latter.
    ''' </summary>
    Public Function CreateFullPath(ByVal strTargetPath As String, ByVal strFullPath As String) As String
        Dim strTempFullPath As String, arrPathElements() As String
        Dim strFolder As String
        Dim idx As Integer
        Dim strRetPath As String

        strTempFullPath = strFullPath
        arrPathElements = strTempFullPath.Split("\"c, "/"c)

        strRetPath = strTargetPath
        For idx = 1 To arrPathElements.Length - 1
            strFolder = arrPathElements(idx)
            strRetPath = strRetPath & "\" & strFolder
            Dim dirInfo As New System.IO.DirectoryInfo(strRetPath)
            If Not dirInfo.Exists Then dirInfo.Create()
        Next
        Return (strRetPath)
    End Function

    ''' <summary>
    ''' Cuts at the last dot anywhere in the string, folder names included. "a.b.mp3" becomes "a.b".
    ''' A string with no dot returns "", not the input.
    ''' </summary>
    Public Function StripFileExt(ByVal strFileName As String) As String
        ' Input:  "C:\temp\filename.txt"
        ' Output: "C:\temp\filename"
        Dim idx As Integer
        Dim strRetPath = ""
        For idx = Len(strFileName) To 1 Step -1
            If Mid(strFileName, idx, 1) = "." Then
                Return (Left(strFileName, idx - 1))
            End If
        Next
        Return (strRetPath)
    End Function

    ''' <summary>
    ''' Returns the text after the last separator, using the same backward scan as GetFileName and
    ''' GetFinalPathElement.
    ''' </summary>
    Public Function GetLastFolderElementFromPath(ByVal strPathName As String) As String
        ' input:  c:\temp\folder
        ' output: folder
        Dim strReturnValue As String = ""
        ' No separator (\ or /), or a trailing one, gives "".
        For idx = strPathName.Length To 1 Step -1
            If Mid(strPathName, idx, 1) = "\" OrElse Mid(strPathName, idx, 1) = "/" Then
                strReturnValue = Right(strPathName, Len(strPathName) - idx)
                Exit For
            End If
        Next
        Return (strReturnValue)
    End Function

    ''' <summary>
    ''' Takes the last element of the target folder and finds its first occurrence in the file name
    ''' as a plain substring, not necessarily a whole folder name, then returns everything from
    ''' there. No occurrence returns "". A target ending in a separator has an empty last element,
    ''' which matches at position 1, so the whole file name comes back.
    ''' </summary>
    Public Function TruncatePathAtFolder(ByVal strTargetFolder As String, ByVal strFullFileName As String) As String
        ' input:  c:\temp,  c:\temp\folder\file.txt
        ' output: temp\folder\file.txt
        Dim strTempTargetFolder As String, arrPathElements() As String
        Dim strLastFolderElement As String
        Dim idx As Integer
        Dim strNewFullFileName As String

        strTempTargetFolder = strTargetFolder
        arrPathElements = strTempTargetFolder.Split("\"c, "/"c)
        strLastFolderElement = arrPathElements(arrPathElements.Length - 1)

        strNewFullFileName = ""
        For idx = 1 To strFullFileName.Length
            If Mid(strFullFileName, idx, Len(strLastFolderElement)) = strLastFolderElement Then
                strNewFullFileName = Right(strFullFileName, Len(strFullFileName) - (idx - 1))
                Exit For
            End If
        Next

        Return (strNewFullFileName)
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash or slash. A name with no separator returns "", and
    ''' a trailing separator also gives "".
    ''' </summary>
    Public Function GetFileName(ByVal strFullFileName As String) As String
        ' Pass this function file path format: c:\file.txt   and it will return a value of "file.txt"
        Dim idx As Integer, iPathLen As Integer
        Dim strFileName = ""
        iPathLen = 0
        iPathLen = Len(strFullFileName)
        For idx = iPathLen To 1 Step -1
            If Mid(strFullFileName, idx, 1) = "\" OrElse Mid(strFullFileName, idx, 1) = "/" Then
                strFileName = Right(strFullFileName, iPathLen - idx)
                Exit For
            End If
        Next
        Return (strFileName)
    End Function

    ''' <summary>
    ''' Returns everything before the last separator, so "c:\music\a.mp3" becomes "c:\music".
    ''' </summary>
    Public Function GetFilePath(ByVal strFullFileName As String) As String
        ' Pass this function file path format: c:\file.txt   and it will return a value of "c:" (left(strFullFileName, 2))
        Dim idx As Integer, iPathLen As Integer
        Dim strFilePath = ""
        iPathLen = Len(strFullFileName)
        ' No separator (\ or /) gives "".
        For idx = iPathLen To 1 Step -1
            If Mid(strFullFileName, idx, 1) = "\" OrElse Mid(strFullFileName, idx, 1) = "/" Then
                strFilePath = Left(strFullFileName, idx - 1)
                Exit For
            End If
        Next
        Return (strFilePath)
    End Function

    ''' <summary>
    ''' Uses the same logic as GetFileName, so "c:\jit\alerts\" with a trailing separator gives "".
    ''' </summary>
    Public Function GetFinalPathElement(ByVal strFullPathName As String) As String
        ' Pass path format: c:\jit\alerts   and it will return "alerts"
        Dim idx As Integer, iPathLen As Integer
        Dim strRetValue = ""
        iPathLen = Len(strFullPathName)
        For idx = iPathLen To 1 Step -1
            If Mid(strFullPathName, idx, 1) = "\" OrElse Mid(strFullPathName, idx, 1) = "/" Then
                strRetValue = Right(strFullPathName, iPathLen - idx)
                Exit For
            End If
        Next
        Return (strRetValue)
    End Function

    ''' <summary>
    ''' Looks only at the last iExtSize characters and returns from the first dot among them.
    ''' "song.mp3" with 5 becomes "g.mp3" and then ".mp3". A window that is too wide catches earlier
    ''' dots, so "a.b.mp3" with 7 gives ".b.mp3". With no dot, IndexOf is -1, the length asked of
    ''' Right exceeds the window, and the whole window comes back.
    ''' </summary>
    Public Function GetFileExtension(ByVal strFileName As String, ByVal iExtSize As Integer) As String
        ' input:  this is a sample.syd     (and exten size to make sure it catches it) 
        ' output: .syd
        Dim strReturnValue As String
        Dim strCandidateExt As String
        Dim iStartIndex As Integer
        strReturnValue = ""
        strCandidateExt = Microsoft.VisualBasic.Right(strFileName, iExtSize)
        iStartIndex = strCandidateExt.IndexOf(".")
        strReturnValue = Microsoft.VisualBasic.Right(strCandidateExt, strCandidateExt.Length - iStartIndex)
        Return (strReturnValue)
    End Function

    ''' <summary>
    ''' Finds a column by its Tag, not its header text. It returns the column's Index, which is its
    ''' position in Columns. A missing tag shows a developer message and returns -1.
    ''' </summary>
    Public Function GetListViewColIdx(ByVal lvCtl As System.Windows.Forms.ListView, ByVal strColumnName As String) As Integer
        Dim idx As Integer
        For idx = 0 To lvCtl.Columns.Count - 1
            If lvCtl.Columns(idx).Tag = strColumnName Then
                Return (lvCtl.Columns(idx).Index)
            End If
        Next
        MsgBox("Dev Error: No tag value can be found for named column " & strColumnName)
        Return (-1)
    End Function

    Public Function LaunchWindowsExplorer(ByVal strTarget As String) As Boolean
        Dim Process As System.Diagnostics.Process
        Dim strArgs As String

        strArgs = """" & strTarget & """"
        Try
            Process = New System.Diagnostics.Process()
            Process.StartInfo.FileName = "Explorer.exe"
            ' A trailing backslash opens that folder. Any other target is highlighted inside its
            ' parent folder by /select. The target is quoted so paths with spaces stay one
            ' argument.
            If Right(strTarget, 1) = "\" Then
                Process.StartInfo.Arguments = "/e, " & strArgs
            Else
                Process.StartInfo.Arguments = "/e, /select, " & strArgs
            End If
            Process.Start()
            Return (True)
        Catch ex As Exception
            ' Only this exact message returns False with a notice. Any other exception leaves the
            ' function without a Return, which also gives the Boolean default of False.
            If ex.Message = "No application is associated with the specified file for this operation" Then
                MsgBox("The file type is either invalid or Windows doesn't recognize it.")
                Return (False)
            End If
        End Try
    End Function

    Public Function LaunchWindowsNotePad(ByVal strFileName As String) As Boolean
        Dim Process As System.Diagnostics.Process
        Dim strArgs As String

        strArgs = """" & strFileName & """"
        Try
            Process = New System.Diagnostics.Process()
            Process.StartInfo.FileName = "notepad.exe"
            ' Applies to OS major version 6 and later.
            If Environment.OSVersion.Version.Major >= 6 Then
                Process.StartInfo.UseShellExecute = False
                Process.StartInfo.Verb = "runas"
            End If
            Process.StartInfo.Arguments = strArgs
            Process.Start()
            Return (True)
        Catch ex As Exception
            ' Any start failure is passed to the caller rather than reported here.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The first array element becomes the item text and the remaining elements become subitems in
    ''' order. ValuesArray is late-bound, so it must support indexing and Length and hold at least
    ''' one element.
    ''' </summary>
    Public Sub AddRowToListView(ByVal objListView As System.Windows.Forms.ListView, _
                                ByVal ValuesArray As Object, ByVal clrFgColor As System.Drawing.Color)
        Dim newItem As New System.Windows.Forms.ListViewItem
        Dim idx As Integer

        newItem.Text = ValuesArray(0)
        newItem.ForeColor = clrFgColor
        For idx = 1 To ValuesArray.Length - 1
            newItem.SubItems.Add(ValuesArray(idx))
        Next
        objListView.Items.Add(newItem)
    End Sub

    ''' <summary>
    ''' Completes the typed text with the first matching item and selects the added part, so the
    ''' next keystroke replaces it. prevString is a single Static shared by every combo box passed
    ''' in, and holds the text from the last call. Returns True only when a completion was applied.
    ''' An empty item list, blank text or no match all give False.
    ''' </summary>
    Public Function ComboBoxAutoComplete(ByRef comboObj As ComboBox) As Boolean
        With comboObj
            If .Items.Count > 0 Then

                ' if text box is blank then there is nothing to complete
                If .Text = Nothing Then Exit Function

                comboObj.BeginUpdate()

                Dim lngIdx As Long                                                                  ' Index to current item in box
                Dim lngStart As Long                                                                ' Length of the completed part
                Dim lngLen As Long                                                                  ' Length of typed text
                Dim strSave As String                                                               ' Raw text user has typed
                Dim strTyped As String                                                              ' Text remembered for the next call

                Static prevString As String

                ' autocomplete only when adding chars to end of string

                If (InStr(1, .Text, prevString, CompareMethod.Text) <> 0 And Len(prevString) = Len(.Text) - 1 Or
                       Left(.Text, 1) <> Left(prevString, 1) And prevString <> Nothing) And prevString <> CStr(597L) Then

                    ' raw string typed in so far
                    strSave = .Text
                    lngLen = Len(strSave)

                    ' return the index of the first item starting with the user's text
                    lngIdx = .FindString(strSave)
                    ComboBoxAutoComplete = lngIdx <> -1

                    If ComboBoxAutoComplete Then
                        ' If changing the selection leads to a nested call of this function, the
                        ' marker makes that call skip both branches and leave prevString as it is.
                        prevString = CStr(597L)
                        ' Selecting the item replaces Text with the full item text. With items
                        ' "Rock" and "Rap" and typed "Ro", Text becomes "Rock", lngStart is 4 - 2
                        ' = 2, and "ck" is selected.
                        .SelectedIndex = lngIdx
                        lngStart = Len(.Text) - lngLen
                        strTyped = strSave
                        .SelectionStart = lngLen
                        .SelectionLength = lngStart
                        prevString = strTyped
                    End If
                Else
                    ' Records the text as the new baseline when no completion runs, for example
                    ' after deleting, so the next single added character is measured against it.
                    If prevString <> CStr(597L) Then prevString = .Text
                End If
                comboObj.EndUpdate()
            End If
        End With
    End Function

    ''' <summary>
    ''' Builds the time from midnight of the default Date, so whole days drop out, and 90000 seconds
    ''' reads as "01:00:00". The hour appears only when it is not zero, while minutes always show
    ''' two digits. 75 gives "01:15", 5 gives "00:05", and 3725 gives "01:02:05". An empty separator
    ''' defaults to ":".
    ''' </summary>
    Public Function SecondsToTextTime(ByVal iSeconds As Integer, ByVal strTimeSep As String) As String
        Dim tmCalcTime As Date
        Dim strTextTime = ""
        Dim strHour, strMinutes, strSeconds As String

        If Len(strTimeSep) = 0 Then strTimeSep = ":"

        Try
            tmCalcTime = tmCalcTime.AddSeconds(iSeconds)

            strHour = Format(tmCalcTime.Hour, "00")
            strMinutes = Format(tmCalcTime.Minute, "00")
            strSeconds = Format(tmCalcTime.Second, "00")

            If strHour <> "00" Then strTextTime = strHour & strTimeSep
            If strMinutes <> "00" Then
                strTextTime = strTextTime & strMinutes & strTimeSep
            Else
                strTextTime = strTextTime & "00" & strTimeSep
            End If
            strTextTime = strTextTime & strSeconds

            Return (strTextTime)
        Catch ex As Exception
            ' A negative count would move before the earliest Date and throw, which ends up here.
            Return ("00")
        End Try
    End Function

    ''' <summary>
    ''' Looks up a name in one array and returns the value at the same index of a parallel array.
    ''' The late-bound call reaches the shared Array.IndexOf, so arrTagNames must be an array. The
    ''' match is case-sensitive and finds the first entry only. An unknown name, or a values array
    ''' too short for the index, returns Nothing.
    ''' </summary>
    Public Function GetTagArrayValue(ByVal arrTagNames As Object, ByVal arrTagValues As Object, _
                                        ByVal strTagName As String) As String
        Dim idx As Integer
        Dim strTagValue As String

        idx = arrTagNames.IndexOf(arrTagNames, strTagName)
        If idx <> -1 Then
            Try
                strTagValue = arrTagValues(idx)
                Return (strTagValue)
            Catch ex As Exception
            End Try
        End If
        Return (Nothing)
    End Function

End Module
