Namespace FieldDefinition

  Public Class FieldDefinitionDeclareOrderComparer
    Implements IComparer(Of IBaseFieldDefinition)

    ''' <summary>
    ''' Orders fields by the weight from GetWeight, then by Id within the same weight, so plain
    ''' fields come first, then age fields, then concat fields. Example: a string field with Id 7
    ''' (weight 1) sorts before an age field with Id 2 (weight 10).
    ''' </summary>
    Public Function Compare(ByVal field1 As IBaseFieldDefinition, ByVal field2 As IBaseFieldDefinition) As Integer Implements System.Collections.Generic.IComparer(Of IBaseFieldDefinition).Compare
      Dim field1Weight As Integer = Me.GetWeight(field1)
      Dim field2Weight As Integer = Me.GetWeight(field2)

      If field1Weight < field2Weight Then
        Return -1
      ElseIf field1Weight = field2Weight Then
        If (field1.Id < field2.Id) Then
          Return -1
        ElseIf (field1.Id = field2.Id) Then
          Return 0
        ElseIf (field1.Id > field2.Id) Then
          Return +1
        End If
      ElseIf field1Weight > field2Weight Then
        Return 1
      Else
        Throw New ArgumentException("Unable to sort two IBaseFieldDefinition classes")
      End If
    End Function

    Private Function GetWeight(ByVal field As IBaseFieldDefinition) As Integer
      ' The runtime type is tested. A class implementing both interfaces gets 10, because the age
      ' test comes first.
      Dim fieldType As Type = field.GetType
      If GetType(IAgeFieldDefinition).IsAssignableFrom(fieldType) Then
        Return 10
      ElseIf GetType(IConcatFieldDefinition).IsAssignableFrom(fieldType) Then
        Return 20
      Else
        Return 1
      End If
    End Function

  End Class

End Namespace
