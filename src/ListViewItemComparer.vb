''' <summary>
''' Orders the rows of a ListView by the text in one column; Descending reverses the order.
''' </summary>
Public Class ListViewItemComparer
    Implements System.Collections.IComparer

    Private col As Integer
    Private order As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        col = column
        Me.order = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim returnVal As Integer = String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
        If order = SortOrder.Descending Then returnVal = -returnVal
        Return returnVal
    End Function
End Class
