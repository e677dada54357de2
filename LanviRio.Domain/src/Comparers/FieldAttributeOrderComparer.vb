Imports LanviRio.Domain.FieldAttribute

Namespace Comparers

  Public Class FieldAttributeOrderComparer
    Implements IComparer(Of BaseFieldAttribute)

#Region " IComparer<T> "

    ''' <summary>
    ''' Sorts ascending by Order. Equal Orders give 0, so the sort in use decides their relative
    ''' position. Neither argument may be Nothing, since both are dereferenced.
    ''' </summary>
    Public Function Compare(x As BaseFieldAttribute, y As BaseFieldAttribute) As Integer Implements IComparer(Of BaseFieldAttribute).Compare
      If x.Order > y.Order Then
        Return 1
      ElseIf x.Order < y.Order Then
        Return -1
      Else
        Return 0
      End If
    End Function

#End Region

  End Class

End Namespace
