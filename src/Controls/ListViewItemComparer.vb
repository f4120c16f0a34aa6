' Orders ListView items by the text of one sub-item column. It first tries a date comparison, then
' a whole-number comparison, then a plain text comparison, and flips the result for descending
' order.
Namespace Controls
Public Class ListViewItemComparer
    Implements IComparer
    Private col As Integer
    Private order As SortOrder
    Public Sub New()
        ' With the default constructor, sorting uses the first column in ascending order.
        col = 0
        order = SortOrder.Ascending
    End Sub
    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        col = column
        Me.order = order
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim returnVal As Integer
        Try
            ' If either text fails to parse as a date, the whole pair moves on to the numeric
            ' attempt, so mixed columns never compare a date with a number.
            Dim DateX As DateTime = DateTime.Parse(DirectCast(x, ListViewItem).SubItems(col).Text)
            Dim DateY As DateTime = DateTime.Parse(DirectCast(y, ListViewItem).SubItems(col).Text)
            returnVal = DateTime.Compare(DateX, DateY)
        Catch
            Try
                ' Implicit conversion throws on text that is not a number or lies outside Long
                ' range, so those pairs fall to text comparison.
                Dim int64X As Long = DirectCast(x, ListViewItem).SubItems(col).Text
                Dim int64Y As Long = DirectCast(y, ListViewItem).SubItems(col).Text
                ' A numeric comparison puts 9 before 10, where a text comparison would put "10"
                ' first because '1' sorts before '9'.
                If int64X < int64Y Then
                    returnVal = -1
                ElseIf int64X = int64Y Then
                    returnVal = 0
                Else
                    returnVal = 1
                End If
            Catch ex As Exception
                returnVal = [String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text, DirectCast(y, ListViewItem).SubItems(col).Text)
            End Try
        End Try
        ' Negating reverses the order, so a result of 1 becomes -1; any order other than
        ' Descending, including None, keeps the ascending result.
        If order = SortOrder.Descending Then
            returnVal *= -1
        End If
        Return returnVal
    End Function
End Class
End Namespace
