' Reads the ID3v2 frames of an MP3 file into two parallel string arrays, one of frame names and
' one of values, and returns how many frames were stored. ReadMp3ID3V2Tag reads the 10-byte header
' and decodes the tag size with SynchSafeToLong. It then walks each frame, sizing it with
' NonSynchSafeToLong for version 2.3 or SynchSafeToLong for 2.4, and cuts each frame ID with
' TrimNull. BytesToString turns the raw header bytes into text. Slot 0 of both arrays holds the
' "ID3" marker and the version text, so frames start at index 1.
Imports System.IO

Module GetMp3V2TagInfo
#Region "Variables"
    Public MP3InfoV1 As MP3InfoID3V1

#End Region

#Region "Structures"
    ''' <summary>
    ''' Holds the fields of an ID3v1 tag as strings, with genre and track kept as single bytes.
    ''' </summary>
    Structure MP3InfoID3V1
        Dim Tag As String
        Dim Songname As String
        Dim Artist As String
        Dim AlbumTitle As String
        Dim AlbumYear As String
        Dim Comment As String
        Dim Genre As Byte
        Dim Track As Byte
    End Structure

#End Region

    'Read MP3 ID3V2 Tags Info
    Function ReadMp3ID3V2Tag(ByVal Mp3File As String, ByRef arrTagNames As String(), ByRef arrTagValues As String(), ByRef strEnumTags As String) As Integer
        Dim FrameLength As Long
        Dim FrameID As String
        Dim ID3V2LEN As Long
        Dim BinaryReader As BinaryReader
        Dim i As Long
        Dim ID3v1Data As String
        Dim booID3V1 As Boolean
        ' Starts at 1 because Mid is 1-based; it is the position of the next frame header inside
        ' ID3Data.
        Dim StreamLength As Long = 1
        Dim STR_TEMP As Integer
        Dim ID3Data As String = ""
        Dim DataByte As String
        Dim Source As String = ""
        Dim strTagInfo As String, strID3Version As String = ""
        Dim ID3V2TagHeader As String
        Dim id3V2Size As Long
        Dim fsStream As FileStream
        Dim Data As String
        Dim strTempTagInfo As String
        DataByte = ""
        FrameID = ""
        ID3V2TagHeader = New String(Chr(32), 10)
        strTagInfo = ""
        strTempTagInfo = ""
        ' Both arrays shrink to a single slot 0, so results from an earlier call never carry over.
        ReDim Preserve arrTagValues(0)
        ReDim Preserve arrTagNames(0)
        fsStream = New FileStream(Mp3File, FileMode.Open, FileAccess.Read)
        Try
        BinaryReader = New BinaryReader(fsStream)
        ID3V2TagHeader = BytesToString(BinaryReader.ReadBytes(10))


        If StrComp(Left(ID3V2TagHeader, 3), "ID3") = 0 Then
            ' Each of header bytes 4 and 5 becomes two hex digits, so bytes 3 and 0 give "03.00".
            ' Its second character later picks how frame sizes are decoded.
            strID3Version = (Right("00" & Hex(Asc(Mid(ID3V2TagHeader, 4, 1))), 2) & "." & Right("00" & Hex(Asc(Mid(ID3V2TagHeader, 5, 1))), 2))
            Dim Groupings As Boolean = ((Asc(Mid(ID3V2TagHeader, 6, 1)) And 64) = 64)
            id3V2Size = SynchSafeToLong(Mid(ID3V2TagHeader, 7, 4))
            'The tag cannot be larger than the data remaining in the file
            If id3V2Size < 0 Then id3V2Size = 0
            ' Clamping keeps ReadBytes from reading past the end of the file. A size that fails to
            ' decode (-1) becomes 0, and then the frame loop never runs.
            If id3V2Size > fsStream.Length - fsStream.Position Then id3V2Size = Math.Max(0, fsStream.Length - fsStream.Position)
            ' Code page 28591 maps each byte to exactly one character, so character positions in
            ' ID3Data match byte offsets in the tag.
            ID3Data = System.Text.Encoding.GetEncoding(28591).GetString(BinaryReader.ReadBytes(id3V2Size))
            BinaryReader.Close()
            fsStream.Close()
            'Do Loop while there is more ID3V2Frame data avail.

            While StreamLength < id3V2Size
                'Size of Frame including Header
                'Pick Up Each ID3V2Data Tagname  
                FrameID = TrimNull(Mid(ID3Data, StreamLength, 4))
                If Len(FrameID) > 0 Then
                    Select Case Mid(strID3Version, 2, 1)
                        Case "3"
                            ' Version 2.3 frame sizes are plain 32-bit big-endian numbers. For any
                            ' other version FrameLength keeps its previous value, which is 0 on
                            ' the first frame.
                            FrameLength = NonSynchSafeToLong(Mid(ID3Data, StreamLength + 4, 4))
                        Case "4"
                            FrameLength = SynchSafeToLong(Mid(ID3Data, StreamLength + 4, 4))
                        Case Else
                    End Select
                    'A frame cannot be larger than the tag that contains it
                    If FrameLength > id3V2Size Then Exit While
                    'to save time if Framelength is zero you are past all data.
                    If FrameLength > 0 Then
                        strTagInfo = ""
                        Select Case Left(FrameID, 1)
                            Case "T"
                                ' Text frames skip the 10-byte frame header plus one encoding
                                ' byte, leaving FrameLength - 1 characters. URL frames take the
                                ' whole body, and other frame types are still counted with an
                                ' empty value.
                                strTagInfo = (Mid(ID3Data, StreamLength + 11, FrameLength - 1))
                            Case "W"
                                strTagInfo = (Mid(ID3Data, StreamLength + 10, FrameLength))
                        End Select
                        ' STR_TEMP counts stored frames and is also their array index, so the
                        ' first frame lands at 1.
                        STR_TEMP += 1

                        ReDim Preserve arrTagNames(STR_TEMP + 0)
                        ReDim Preserve arrTagValues(STR_TEMP + 0)
                        arrTagNames(STR_TEMP) = FrameID
                        arrTagValues(STR_TEMP) = strTagInfo
                    End If
                    'Add 10 Bytes to Skip past the ID3V2Header to Start Reading Data for FrameID
                    StreamLength = StreamLength + 10 + FrameLength
                Else
                    ' An empty frame ID marks padding or the end of the frames; every path in this
                    ' branch leaves the loop.
                    booID3V1 = False
                    'Test Remaining Data for content if this is the last data then 
                    For i = StreamLength To ID3V2LEN
                        DataByte = Mid(Source, i, 1)
                        If DataByte <> vbNullChar Then
                            booID3V1 = True
                            Exit For
                        End If
                    Next
                    If booID3V1 Then
                        'Do nothing get outta here this is a case of some unknown extras at the end of the 
                        'ID3V2 Header Data
                        Exit While
                    Else
                        Exit While  'Get out of the loop the Length has expired
                    End If
                End If
            End While

        Else
            ' Without an ID3v2 header no frames are stored. Slot 0 gets the "xx.xx" placeholder
            ' and the function returns 0.
            fsStream.Seek(11, SeekOrigin.Begin)
            BinaryReader = New BinaryReader(fsStream)
            Data = BytesToString(BinaryReader.ReadBytes(1024))
            fsStream.Seek(-128, SeekOrigin.End)
            BinaryReader = New BinaryReader(fsStream)
            ID3v1Data = BytesToString(BinaryReader.ReadBytes(128))
            BinaryReader.Close()
            fsStream.Close()

            arrTagNames(0) = "ID3"
            arrTagValues(0) = "xx.xx"
        End If
        Finally
            ' Runs on every path, so the file is closed even when a read throws.
            fsStream.Close()
        End Try

        ' Slot 0 gets the real version text only when at least one frame was stored.
        If STR_TEMP > 0 Then
            arrTagNames(0) = "ID3"
            arrTagValues(0) = strID3Version
        End If

        strEnumTags = strTempTagInfo
        Return STR_TEMP

    End Function

    ''' <summary>
    ''' Decodes the bytes as ASCII. StartIndex is used only when Length is positive; otherwise the
    ''' whole array is decoded.
    ''' </summary>
    Public Function BytesToString(ByVal Bytes() As Byte, Optional ByVal StartIndex As Integer = 0, Optional ByVal Length As Integer = 0) As String
        If Length > 0 Then
            Return System.Text.Encoding.ASCII.GetString(Bytes, StartIndex, Length)
        Else
            Return System.Text.Encoding.ASCII.GetString(Bytes)
        End If
    End Function

    'Used to convert a synchsafe size (7 bits per byte) to a Long value
    Public Function SynchSafeToLong(ByVal SynchSafe As String) As Long
        Dim N As Long
        Dim I As Integer
        ' Each of the 4 characters adds 7 bits, most significant first, so bytes 00 00 02 01 give
        ' 2*128 + 1 = 257. A wrong length or any byte above 127 returns -1.
        If Len(SynchSafe) <> 4 Then
            SynchSafeToLong = -1
        Else
            SynchSafeToLong = 0
            For I = 1 To 4
                N = Asc(Mid(SynchSafe, I, 1))
                If N > 127 Then SynchSafeToLong = -1 : Exit Function
                SynchSafeToLong = SynchSafeToLong + N * 2 ^ ((4 - I) * 7)
            Next I
        End If
    End Function

    Public Function NonSynchSafeToLong(ByVal SizeBytes As String) As Long
        Dim N As Long
        Dim i As Integer
        ' Reads the 4 characters as a full 8-bit big-endian number with no range check, so 00 00
        ' 02 01 gives 2*256 + 1 = 513. A wrong length returns -1.
        If Len(SizeBytes) <> 4 Then
            NonSynchSafeToLong = -1
        Else
            NonSynchSafeToLong = 0
            For i = 1 To 4
                N = AscW(Mid(SizeBytes, i, 1))
                NonSynchSafeToLong = NonSynchSafeToLong + N * 2 ^ ((4 - i) * 8)
            Next
        End If
    End Function


    Public Function TrimNull(ByVal strStringToTrim As String) As String
        Dim intNullPosition As Integer
        ' The string is cut at its first null character. A frame ID made only of nulls becomes
        ' empty, which the frame loop treats as the end of the frames.
        intNullPosition = InStr(strStringToTrim, vbNullChar)
        If intNullPosition > 0 Then
            TrimNull = Left(strStringToTrim, intNullPosition - 1)
        Else
            TrimNull = strStringToTrim
        End If
    End Function

End Module
