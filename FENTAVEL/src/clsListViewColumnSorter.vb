Public Class clsListViewColumnSorter

    Implements IComparer
    Private ColumnToSort As Integer
    Private OrderOfSort As SortOrder
    Private ObjectCompare As CaseInsensitiveComparer
    Public Sub New()
        ' Initialize the column to "0".
        ColumnToSort = 0
        ' Initialize the sort order to "none".
        OrderOfSort = SortOrder.None
        ' Initialize the CaseInsensitiveComparer object.
        ObjectCompare = New CaseInsensitiveComparer()
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
    Implements IComparer.Compare
        Dim compareResult As Integer
        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem

        Cursor.Current = Cursors.WaitCursor

        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)

        Dim xTxt, yTxt As String
        xTxt = listviewX.SubItems(ColumnToSort).Text
        yTxt = listviewY.SubItems(ColumnToSort).Text

        Try
            If Not FENTAVEL.regex(listviewX.SubItems(ColumnToSort).Text, reg_Date) Or Not FENTAVEL.regex(listviewY.SubItems(ColumnToSort).Text, reg_Date) Then
                compareResult = ObjectCompare.Compare(CDate(xTxt), CDate(yTxt))
            Else
                compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
            End If
        Catch ex As Exception
            compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
        End Try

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

    ' Gets or sets the number of the column to which to apply the sorting operation (Defaults to '0').
    Public Property SortColumn() As Integer
        Set(ByVal Value As Integer)
            ColumnToSort = Value
        End Set
        Get
            Return ColumnToSort
        End Get
    End Property
    ' Gets or sets the order of sorting to apply (for example, 'Ascending' or 'Descending').
    Public Property Order() As SortOrder
        Set(ByVal Value As SortOrder)
            OrderOfSort = Value
        End Set
        Get
            Return OrderOfSort
        End Get
    End Property

End Class
