' Writes the play list held in ListViewPlayList to an XML file, along with the on-screen order of
' its columns. SaveFileList first captures every column's DisplayIndex. It then uses the classic
' VB file-number I/O to emit a NewDataSet document containing one FileListColumnIndexes block, one
' FileListInfo block with the item count, and one FileList element per row. Each row's cell texts
' are fetched by passing a column name to GetListViewColIdx. The status bar text, progress bar and
' cursor are switched to a busy state before the row loop and put back only after the file has
' been closed.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports ManageMP3FileNames
Imports FolderBrowserFilter
Imports ManageID3Tags
Imports DeviceController.CompactFlashCard
Imports Mp3TagExpressV3x.Components

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
#End Region

#Region "Main Form Menu Subs"

#Region "File Menu Subs"
    ''' <summary>
    ''' Writes the current rows and column layout to strFileName. FileOpen uses OpenMode.Output,
    ''' which creates the file or truncates an existing one before anything is written.
    ''' </summary>
    Private Sub SaveFileList(ByVal strFileName As String, ByVal booConfirmOverWrites As Boolean)
        'Save Column Display Indexes
        Dim idxColumn0 As Integer = colRelPathGroup.DisplayIndex
        ' DisplayIndex is a column's visual position, which changes when the user drags a header.
        ' Each variable here is tied to one column, so ColIdx n always reports where the nth
        ' column listed here sits. For example, if colTagTitle has been dragged to the far left,
        ' idxColumn8 is 0 and the file gets ColIdx8 = 0.
        Dim idxColumn1 As Integer = colItemType.DisplayIndex
        Dim idxColumn2 As Integer = colFullFileName.DisplayIndex
        Dim idxColumn3 As Integer = colStatus.DisplayIndex
        Dim idxColumn4 As Integer = colFileName.DisplayIndex
        Dim idxColumn5 As Integer = colTagArtist.DisplayIndex
        Dim idxColumn6 As Integer = colTagAlbum.DisplayIndex
        Dim idxColumn7 As Integer = colTagTrackNum.DisplayIndex
        Dim idxColumn8 As Integer = colTagTitle.DisplayIndex
        Dim idxColumn9 As Integer = colDuration.DisplayIndex
        Dim idxColumn10 As Integer = colTagYear.DisplayIndex
        Dim idxColumn11 As Integer = colTagGenre.DisplayIndex
        Dim idxColumn12 As Integer = colTagV2Genre.DisplayIndex
        Dim idxColumn13 As Integer = colBitRate.DisplayIndex
        Dim idxColumn14 As Integer = colFrequency.DisplayIndex
        Dim idxColumn15 As Integer = colMode.DisplayIndex
        Dim idxColumn16 As Integer = colFileDate.DisplayIndex
        Dim idxColumn17 As Integer = colFileSize.DisplayIndex
        Dim idxColumn18 As Integer = colID3TagVer.DisplayIndex

        'Create the file
        Dim idxFileNumber As Integer = FreeFile()
        ' FreeFile only reserves a number and does not open anything, so when FileOpen fails there
        ' is nothing to close. The method reports the error and returns before the status bar,
        ' progress bar or cursor have been changed.
        Try
            FileOpen(idxFileNumber, strFileName, OpenMode.Output)
        Catch err As Exception
            MsgBox("Error creating: " & strFileName & vbCrLf & err.ToString)
            Exit Sub
        End Try

        'Output XML Header stuff
        Print(idxFileNumber, "<?xml version=""1.0"" standalone=""yes""?>" & vbCrLf)
        ' Print writes each string exactly as given, so every line break in the file comes from
        ' the vbCrLf appended to that string. All the blocks that follow are children of this
        ' root, which is closed only after the row loop.
        Print(idxFileNumber, "<NewDataSet>" & vbCrLf)
        'Save the current Column Order
        Print(idxFileNumber, "  <FileListColumnIndexes>" & vbCrLf)
        ' The element number follows the variable order above, not the column's position. ColIdx5
        ' therefore always holds colTagArtist's display index, whatever value that index currently
        ' has.
        Print(idxFileNumber, "    <ColIdx0>" & Trim(idxColumn0.ToString) & "</ColIdx0>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx1>" & Trim(idxColumn1.ToString) & "</ColIdx1>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx2>" & Trim(idxColumn2.ToString) & "</ColIdx2>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx3>" & Trim(idxColumn3.ToString) & "</ColIdx3>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx4>" & Trim(idxColumn4.ToString) & "</ColIdx4>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx5>" & Trim(idxColumn5.ToString) & "</ColIdx5>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx6>" & Trim(idxColumn6.ToString) & "</ColIdx6>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx7>" & Trim(idxColumn7.ToString) & "</ColIdx7>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx8>" & Trim(idxColumn8.ToString) & "</ColIdx8>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx9>" & Trim(idxColumn9.ToString) & "</ColIdx9>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx10>" & Trim(idxColumn10.ToString) & "</ColIdx10>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx11>" & Trim(idxColumn11.ToString) & "</ColIdx11>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx12>" & Trim(idxColumn12.ToString) & "</ColIdx12>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx13>" & Trim(idxColumn13.ToString) & "</ColIdx13>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx14>" & Trim(idxColumn14.ToString) & "</ColIdx14>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx15>" & Trim(idxColumn15.ToString) & "</ColIdx15>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx16>" & Trim(idxColumn16.ToString) & "</ColIdx16>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx17>" & Trim(idxColumn17.ToString) & "</ColIdx17>" & vbCrLf)
        Print(idxFileNumber, "    <ColIdx18>" & Trim(idxColumn18.ToString) & "</ColIdx18>" & vbCrLf)
        Print(idxFileNumber, "  </FileListColumnIndexes>" & vbCrLf)

        'Save the rest of the file list info
        Print(idxFileNumber, "  <FileListInfo>" & vbCrLf)
        ' This count matches the number of FileList elements written below, because the loop runs
        ' once for every item. An empty list writes ItemCount 0 and no FileList elements.
        Print(idxFileNumber, "    <ItemCount>" & Trim(ListViewPlayList.Items.Count.ToString) & "</ItemCount>" & vbCrLf)
        Print(idxFileNumber, "  </FileListInfo>" & vbCrLf)

        statMainForm.Text = "Saving " & strFileName & "..."
        'Use the Status bar ProgressBar to show progress
        Me.ProgressBarMainForm.Maximum = Me.ListViewPlayList.Items.Count
        Me.ProgressBarMainForm.Visible = True
        ' Lets the form process pending messages so the new status text and the progress bar can
        ' be drawn before the loop starts. The loop itself runs on the form's thread without
        ' yielding.
        Application.DoEvents()
        'Change the mousepointer to an hourglass while saving
        Me.Cursor = Cursors.WaitCursor
        'write all the items in the list to a XML file(strFileName)
        Dim idxItem As Integer
        ' Only the Print sequence inside the loop decides the element order.
        Dim strXmlBitRate, strXmlDuration, strXmlFileName As String
        Dim strXmlMode, strXmlFileDate, strXmlFileSize As String
        Dim strXmlFrequency, strXmlID3TagVer, strXmlTagYear As String
        Dim strXmlFullFileName, strXmlTagGenre, strXmlItemType As String
        Dim strXmlTagV2Genre, strXmlRelPathGroup, strXmlTagAlbum As String
        Dim strXmlTagArtist, strXmlStatus, strXmlTagTrackNum, strXmlTagTitle As String
        ' The counter is 1-based so it can be fed straight into the progress bar's Value. ListView
        ' items are zero-based, so each access uses idxItem - 1. On the first pass, idxItem is 1,
        ' item 0 is read and Value becomes 1.
        For idxItem = 1 To Me.ListViewPlayList.Items.Count
            'Get Item data
            strXmlRelPathGroup = "    <RelPathGroup>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colRelPathGroup")).Text & "</RelPathGroup>" & vbCrLf
            ' Every cell is located by giving GetListViewColIdx the column's name, so the subitem
            ' index comes from that lookup rather than a hard-coded number. The cell's Text is
            ' placed between the tags unchanged.
            strXmlItemType = "    <ItemType>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colItemType")).Text & "</ItemType>" & vbCrLf

            strXmlFullFileName = "    <FullFileName>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colFullFileName")).Text & "</FullFileName>" & vbCrLf
            strXmlStatus = "    <Status>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colStatus")).Text & "</Status>" & vbCrLf
            strXmlFileName = "    <FileName>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colFileName")).Text & "</FileName>" & vbCrLf
            strXmlTagArtist = "    <TagArtist>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colTagArtist")).Text & "</TagArtist>" & vbCrLf
            strXmlTagAlbum = "    <TagAlbum>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colTagAlbum")).Text & "</TagAlbum>" & vbCrLf
            strXmlTagTrackNum = "    <TagTrackNum>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colTagTrackNum")).Text & "</TagTrackNum>" & vbCrLf
            strXmlTagTitle = "    <TagTitle>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colTagTitle")).Text & "</TagTitle>" & vbCrLf
            strXmlDuration = "    <Duration>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colDuration")).Text & "</Duration>" & vbCrLf
            strXmlTagYear = "    <TagYear>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colTagYear")).Text & "</TagYear>" & vbCrLf
            strXmlTagGenre = "    <TagGenre>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colTagGenre")).Text & "</TagGenre>" & vbCrLf
            strXmlTagV2Genre = "    <TagV2Genre>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colTagV2Genre")).Text & "</TagV2Genre>" & vbCrLf
            strXmlBitRate = "    <BitRate>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colBitRate")).Text & "</BitRate>" & vbCrLf
            strXmlFrequency = "    <Frequency>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colFrequency")).Text & "</Frequency>" & vbCrLf
            strXmlMode = "    <Mode>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colMode")).Text & "</Mode>" & vbCrLf
            strXmlFileDate = "    <FileDate>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colFileDate")).Text & "</FileDate>" & vbCrLf
            strXmlFileSize = "    <FileSize>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colFileSize")).Text & "</FileSize>" & vbCrLf
            ' The last of the nineteen fields. Its element name must stay in step with the
            ' matching Print line below and with colID3TagVer's position in the ColIdx block,
            ' which is ColIdx18.
            strXmlID3TagVer = "    <ID3TagVer>" & _
                Me.ListViewPlayList.Items.Item(idxItem - 1).SubItems(GetListViewColIdx _
                (Me.ListViewPlayList, "colID3TagVer")).Text & "</ID3TagVer>" & vbCrLf
            'write the file info
            Print(idxFileNumber, "  <FileList>" & vbCrLf)
            ' This Print sequence fixes the order of the child elements inside each FileList. It
            ' follows the column order used for the ColIdx elements above.
            Print(idxFileNumber, strXmlRelPathGroup)
            ' Each Print writes one fully built element line. Every line already carries its
            ' four-space indent and trailing vbCrLf from the assignments above.
            Print(idxFileNumber, strXmlItemType)
            Print(idxFileNumber, strXmlFullFileName)
            Print(idxFileNumber, strXmlStatus)
            Print(idxFileNumber, strXmlFileName)
            Print(idxFileNumber, strXmlTagArtist)
            Print(idxFileNumber, strXmlTagAlbum)
            Print(idxFileNumber, strXmlTagTrackNum)
            Print(idxFileNumber, strXmlTagTitle)
            Print(idxFileNumber, strXmlDuration)
            Print(idxFileNumber, strXmlTagYear)
            Print(idxFileNumber, strXmlTagGenre)
            Print(idxFileNumber, strXmlTagV2Genre)
            Print(idxFileNumber, strXmlBitRate)
            Print(idxFileNumber, strXmlFrequency)
            Print(idxFileNumber, strXmlMode)
            Print(idxFileNumber, strXmlFileDate)
            Print(idxFileNumber, strXmlFileSize)
            Print(idxFileNumber, strXmlID3TagVer)
            ' Closes this row's element before the progress bar moves. Value therefore counts only
            ' rows that have been completely written.
            Print(idxFileNumber, "  </FileList>" & vbCrLf)
            'Update the statusbar ProgressBar
            Me.ProgressBarMainForm.Value = idxItem
        Next
        ' The root element is closed after every row has been written. When the list is empty,
        ' this line directly follows the FileListInfo block.
        Print(idxFileNumber, "</NewDataSet>" & vbCrLf)

        'Done writing the XML file to disk...
        FileClose(idxFileNumber)
        'Hide the Statusbar ProgressBar
        Me.ProgressBarMainForm.Visible = False
        ' Resets Value to 0 so the next save starts with an empty bar.
        Me.ProgressBarMainForm.Value = 0
        'Restore the status message to the statusbar
        statMainForm.Text = ListViewPlayList.Items.Count & " Items were Saved to " & strFileName
        'Restore the mouse cursor
        Application.DoEvents()
        ' Runs after FileClose, so the normal cursor returns only once the file has been released
        ' and the final status text has been set.
        Me.Cursor = Cursors.Arrow
    End Sub

#End Region

#End Region
End Class
