' Stands in for RR.Windows.Forms (ListViewExEdit, ColumnSetting): an in-place cell editor for
' a details ListView, in managed code only (hit tests and bounds from the column widths).
Imports System.ComponentModel

Namespace RR.Windows.Forms

    ''' <summary>Edit settings of one column of the ListView.</summary>
    Public Class ColumnSetting
        Public Property IsEditable As Boolean = True
    End Class

    ''' <summary>Column settings; entry i belongs to column i.</summary>
    Public Class ColumnSettingCollection
        Inherits System.Collections.ObjectModel.Collection(Of ColumnSetting)

        Public Sub AddRange(settings As ColumnSetting())
            If settings Is Nothing Then Return
            For Each s As ColumnSetting In settings
                Add(s)
            Next
        End Sub
    End Class

    Public Class ListViewExEdit
        Inherits Component

        ' The box takes Enter, Esc, Up and Down itself instead of the form's dialog keys.
        Private Class EditBox
            Inherits TextBox

            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Escape, Keys.Up, Keys.Down
                        Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function
        End Class

        Private ReadOnly m_Settings As New ColumnSettingCollection
        Private ReadOnly m_TextBox As New EditBox
        Private ReadOnly m_Button As New Button
        Private m_ListView As ListView
        Private m_DefaultCursor As Cursor
        Private m_EditableCursor As Cursor
        Private m_SelectedCursor As Cursor
        Private m_EditItem As ListViewItem
        Private m_EditColumn As Integer = -1
        Private m_JustSelected As ListViewItem
        Private m_LabelEdit As Boolean

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
            m_TextBox.Visible = False
            m_Button.Visible = False
            AddHandler m_TextBox.KeyDown, AddressOf TextBox_KeyDown
            AddHandler m_TextBox.Leave, AddressOf TextBox_Leave
            AddHandler m_TextBox.LostFocus, AddressOf TextBox_Leave
        End Sub

        Public ReadOnly Property ColumnSettings As ColumnSettingCollection
            Get
                Return m_Settings
            End Get
        End Property

        ''' <summary>The editor shown over the cell being edited.</summary>
        Public ReadOnly Property TextBox As TextBox
            Get
                Return m_TextBox
            End Get
        End Property

        ''' <summary>The embedded button, hosted on the ListView next to the editor.</summary>
        Public ReadOnly Property Button As Button
            Get
                Return m_Button
            End Get
        End Property

        ''' <summary>Cursor over an editable cell of the selected row.</summary>
        Public Property EditableCursor As Cursor
            Get
                Return m_EditableCursor
            End Get
            Set(value As Cursor)
                m_EditableCursor = value
            End Set
        End Property

        ''' <summary>Cursor over the open editor.</summary>
        Public Property SelectedCursor As Cursor
            Get
                Return m_SelectedCursor
            End Get
            Set(value As Cursor)
                m_SelectedCursor = value
                If value IsNot Nothing Then m_TextBox.Cursor = value
            End Set
        End Property

        ''' <summary>The list view edited; Nothing leaves the extender unattached.</summary>
        Public Property ListView As ListView
            Get
                Return m_ListView
            End Get
            Set(value As ListView)
                If value Is m_ListView Then Return
                If m_ListView IsNot Nothing Then
                    CancelEdit()
                    RemoveHandler m_ListView.MouseDown, AddressOf ListView_MouseDown
                    RemoveHandler m_ListView.MouseUp, AddressOf ListView_MouseUp
                    RemoveHandler m_ListView.MouseMove, AddressOf ListView_MouseMove
                    RemoveHandler m_ListView.KeyDown, AddressOf ListView_KeyDown
                    RemoveHandler m_ListView.ItemSelectionChanged, AddressOf ListView_ItemSelectionChanged
                    m_ListView.Controls.Remove(m_TextBox)
                    m_ListView.Controls.Remove(m_Button)
                    m_ListView.Cursor = m_DefaultCursor
                    m_ListView.LabelEdit = m_LabelEdit
                End If
                m_ListView = value
                If value IsNot Nothing Then
                    m_DefaultCursor = value.Cursor
                    ' This editor does the editing while attached: the list's own label editor,
                    ' which a click on a selected row would also start, would take the focus from
                    ' the box and close it.
                    m_LabelEdit = value.LabelEdit
                    value.LabelEdit = False
                    value.Controls.Add(m_TextBox)
                    value.Controls.Add(m_Button)
                    AddHandler value.MouseDown, AddressOf ListView_MouseDown
                    AddHandler value.MouseUp, AddressOf ListView_MouseUp
                    AddHandler value.MouseMove, AddressOf ListView_MouseMove
                    AddHandler value.KeyDown, AddressOf ListView_KeyDown
                    AddHandler value.ItemSelectionChanged, AddressOf ListView_ItemSelectionChanged
                End If
            End Set
        End Property

        ''' <summary>The row being edited, or Nothing.</summary>
        Public ReadOnly Property EditItem As ListViewItem
            Get
                Return m_EditItem
            End Get
        End Property

        ''' <summary>The column being edited, or -1.</summary>
        Public ReadOnly Property EditColumn As Integer
            Get
                Return m_EditColumn
            End Get
        End Property

        Public Function IsEditableColumn(column As Integer) As Boolean
            If m_ListView Is Nothing OrElse column < 0 OrElse column >= m_ListView.Columns.Count Then Return False
            If column >= m_Settings.Count OrElse m_Settings(column) Is Nothing Then Return False
            Return m_Settings(column).IsEditable
        End Function

        ''' <summary>Opens the editor over the cell, as a click on it does. Any open edit is
        ''' committed first. Returns False when the cell is not editable.</summary>
        Public Function BeginEdit(item As ListViewItem, column As Integer) As Boolean
            EndEdit(True)
            If item Is Nothing OrElse item.ListView IsNot m_ListView OrElse Not IsEditableColumn(column) Then Return False
            item.EnsureVisible()
            m_EditItem = item
            m_EditColumn = column
            m_TextBox.Bounds = CellBounds(item, column)
            m_TextBox.Text = If(column < item.SubItems.Count, item.SubItems(column).Text, "")
            m_TextBox.Visible = True
            m_TextBox.BringToFront()
            m_TextBox.Focus()
            m_TextBox.SelectAll()
            Return True
        End Function

        ''' <summary>Closes the editor; commit writes its text into the cell.</summary>
        Public Sub EndEdit(commit As Boolean)
            Dim item As ListViewItem = m_EditItem
            Dim column As Integer = m_EditColumn
            If item Is Nothing Then Return
            m_EditItem = Nothing
            m_EditColumn = -1
            If commit AndAlso item.ListView Is m_ListView Then
                While item.SubItems.Count <= column
                    item.SubItems.Add("")
                End While
                item.SubItems(column).Text = m_TextBox.Text
            End If
            Dim hadFocus As Boolean = m_TextBox.Focused
            m_TextBox.Visible = False
            If hadFocus AndAlso m_ListView IsNot Nothing Then m_ListView.Focus()
        End Sub

        Public Sub CancelEdit()
            EndEdit(False)
        End Sub

        ' Left edge and width of each column follow the display order and the row's scroll offset.
        Private Function CellBounds(item As ListViewItem, column As Integer) As Rectangle
            Dim row As Rectangle = item.GetBounds(ItemBoundsPortion.Entire)
            Dim col As ColumnHeader = m_ListView.Columns(column)
            Dim x As Integer = row.Left
            For Each c As ColumnHeader In m_ListView.Columns
                If c.DisplayIndex < col.DisplayIndex Then x += c.Width
            Next
            Return New Rectangle(x, row.Top, col.Width, row.Height)
        End Function

        Private Function ColumnAt(item As ListViewItem, x As Integer) As Integer
            For i As Integer = 0 To m_ListView.Columns.Count - 1
                Dim r As Rectangle = CellBounds(item, i)
                If x >= r.Left AndAlso x < r.Right Then Return i
            Next
            Return -1
        End Function

        Private Function ItemAt(pt As Point) As ListViewItem
            Dim hit As ListViewHitTestInfo = m_ListView.HitTest(pt)
            If hit IsNot Nothing AndAlso hit.Item IsNot Nothing Then Return hit.Item
            ' Some platforms only hit-test the first column; find the row by its bounds.
            For Each it As ListViewItem In m_ListView.Items
                Dim r As Rectangle = it.GetBounds(ItemBoundsPortion.Entire)
                If pt.Y >= r.Top AndAlso pt.Y < r.Bottom Then Return it
            Next
            Return Nothing
        End Function

        Private Sub ListView_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs)
            ' A row selected by this very click is only highlighted; the next click edits.
            If e.IsSelected AndAlso Control.MouseButtons <> MouseButtons.None Then m_JustSelected = e.Item
        End Sub

        Private Sub ListView_MouseDown(sender As Object, e As MouseEventArgs)
            Dim item As ListViewItem = ItemAt(e.Location)
            If item IsNot Nothing AndAlso Not item.Selected Then m_JustSelected = item
        End Sub

        Private Sub ListView_MouseUp(sender As Object, e As MouseEventArgs)
            Dim item As ListViewItem = ItemAt(e.Location)
            Dim justSelected As ListViewItem = m_JustSelected
            m_JustSelected = Nothing
            If e.Button <> MouseButtons.Left OrElse item Is Nothing OrElse Not item.Selected OrElse item Is justSelected Then Return
            BeginEdit(item, ColumnAt(item, e.X))
        End Sub

        Private Sub ListView_MouseMove(sender As Object, e As MouseEventArgs)
            Dim item As ListViewItem = ItemAt(e.Location)
            Dim wanted As Cursor = m_DefaultCursor
            If item IsNot Nothing AndAlso item.Selected AndAlso m_EditableCursor IsNot Nothing AndAlso
               IsEditableColumn(ColumnAt(item, e.X)) Then wanted = m_EditableCursor
            If m_ListView.Cursor IsNot wanted Then m_ListView.Cursor = wanted
        End Sub

        Private Sub ListView_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter OrElse Not e.Control Then Return
            Dim item As ListViewItem = m_ListView.FocusedItem
            If item Is Nothing AndAlso m_ListView.SelectedItems.Count > 0 Then item = m_ListView.SelectedItems(0)
            If item Is Nothing Then Return
            For i As Integer = 0 To m_ListView.Columns.Count - 1
                If IsEditableColumn(i) Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    BeginEdit(item, i)
                    Return
                End If
            Next
        End Sub

        Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs)
            If m_EditItem Is Nothing Then Return
            Select Case e.KeyCode
                Case Keys.Enter
                    EndEdit(True)
                Case Keys.Escape
                    EndEdit(False)
                Case Keys.Up, Keys.Down
                    Dim item As ListViewItem = m_EditItem
                    Dim column As Integer = m_EditColumn
                    Dim index As Integer = item.Index + If(e.KeyCode = Keys.Up, -1, 1)
                    EndEdit(True)
                    If index >= 0 AndAlso index < m_ListView.Items.Count Then
                        Dim target As ListViewItem = m_ListView.Items(index)
                        m_ListView.SelectedItems.Clear()
                        target.Selected = True
                        target.Focused = True
                        BeginEdit(target, column)
                    End If
                Case Else
                    Return
            End Select
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        Private Sub TextBox_Leave(sender As Object, e As EventArgs)
            If m_EditItem IsNot Nothing AndAlso m_TextBox.Visible Then EndEdit(True)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                ListView = Nothing
                m_TextBox.Dispose()
                m_Button.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
