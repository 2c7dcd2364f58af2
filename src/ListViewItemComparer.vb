' Orders ListView rows by the column chosen at construction, using a rule that depends on that
' column, and negates the result when the order is Descending. The parameterless constructor gives
' column 0, ascending.
Imports System.Windows.Forms
Imports System.Collections
Friend Class ListViewItemComparer
    Implements System.Collections.IComparer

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

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim returnVal As Integer = -1
        If col = 0 Then
            ' Compares the Checked flags as the strings True and False, with y before x, so
            ' checked rows come first when ascending. Column 7 below also swaps the arguments,
            ' reversing its text order.
            returnVal = [String].Compare(DirectCast(y, ListViewItem).Checked.ToString, DirectCast(x, ListViewItem).Checked.ToString)
        ElseIf col = 7 Then
            returnVal = [String].Compare(DirectCast(y, ListViewItem).SubItems(col).Text, DirectCast(x, ListViewItem).SubItems(col).Text)
        ElseIf col = 6 Then
            Dim xIsInt As Boolean = False
            Dim yIsInt As Boolean = False
            xIsInt = Integer.TryParse(DirectCast(x, ListViewItem).SubItems(col).Text, 0)
            yIsInt = Integer.TryParse(DirectCast(y, ListViewItem).SubItems(col).Text, 0)
            ' Numeric order only when both texts parse; for 10 and 9 this gives 10 after 9,
            ' whereas text comparison would put 10 first.
            If xIsInt And yIsInt Then
                Dim xInt As Integer = Integer.Parse(DirectCast(x, ListViewItem).SubItems(col).Text)
                Dim yInt As Integer = Integer.Parse(DirectCast(y, ListViewItem).SubItems(col).Text)
                returnVal = xInt.CompareTo(yInt)
            Else
                returnVal = [String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text, DirectCast(y, ListViewItem).SubItems(col).Text)
            End If
        Else
            ' Any other column compares text with culture-sensitive String.Compare; the column
            ' index must exist in both rows' SubItems.
            returnVal = [String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text, DirectCast(y, ListViewItem).SubItems(col).Text)
        End If
        If order = SortOrder.Descending Then
            returnVal *= -1
        End If
        Return returnVal
    End Function
End Class
