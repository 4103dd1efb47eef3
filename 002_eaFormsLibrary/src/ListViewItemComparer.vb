' Orders ListView rows by the text of one sub-item column and negates the result for descending
' order, so the class can serve as a ListView item sorter. The column and direction are fixed by
' the constructor; the parameterless form sorts column 0 ascending.
Imports System.Collections
Imports System.Windows.Forms
Friend Class ListViewItemComparer
    Implements IComparer

    ''' <summary>
    ''' Must be a valid sub-item index for every row compared, otherwise SubItems(col) throws.
    ''' </summary>
    Private col As Integer
    Private order As SortOrder

    Public Sub New()

        col = 0
        order = SortOrder.Ascending

    End Sub

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)

        col = column
        Me.order = order

    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim returnVal As Integer = -1
        ' Rows whose sub-item counts differ are not compared by text; they are ordered by sub-item
        ' count whatever the sort order.
        If CType(x, ListViewItem).SubItems.Count <> CType(y, ListViewItem).SubItems.Count Then
            Return CType(x, ListViewItem).SubItems.Count.CompareTo(CType(y, ListViewItem).SubItems.Count)
        End If

        ' String.Compare is culture-aware; for example "apple" against "Banana" is negative, so
        ' ascending puts "apple" first and descending reverses it.
        returnVal = String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)

        If order = SortOrder.Descending Then
            returnVal *= -1
        End If

        Return returnVal

    End Function

End Class
