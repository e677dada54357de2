Imports System.Collections.Generic
Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.Domain.FieldAttribute

Namespace FieldDefinition
    ''' <summary>
    ''' Helfer um die Entity-Property welche zu einer FieldDefintion gehört, zu erhalten
    ''' </summary>
    Public Class EntityPropertiesHelper
        ''' <summary>
        ''' Gibt ein Dictionray zurück mit der Field.Id als Key, und die 'EntityPropertyInfo' als Value zurück
        ''' </summary>
        Public Function GetFieldIdEntityPropertyInfoDict(EntityType As Type) As Dictionary(Of Integer, EntityPropertyInfo)
            ' Maps each field Id to the entity property that carries a BaseFieldAttribute with
            ' that Id.
            Dim rtn = New Dictionary(Of Integer, EntityPropertyInfo)

            ' GetProperties with no arguments returns only public properties, and they are visited
            ' in the order SortByName gives.
            For Each objProperty In EntityType.GetProperties().SortByName()
                ' Properties without the attribute give Nothing and are left out;
                ' GetCustomAttribute throws if a property carries more than one matching
                ' attribute.
                Dim att = objProperty.GetCustomAttribute(Of BaseFieldAttribute)()
                If att IsNot Nothing Then
                    ' Dictionary.Add throws when two properties declare the same Id, so ids must
                    ' be unique per entity type.
                    rtn.Add(att.Id, New EntityPropertyInfo(objProperty, att))
                End If
            Next

            Return rtn
        End Function

        ''' <summary>
        ''' Pairs a property with the field attribute found on it.
        ''' </summary>
        Public Class EntityPropertyInfo
            Public Sub New(propertyInfo As PropertyInfo, attribute As BaseFieldAttribute)
                _PropertyInfo = propertyInfo
                _Attribute = attribute
            End Sub

            Public ReadOnly Property PropertyInfo As PropertyInfo
            Public ReadOnly Property Attribute As BaseFieldAttribute
        End Class
    End Class
End Namespace
