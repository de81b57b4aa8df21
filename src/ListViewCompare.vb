''' <summary>
''' Orders list rows by the text of one sub-item column, in the chosen direction. A row with too few
''' sub-items sorts as if that column were empty.
''' </summary>
Friend Class ListViewCompare
  Implements IComparer
  Private m_ColumnNumber As Integer
  Private m_SortOrder As SortOrder

  Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
    ' Initialize the column number and sort order.
    m_ColumnNumber = column_number
    m_SortOrder = sort_order
  End Sub

  ' Compare the items in the appropriate column
  ' for objects x and y.
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
  Implements System.Collections.IComparer.Compare
    Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
    Dim item_y As ListViewItem = DirectCast(y, ListViewItem)

    Dim string_x As String
    ' Column 0 is the row's own text. An index at or past the sub-item count gives an empty string
    ' rather than an exception.
    If (item_x.SubItems.Count <= m_ColumnNumber) Then
      string_x = ""
    Else
      string_x = item_x.SubItems(m_ColumnNumber).Text
    End If

    Dim string_y As String
    If (item_y.SubItems.Count <= m_ColumnNumber) Then
      string_y = ""
    Else
      string_y = item_y.SubItems(m_ColumnNumber).Text
    End If

    Dim result As Integer
    If m_SortOrder = SortOrder.Ascending Then
      result = String.Compare(string_x, string_y)
    Else
      ' Descending swaps the arguments: comparing "a" with "b" then gives a positive result, so
      ' "b" comes first.
      result = String.Compare(string_y, string_x)
    End If

    Return result
  End Function
End Class
