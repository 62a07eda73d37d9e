Imports System.IO
Imports System.Text

''' <summary>
''' Reads and writes settings in the classic INI text format ([Section], Key=Value). Every write
''' goes to disk at once and creates the file. A missing file, section or key, a value that does
''' not parse, or a path that names a folder gives the caller's default. Section and key names
''' match ignoring case; values keep their leading and trailing spaces.
''' </summary>
Public Class IniFile

    ''' <summary>
    ''' Nothing is cached, so every read and every write reads the file again and sees changes made
    ''' on disk since the last call.
    ''' </summary>
    Private ReadOnly strPath As String

    Public Sub New(ByVal path As String)
        strPath = path
    End Sub

    Public Function GetString(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim idx As Integer = FindKey(lines, section, key)
        If idx < 0 Then Return defaultValue
        Dim line As String = lines(idx)
        ' The value is everything after the first "=", so "Url=a=b" gives "a=b"; FindKey only
        ' returns lines that contain "=".
        Return line.Substring(line.IndexOf("="c) + 1)
    End Function

    Public Function GetInteger(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Dim value As Integer
        ' A missing key yields "", which fails TryParse and returns the default, as does " 4x ".
        If Integer.TryParse(GetString(section, key, "").Trim, value) Then Return value
        Return defaultValue
    End Function

    Public Function GetBoolean(ByVal section As String, ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        Dim value As Boolean
        ' Boolean.TryParse accepts only "True" or "False" in any case, so "1" or "yes" return the
        ' default.
        If Boolean.TryParse(GetString(section, key, "").Trim, value) Then Return value
        Return defaultValue
    End Function

    Public Sub WriteString(ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As List(Of String) = ReadLines()
        Dim idx As Integer = FindKey(lines, section, key)
        If idx >= 0 Then
            ' The whole line is rebuilt, so the stored key takes the caller's casing and loses any
            ' spaces around "=".
            lines(idx) = key & "=" & value
        Else
            Dim sectionIdx As Integer = FindSection(lines, section)
            If sectionIdx < 0 Then
                ' A new section always goes at the end of the file.
                lines.Add("[" & section & "]")
                lines.Add(key & "=" & value)
            Else
                ' insert after the last non-blank line of the section
                Dim insertAt As Integer = sectionIdx + 1
                ' For "[A]", "x=1", "", "[B]", the scan stops at "[B]" with insertAt 2, so the new
                ' key lands before the blank line and the gap before [B] stays.
                Dim i As Integer = sectionIdx + 1
                Do While i < lines.Count AndAlso Not lines(i).Trim.StartsWith("[")
                    If lines(i).Trim <> "" Then insertAt = i + 1
                    i += 1
                Loop
                lines.Insert(insertAt, key & "=" & value)
            End If
        End If
        Dim folder As String = Path.GetDirectoryName(strPath)
        ' GetDirectoryName gives "" for a bare file name, and then no folder is created.
        If folder <> "" Then Directory.CreateDirectory(folder)
        ' Lines this class does not touch, such as comments, are written back unchanged.
        File.WriteAllLines(strPath, lines.ToArray, Encoding.UTF8)
    End Sub

    Public Sub WriteInteger(ByVal section As String, ByVal key As String, ByVal value As Integer)
        WriteString(section, key, value.ToString)
    End Sub

    Public Sub WriteBoolean(ByVal section As String, ByVal key As String, ByVal value As Boolean)
        WriteString(section, key, value.ToString)
    End Sub

    Private Function ReadLines() As List(Of String)
        If Not File.Exists(strPath) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(strPath, Encoding.UTF8))
    End Function

    Private Shared Function FindSection(ByVal lines As List(Of String), ByVal section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            ' The first matching section wins, so later sections with the same name are ignored by
            ' both reads and writes.
            If String.Equals(lines(i).Trim, "[" & section & "]", StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Private Shared Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
        Dim i As Integer = FindSection(lines, section)
        If i < 0 Then Return -1
        For i = i + 1 To lines.Count - 1
            Dim line As String = lines(i)
            If line.Trim.StartsWith("[") Then Exit For
            Dim eq As Integer = line.IndexOf("="c)
            ' Requiring eq > 0 skips lines that start with "="; the first matching key in the
            ' section wins.
            If eq > 0 AndAlso String.Equals(line.Substring(0, eq).Trim, key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

End Class
