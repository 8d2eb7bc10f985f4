' Helper has only an empty Friend constructor. ListViewComparer orders ListView items by the text
' of one chosen sub-item column, in the chosen direction.
Namespace UI

Public Class Helper

    Friend Sub New()

    End Sub

End Class
#Region "Sort Columns in a ListView Control"
Public Class ListViewComparer
    Implements IComparer
    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder
    Public Sub New( _
        ByVal column_number As Integer, _
        ByVal sort_order As SortOrder)
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
    End Sub


    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
    Implements System.Collections.IComparer.Compare

        ' Any object that is not a ListViewItem makes DirectCast throw InvalidCastException.
        Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
        Dim item_y As ListViewItem = DirectCast(y, ListViewItem)

        Dim string_x As String
        ' An item with too few sub-items compares as an empty string. For example, column 2 on an
        ' item with 2 sub-items gives "".
        If item_x.SubItems.Count <= m_ColumnNumber Then
            string_x = ""
        Else
            string_x = item_x.SubItems(m_ColumnNumber).Text
        End If

        Dim string_y As String
        If item_y.SubItems.Count <= m_ColumnNumber Then
            string_y = ""
        Else
            string_y = item_y.SubItems(m_ColumnNumber).Text
        End If

        ' Compare the two items.
        Dim result As Integer
        'Order = ascending
        If (m_SortOrder = SortOrder.Ascending) Then
            ' Descending order swaps the arguments instead of negating the result. Any SortOrder
            ' other than Ascending, including None, sorts descending.
            result = String.Compare(string_x, string_y)
        Else
            result = String.Compare(string_y, string_x)
        End If
        Return result
    End Function

End Class
#End Region
End Namespace
