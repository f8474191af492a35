' Orders ListView rows by one column, for use as a list view item sorter. Each comparison reads
' that column's sub-item text and compares it as numbers, then as dates, then as plain text.
' Descending order swaps the operands.
Imports System.Windows.Forms
Imports System

Class ListViewComparer
    Implements IComparer
    ''' <summary>
    ''' Column and order are fixed at construction, so a different sort needs a new comparer.
    ''' </summary>
    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder

    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem
        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)

        ' Get the sub-item values.
        Dim string_x As String
        ' A row with too few sub-items sorts as if its cell were empty.
        If listviewX.SubItems.Count <= m_ColumnNumber Then
            string_x = ""
        Else
            string_x = listviewX.SubItems(m_ColumnNumber).Text
        End If

        Dim string_y As String
        If listviewY.SubItems.Count <= m_ColumnNumber Then
            string_y = ""
        Else
            string_y = listviewY.SubItems(m_ColumnNumber).Text
        End If

        ' Compare them.
        If m_SortOrder = SortOrder.Ascending Then
            ' And binds tighter than Or, so column 2 always takes the numeric branch even when its
            ' text is not numeric.
            If IsNumeric(string_x) And IsNumeric(string_y) Or m_ColumnNumber = 2 Then
                ' "1.5 MB" becomes "1500". Both sides are scaled alike, so the order is unchanged.
                ' An empty cell stays empty, and Val gives 0 for it.
                If string_x <> "" Then string_x = CStr(CDbl(string_x.Replace(" MB", "")) * 1000)
                If string_y <> "" Then string_y = CStr(CDbl(string_y.Replace(" MB", "")) * 1000)
                Return Val(string_x).CompareTo(Val(string_y))
            ElseIf IsDate(string_x) And IsDate(string_y) Then
                Return Date.Compare(CDate(string_x), CDate(string_y))
            Else
                Return String.Compare(string_x, string_y)
            End If
        Else
            If IsNumeric(string_x) And IsNumeric(string_y) Or m_ColumnNumber = 2 Then
                ' Val reads only the leading number, so "1.5 MB" gives 1.5 here without removing
                ' the suffix.
                Return Val(string_y).CompareTo(Val(string_x))
            ElseIf IsDate(string_x) And IsDate(string_y) Then
                Return Date.Compare(CDate(string_y), CDate(string_x))
            Else
                Return String.Compare(string_y, string_x)
            End If
        End If
    End Function
End Class
