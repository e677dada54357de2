Imports System.Reflection
Imports LanviRio.Common.Language
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.FieldDefinition

Namespace Conditions.Factories

  Public Class OperatorFactory

    ''' <summary>
    ''' Returns every non-abstract type in the assembly that defines IProperty that can be assigned
    ''' to the operator interface for prop, ordered by DisplayOrderAttribute. The query is deferred,
    ''' so the reflection and any exception for a missing DisplayOrderAttribute happen when the
    ''' result is enumerated, not during this call.
    ''' </summary>
    Public Shared Function GetPossibleOperators(ByVal prop As IProperty) As IEnumerable(Of Type)

      Dim opType As Type = PropertyFactory.GetAllowedOperatorType(prop)
      If opType Is Nothing Then
        ' A field property with no field has no operator type, so no operators are offered.
        Return New List(Of Type)
      Else
        Dim operatorTypes = From typ In System.Reflection.Assembly.GetAssembly(GetType(IProperty)).GetTypes
                 Where opType.IsAssignableFrom(typ) And Not (typ.IsAbstract)
                 Select typ
        Return From typ In operatorTypes
                 Order By OrderByDisplayOrderAttribute(typ)
      End If
    End Function

    Private Shared Function OrderByDisplayOrderAttribute(type As Type) As Integer
      If type Is Nothing Then Return 0

      Dim att = type.GetCustomAttribute(Of DisplayOrderAttribute)()
      If att IsNot Nothing Then
        Return att.Order
      Else
        Throw New NotImplementedException(String.Format("Type '{0}' does not implement '{1}'", type.Name, NameOf(DisplayOrderAttribute)))
      End If
    End Function

  End Class

End Namespace
