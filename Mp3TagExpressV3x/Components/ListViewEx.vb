Option Explicit On
Option Strict On
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Namespace Components
''' <summary>
''' ListView whose rows are reordered by dragging them within the list. Its own drags carry the
''' string "Reorder", and files dragged in from outside are accepted as well.
''' </summary>
Public NotInheritable Class ListViewEx
    Inherits ListView

    ''' <summary>
    ''' This string is the drag payload, and its type (String) is also the key passed to GetData.
    ''' Drags whose text differs from it are refused.
    ''' </summary>
    Private REORDER As String = "Reorder"
    Public allowRowReorder As Boolean = True

    ''' ---------------------------------------------------------------------------
    ''' <summary>
    ''' Hides the Sorting property of the Listview.
    ''' Avoids burdening the end user with two redundant concepts: setting Sorting
    ''' to none and setting AllowRowReorder to true
    ''' </summary>
    ''' ---------------------------------------------------------------------------
    Public Shadows Property Sorting() As SortOrder
        Get
            Return SortOrder.None
        End Get
        Set(ByVal value As SortOrder)
            ' The value passed in is ignored, so the list never re-sorts and undoes an order the
            ' user dragged into place.
            MyBase.Sorting = SortOrder.None
        End Set
    End Property
    ''' ---------------------------------------------------------------------------
    ''' <summary>
    ''' Enable AllowRowReorder by default.
    ''' </summary>
    ''' ---------------------------------------------------------------------------
    Sub New()
        MyBase.New()
        allowRowReorder = True
    End Sub
    ''' ---------------------------------------------------------------------------
    ''' <summary>
    ''' 1.Allows reordering of rows
    ''' 2.Drop files from explorer
    ''' </summary>
    ''' <param name="e"></param>
    ''' ---------------------------------------------------------------------------
    Protected Overrides Sub OnDragDrop(ByVal e As System.Windows.Forms.DragEventArgs)
        Dim i2MoveCount As Integer = Me.SelectedItems.Count
        ' Base runs first so DragDrop handlers, such as file drops, see the event. Reordering
        ' happens only afterwards.
        MyBase.OnDragDrop(e)
        If Not allowRowReorder Then Return
        If Me.SelectedItems.Count = 0 Then Return
        If Not e.Data.GetDataPresent(DataFormats.Text) Then Return
        If CStr(e.Data.GetData(REORDER.GetType)) <> REORDER Then Return

        'Get the mouse coordinates and find the item under them
        Dim screenPoint As Point = New Point(e.X, e.Y)
        ' e.X and e.Y are screen coordinates. GetItemAt needs client coordinates.
        Dim clientPoint As Point = Me.PointToClient(screenPoint)
        Dim dragToItem As ListViewItem = Me.GetItemAt(clientPoint.X, clientPoint.Y)
        ' A drop on empty space below the last row does nothing.
        If dragToItem Is Nothing Then Return
        Dim dropIndex As Integer = dragToItem.Index

        ' When the drop target is below the first selected row, insert after it. Removing the
        ' originals later shifts rows up by one. Example: row 1 dropped on row 3 gives insertion
        ' at 4, and after row 1 is removed the row sits at 3.
        If dropIndex > Me.SelectedItems(0).Index Then
            dropIndex = dropIndex + 1
        End If

        'Create an arraylist to hold the dragged content
        Dim dragged As New ArrayList(SelectedItems.Count)
        'Move the items and clone them into the arraylist
        Dim dragItem As ListViewItem

        ' Clones are inserted because a ListViewItem can belong to only one list position. The
        ' originals stay selected so they can be removed afterwards.
        For Each dragItem In SelectedItems
            dragged.Add(dragItem.Clone)
        Next


        Dim index As Integer
        Dim insertItem As ListViewItem

        ' Inserting at the same index in reverse order keeps the selected rows in their original
        ' relative order.
        For index = (dragged.Count - 1) To 0 Step -1
            insertItem = CType(dragged(index), ListViewItem)
            'insert the item in the specified location
            Items.Insert(dropIndex, insertItem)

        Next

        'Removing using objects instead of indexes
        Dim removeItem As ListViewItem
        For Each removeItem In SelectedItems
            Items.Remove(removeItem)
        Next
        'Set the focus on the record to add the row highlight
        If Me.iCurrRow >= 0 Then
            ' iCurrRow is the row under the cursor at the last drag-over. For a single moved row,
            ' that index now holds the moved row.
            Me.Items(iCurrRow).Focused = True
        End If
    End Sub
    ''' ---------------------------------------------------------------------------
    ''' <summary>
    ''' Tells OnDragEnter that we drop move (off) only
    ''' </summary>
    ''' <param name="e"></param>
    ''' ---------------------------------------------------------------------------
    Private iPrevRow As Integer
    ''' <summary>
    ''' iPrevRow is the row focused by the previous drag-over, kept so its focus can be cleared on
    ''' the next call.
    ''' </summary>
    Private iCurrRow As Integer
    Protected Overrides Sub OnDragOver(ByVal e As System.Windows.Forms.DragEventArgs)
        Dim screenPoint As Point
        Dim clientPoint As Point
        Dim dragToItem As ListViewItem
        ' Files from Explorer are accepted before any reorder check, even when reordering is
        ' switched off.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
            Return
        End If
        If Not Me.allowRowReorder Then
            e.Effect = DragDropEffects.None
            Return
        End If
        ' A String passed to DoDragDrop is exposed in Text format. Any other drag cannot be a row
        ' reorder.
        If Not e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.None
            Return
        End If
        'If the item is an RelativePath Item the drag is not allowed
        'Dont let them drag the RelativePath or warning
        If SelectedItems.Count = 1 AndAlso SelectedItems(0).SubItems(frmMainForm.colItemType.Index).Text = "RelativePath" Then
            e.Effect = DragDropEffects.None
            Return
        End If

        'Get the mouse coordinates and find the item under them
        screenPoint = New Point(e.X, e.Y)
        clientPoint = Me.PointToClient(screenPoint)
        dragToItem = Me.GetItemAt(clientPoint.X, clientPoint.Y)
        If dragToItem Is Nothing Then
            e.Effect = DragDropEffects.None
            Return
        End If


        Me.iCurrRow = dragToItem.Index
        ' Focus moves to the row under the cursor so the user sees where the rows will land.
        If iPrevRow < Me.Items.Count Then
            Dim tsi As ListViewItem = Me.Items(iPrevRow)
            tsi.Focused = False
        End If
        dragToItem.Focused = True
        iPrevRow = dragToItem.Index

        'Check that items are being moved UP or Down not RelativePath
        Dim di As ListViewItem
        For Each di In SelectedItems
            ' Dropping onto one of the dragged rows would move nothing, so it is refused. The list
            ' still scrolls.
            If di.Index = dragToItem.Index Then
                e.Effect = DragDropEffects.None
                dragToItem.EnsureVisible()
                Return
            End If
        Next
        MyBase.OnDragOver(e)

        Dim value As String = CStr(e.Data.GetData(REORDER.GetType))
        If value.CompareTo(REORDER) = 0 Then
            e.Effect = DragDropEffects.Move
            ' EnsureVisible scrolls the list while hovering near its edge, letting rows be dragged
            ' past the visible area.
            dragToItem.EnsureVisible()
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' ---------------------------------------------------------------------------
    ''' <summary>
    ''' Tells OnDragEnter that we drop move (off) only
    ''' </summary>
    ''' <param name="e"></param>
    ''' ---------------------------------------------------------------------------
    Protected Overrides Sub OnDragEnter(ByVal e As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragEnter(e)

        ' File drops are refused here, but OnDragOver sets Effect again on every mouse move.
        If Not Me.allowRowReorder Then
            e.Effect = DragDropEffects.None
            Return
        End If
        If Not e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.None
            Return
        End If

        Dim value As String = CStr(e.Data.GetData(REORDER.GetType))

        If value.CompareTo(REORDER) = 0 Then
            e.Effect = DragDropEffects.Move
            Return
        End If
        e.Effect = DragDropEffects.None
    End Sub
    ''' ---------------------------------------------------------------------------
    ''' <summary>
    ''' Sends a reorder marker and a move effect
    ''' Allows reordering of rows
    ''' </summary>
    ''' <param name="e"></param>
    ''' ---------------------------------------------------------------------------
    Protected Overrides Sub OnItemDrag(ByVal e As System.Windows.Forms.ItemDragEventArgs)
        MyBase.OnItemDrag(e)

        If Not Me.allowRowReorder Then Return
        ' DoDragDrop returns only after the drop or cancel. The "Reorder" payload marks the drag
        ' as internal.
        DoDragDrop(REORDER, DragDropEffects.Move)
    End Sub
End Class 'ListViewEx
End Namespace
