Imports System.Collections
Imports System.Windows.Forms

Public Class ListViewColumnSorter
    Implements System.Collections.IComparer

    Private ColumnToSort As Integer
    Private OrderOfSort As SortOrder
    Private ObjectCompare As CaseInsensitiveComparer

    Public Sub New()
        ' Index 1 is the second column, so every item needs at least two subitems unless
        ' SortColumn is changed first.
        ColumnToSort = 1
        ' With None, Compare returns 0 for every pair, so no reordering happens.
        OrderOfSort = SortOrder.None
        ObjectCompare = New CaseInsensitiveComparer
    End Sub

    ''' <summary>
    ''' Text is compared case-insensitively as strings, so "10" sorts before "9".
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim compareResult As Integer
        ' Cast the objects to be compared to ListViewItem objects
        Dim listviewX, listviewY As ListViewItem
        ' Both arguments must be ListViewItem instances.
        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)
        ' Compare the two items
        compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
        ' Calculate correct return value based on object comparison
        If (OrderOfSort = SortOrder.Ascending) Then
            ' Ascending sort is selected, return normal result of compare operation
            Return compareResult
        ElseIf (OrderOfSort = SortOrder.Descending) Then
            ' Descending sort is selected, return negative result of compare operation
            Return (-compareResult)
        Else
            ' Return '0' to indicate they are equal
            Return 0
        End If
    End Function


    Public Property Order() As SortOrder
        Get
            Return OrderOfSort
        End Get
        Set(ByVal value As SortOrder)
            OrderOfSort = value
        End Set
    End Property

    Public Property SortColumn() As Integer
        Get
            Return ColumnToSort
        End Get
        Set(ByVal value As Integer)
            ' The index is not checked here; it must exist in every item's SubItems.
            ColumnToSort = value
        End Set
    End Property

End Class
