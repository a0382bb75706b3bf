''' <summary>
''' Orders ListView items by one column through IComparer. Column 1 is compared by the integer in
''' each sub-item's Tag, formatted as fifteen zero-padded digits so that text comparison follows
''' numeric order: 42 and 7 become "000000000000042" and "000000000000007", which puts 7 first.
''' Every other column compares sub-item Text with String.Compare. An item with too few sub-items
''' counts as 0 or an empty string. Any sort order other than Ascending simply swaps the two
''' operands.
''' </summary>
Public Class ListViewComparer
    Implements IComparer

    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder
    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
    End Sub

    ' Compare the items in the appropriate column
    ' for objects x and y.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements IComparer.Compare

        Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
        Dim item_y As ListViewItem = DirectCast(y, ListViewItem)

        ' Get the sub-item values to compare.
        If m_ColumnNumber = 1 Then
            Dim val_x As Integer
            If item_x.SubItems.Count <= m_ColumnNumber Then val_x = 0 Else val_x = CInt(item_x.SubItems(m_ColumnNumber).Tag)
            Dim val_y As Integer
            If item_y.SubItems.Count <= m_ColumnNumber Then val_y = 0 Else val_y = CInt(item_y.SubItems(m_ColumnNumber).Tag)

            ' Compare them.
            If m_SortOrder = SortOrder.Ascending Then
                Return String.Compare(Format(val_x, "000000000000000"), Format(val_y, "000000000000000"))
            Else
                Return String.Compare(Format(val_y, "000000000000000"), Format(val_x, "000000000000000"))
            End If

        Else
            Dim val_x As String
            If item_x.SubItems.Count <= m_ColumnNumber Then val_x = "" Else val_x = item_x.SubItems(m_ColumnNumber).Text
            Dim val_y As String
            If item_y.SubItems.Count <= m_ColumnNumber Then val_y = "" Else val_y = item_y.SubItems(m_ColumnNumber).Text

            ' Compare them.
            If m_SortOrder = SortOrder.Ascending Then
                Return String.Compare(val_x, val_y)
            Else
                Return String.Compare(val_y, val_x)
            End If

        End If

    End Function

End Class
