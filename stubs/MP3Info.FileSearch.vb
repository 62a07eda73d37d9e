' Stands in for MP3Info.FileSearch.FileSearch: a recursive file search that lists the full
' paths of the files under a folder, folder by folder, in ordinal order.
Namespace MP3Info.FileSearch

    Public Class FileSearch
        Private ReadOnly m_Root As DirectoryInfo
        Private ReadOnly m_FileMask As String
        Private ReadOnly m_FolderMask As String
        Private ReadOnly m_Files As New List(Of String)

        Public Sub New(root As DirectoryInfo, fileMask As String, folderMask As String)
            m_Root = root
            m_FileMask = fileMask
            m_FolderMask = folderMask
        End Sub

        ''' <summary>Full paths found by the last Search: each folder's files together (sorted),
        ''' then its subfolders (sorted), depth first.</summary>
        Public ReadOnly Property Files As List(Of String)
            Get
                Return m_Files
            End Get
        End Property

        ''' <summary>Searches the folder and all its subfolders. A Nothing argument means the
        ''' value given to the constructor. Folders that can't be read are skipped.</summary>
        Public Sub Search(root As DirectoryInfo, fileMask As String, folderMask As String)
            m_Files.Clear()
            If root Is Nothing Then root = m_Root
            If String.IsNullOrEmpty(fileMask) Then fileMask = If(String.IsNullOrEmpty(m_FileMask), "*", m_FileMask)
            If String.IsNullOrEmpty(folderMask) Then folderMask = If(String.IsNullOrEmpty(m_FolderMask), "*", m_FolderMask)
            If root Is Nothing Then Return
            SearchFolder(root, fileMask, folderMask)
        End Sub

        Private Sub SearchFolder(folder As DirectoryInfo, fileMask As String, folderMask As String)
            Dim names As New List(Of String)
            Dim subFolders As New List(Of DirectoryInfo)
            Try
                For Each f As FileInfo In folder.GetFiles(fileMask)
                    names.Add(f.FullName)
                Next
                For Each d As DirectoryInfo In folder.GetDirectories(folderMask)
                    ' Links to folders are not followed, so a link loop can't recurse forever.
                    If (d.Attributes And FileAttributes.ReparsePoint) = 0 Then subFolders.Add(d)
                Next
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is Security.SecurityException
                Return
            End Try
            names.Sort(StringComparer.Ordinal)
            m_Files.AddRange(names)
            subFolders.Sort(Function(a, b) String.CompareOrdinal(a.Name, b.Name))
            For Each d As DirectoryInfo In subFolders
                SearchFolder(d, fileMask, folderMask)
            Next
        End Sub
    End Class

End Namespace
