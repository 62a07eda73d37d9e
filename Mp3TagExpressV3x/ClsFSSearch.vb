' Walks a folder tree depth-first and gathers the full paths of files whose extension matches one
' of the given types, ignoring case. Every recursive call adds to the same instance collection and
' counters, so a second search on the same object adds to the earlier results rather than
' replacing them. Only the top-level call pumps the Windows message loop, once before and once
' after the walk.
Imports System.IO
Imports System.Windows.Forms
Imports System
Imports System.Web
Public Class clsFSSearch
    Public colRecursiveSearchResults As New Collection
    Public iFoldersProcessed As Integer
    Public iFilesFoundCnt As Integer
    ''' <summary>
    ''' Each type must include the leading dot, because Extension returns it: "song.MP3" gives
    ''' ".MP3", which lowercases to ".mp3" and matches ".mp3" but not "mp3".
    ''' </summary>
    Public Function RecursiveSearch(ByVal arrFileTypes() As String, ByVal origDir As String, ByVal booTopLevel As Boolean) As Collection
        Dim objFolder As DirectoryInfo
        Dim arrSubfolders() As DirectoryInfo
        Dim arrFiles() As FileInfo
        Dim subfolder As DirectoryInfo
        Dim AFile As FileInfo
        Dim i As Int32

        If booTopLevel Then System.Windows.Forms.Application.DoEvents()
        objFolder = New DirectoryInfo(origDir)
        arrFiles = objFolder.GetFiles
        arrSubfolders = objFolder.GetDirectories
        ' Subfolders are searched before this folder's own files, so deeper matches enter the
        ' collection first.
        For Each subfolder In arrSubfolders
            RecursiveSearch(arrFileTypes, subfolder.FullName, False)
            ' Counts every subfolder at every depth, but not the starting folder.
            iFoldersProcessed = iFoldersProcessed + 1
        Next
        For Each AFile In arrFiles
            For i = 0 To arrFileTypes.Length - 1
                If LCase(AFile.Extension.ToString) = LCase(arrFileTypes(i)) Then
                    colRecursiveSearchResults.Add(AFile.FullName)
                    ' Stops at the first matching type, so a file is added once even if a type is
                    ' listed twice.
                    Exit For
                End If
            Next
        Next
        If booTopLevel Then System.Windows.Forms.Application.DoEvents()
        ' Nested calls ignore this return value, since they fill the same collection.
        Return colRecursiveSearchResults
    End Function
End Class
