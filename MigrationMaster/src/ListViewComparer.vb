Public Class ListViewComparer
    Implements IComparer
    'The column number to compare
    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder
    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
    End Sub

    'Compare the items in the appropriate column
    'for objects x and y.
    'for the columns set in NumericFields array we compare values, not strings

    Public NumericFields() As Boolean
    Public DateFields() As Boolean ' boolean array shows whether this column should be sorted by date or not

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements System.Collections.IComparer.Compare
        Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
        Dim item_y As ListViewItem = DirectCast(y, ListViewItem)

        'Get the sub-item values.
        Dim string_x As String
        ' A row with fewer sub-items than the column compares as empty text.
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

        ' The flag arrays are created or grown on first use so that indexing by the column number
        ' never goes out of range; unmarked columns read False and fall through to text
        ' comparison.
        If DateFields Is Nothing Then
            ReDim DateFields(m_ColumnNumber)
        End If
        If NumericFields Is Nothing Then
            ReDim NumericFields(m_ColumnNumber)
        End If

        If UBound(NumericFields) < m_ColumnNumber Then
            'fill not initialized part of boolean array
            ReDim Preserve NumericFields(m_ColumnNumber)
            NumericFields(m_ColumnNumber) = False
        End If

        If UBound(DateFields) < m_ColumnNumber Then
            'fill not initialized part of boolean array
            ReDim Preserve DateFields(m_ColumnNumber)
            DateFields(m_ColumnNumber) = False
        End If

        ' A column marked both numeric and date is compared numerically.
        If NumericFields(m_ColumnNumber) Then
            ' Descending order swaps the arguments rather than negating the result.
            If m_SortOrder = SortOrder.Ascending Then
                ' Values are compared as numbers so that the comparison follows numeric order;
                ' 5 sorts before 12, whereas plain text would put "5" after "12".
                Return CDbl(GetValue(string_x)).CompareTo(CDbl(GetValue(string_y)))
            Else
                Return CDbl(GetValue(string_y)).CompareTo(CDbl(GetValue(string_x)))
            End If
        ElseIf DateFields(m_ColumnNumber) Then
            If m_SortOrder = SortOrder.Ascending Then
                ' Empty cells count as the earliest date; other cells must convert with CDate, or the comparison raises an error.
                Return DateTime.Compare(If(string_x = "", Date.MinValue, CDate(string_x)), If(string_y = "", Date.MinValue, CDate(string_y)))
            Else
                Return DateTime.Compare(If(string_y = "", Date.MinValue, CDate(string_y)), If(string_x = "", Date.MinValue, CDate(string_x)))
            End If
        Else
            'Compare them.
            If m_SortOrder = SortOrder.Ascending Then
                Return String.Compare(string_x, string_y)
            Else
                Return String.Compare(string_y, string_x)
            End If
        End If

    End Function
End Class
