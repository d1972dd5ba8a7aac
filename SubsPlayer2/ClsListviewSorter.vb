''' <summary>
''' Orders ListView rows by the text of one column. Texts that are both d/M/yyyy dates compare as
''' dates, so a date column sorts by day, not by its first digits.
''' </summary>
Public Class ClsListviewSorter
    Implements IComparer

    Private ReadOnly SortColumn As Integer
    Private ReadOnly Order As SortOrder

    Public Sub New(column As Integer, order As SortOrder)
        SortColumn = column
        Me.Order = order
    End Sub

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim a As String = CellText(x), b As String = CellText(y)
        Dim da, db As Date
        Dim result As Integer
        If Date.TryParseExact(a, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, da) AndAlso
           Date.TryParseExact(b, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, db) Then
            result = Date.Compare(da, db)
        Else
            result = String.Compare(a, b)
        End If
        If Order = SortOrder.Descending Then Return -result
        If Order = SortOrder.None Then Return 0
        Return result
    End Function

    Private Function CellText(row As Object) As String
        Dim item As ListViewItem = CType(row, ListViewItem)
        If SortColumn < item.SubItems.Count Then Return item.SubItems(SortColumn).Text
        Return ""
    End Function

End Class
