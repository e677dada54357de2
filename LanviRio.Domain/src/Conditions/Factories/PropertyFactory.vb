Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.FieldDefinition

Namespace Conditions.Factories

  Public Class PropertyFactory

    Public Shared Function GetAllowedOperatorType(ByVal prop As IProperty) As Type

      Dim t = prop.GetType()
      ' Matches the exact runtime type, so a subclass of FieldProperty or TagProperty falls
      ' through to the exception.
      Select Case t
        Case GetType(FieldProperty)
          Dim fieldProp As FieldProperty = CType(prop, FieldProperty)
          If fieldProp.Field Is Nothing Then
            Return Nothing
          Else
            ' Reads the attribute declared on the field's own class only, not an inherited one,
            ' and First throws if the class has none. Example: an IntegerFieldDefinition gives
            ' IIntegerOperator.
            Return CType(fieldProp.Field.GetType().GetCustomAttributes(GetType(OperatorBaseTypeAttribute), False).First(), OperatorBaseTypeAttribute).OpType
          End If
        Case GetType(TagProperty)
          Return GetType(ITagOperator)
        Case Else
          Throw New NotImplementedException(String.Format("Type: {0} is not implemented", t.ToString))
      End Select
    End Function

  End Class

End Namespace
