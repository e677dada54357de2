Imports System.Collections

''' <summary>
''' Sorts like the string sorter, but parses subitem text as Single first, so "10" sorts after "9"
''' rather than before it.
''' </summary>
Public Class ListviewIntegerSorter
    Implements IComparer

    Public Column As Integer
    Public Order As System.Windows.Forms.SortOrder = SortOrder.Ascending

    Public Sub New()
        Column = 0
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If Not (TypeOf x Is ListViewItem) Then Return 0
        If Not (TypeOf y Is ListViewItem) Then Return 0

        Dim subItemA As ListViewItem = CType(x, ListViewItem)
        Dim subItemB As ListViewItem = CType(y, ListViewItem)
        ' Single.Parse uses the current culture and throws on empty or non-numeric text, so every
        ' item must hold a number in Column.
        Dim A As Single = Single.Parse(subItemA.SubItems(Column).Text)
        Dim B As Single = Single.Parse(subItemB.SubItems(Column).Text)
        Dim compareResult As Integer

        If Order = SortOrder.Ascending Then
            ' Example: A = 2 and B = 10 give -1 when ascending; descending compares 10 with 2 and
            ' gives 1.
            compareResult = A.CompareTo(B)
        Else
            compareResult = B.CompareTo(A)
        End If

        Return compareResult
    End Function
End Class
