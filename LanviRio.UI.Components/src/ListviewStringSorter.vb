Imports System.Collections

''' <summary>
''' Orders ListView items by the text of one subitem column using String.CompareTo, which compares
''' by the current culture; descending order swaps the operands, which flips the sign of the result.
''' </summary>
Public Class ListviewStringSorter
    Implements IComparer

    Public Column As Integer
    Public Order As System.Windows.Forms.SortOrder = SortOrder.Ascending

    Public Sub New()
        Column = 0
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Arguments that are not ListViewItems count as equal.
        If Not (TypeOf x Is ListViewItem) Then Return 0
        If Not (TypeOf y Is ListViewItem) Then Return 0

        Dim subItemA As ListViewItem = CType(x, ListViewItem)
        Dim subItemB As ListViewItem = CType(y, ListViewItem)
        ' Column must be a valid subitem index for both items, or SubItems throws.
        Dim A As String = subItemA.SubItems(Column).Text
        Dim B As String = subItemB.SubItems(Column).Text
        Dim compareResult As Integer

        If Order = SortOrder.Ascending Then
            compareResult = A.CompareTo(B)
        Else
            compareResult = B.CompareTo(A)
        End If

        Return compareResult
    End Function
End Class
