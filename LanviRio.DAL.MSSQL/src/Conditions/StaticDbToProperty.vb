Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain

Namespace Conditions
    ''' <summary>
    ''' Pairs the operator read from the row with either a tag or a manifest field, and hands the
    ''' property back marked clean.
    ''' </summary>
    Public Class StaticDbToProperty
        Inherits BaseDbToProperty
#Region "Properties"
        ''' <summary>
        ''' Key for the manifest's DynamicObjectCache, so the generated operator converter type is
        ''' built and instantiated once per manifest and then shared.
        ''' </summary>
        Public Const CACHE_MSSQL_DB_TO_OPERATOR As String = "MSSQL_DbToOperatorClass"
#End Region
#Region "Constructors"
        Public Sub New(ByVal manifest As IManifest)
            MyBase.New(manifest)
        End Sub
#End Region
#Region "Methods"
        ''' <summary>
        ''' Gets the property.
        ''' </summary>
        ''' <param name="dr">The dr.</param>
        ''' <returns>IProperty.</returns>
        Public Overrides Function GetProperty(ByVal dr As SqlDataReader) As Domain.Conditions.Properties.IProperty
            ' Get operator.
            Dim op As IOperator = Me.GetDbToPropertyConverter().GetOperator(dr)
            ' Is this tag property?
            Dim fieldId As Integer = Me.GetConditionFieldId(dr)
            Dim fieldProperty As IProperty
            ' A field ID of -1 means a tag condition; any other value must be a key in the
            ' manifest's FieldIdDict. Either way the same operator instance is attached.
            If fieldId = -1 Then
                fieldProperty = New TagProperty() With {
                    .Operator = op
                }
            Else
                ' Get field.
                Dim field As IBaseFieldDefinition = Nothing
                ' The ContainsKey guard avoids a KeyNotFoundException, so an unknown ID reaches
                ' the explicit exception below with the ID in its message, e.g. 42 gives "Out of
                ' range 42".
                If Me.Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then field = Me.Manifest.EntityDefinition.FieldIdDict.Item(fieldId)
                If field IsNot Nothing Then
                    fieldProperty = New FieldProperty() With {
                        .Field = field,
                        .Operator = op
                    }
                Else
                    Throw New IndexOutOfRangeException(String.Format("Out of range {0}", fieldId))
                End If
            End If
            ' Return a non-dirty property.
            CType(fieldProperty, IDirtyBase).MarkClean()
            ' The IDirtyBase cast above needs both TagProperty and FieldProperty to implement that
            ' interface, otherwise it throws InvalidCastException before anything is returned.
            Return fieldProperty
        End Function
        ''' <summary>
        ''' Gets the property to query converter.
        ''' </summary>
        Public Function GetDbToPropertyConverter() As BaseDbToOperator
            ' Build cacheKey.
            Dim cacheKey As String = String.Format(StaticDbToProperty.CACHE_MSSQL_DB_TO_OPERATOR)
            ' Try to get from cache.
            Dim cachedResult As BaseDbToOperator
            ' With the check-then-add, the converter is only built on the first call for a
            ' manifest.
            If Me.Manifest.DynamicObjectCache.ContainsKey(cacheKey) Then
                ' We assume that it was done right, means that we never add
                ' an other typeof to a cachkey.
                cachedResult = CType(Me.Manifest.DynamicObjectCache.Item(cacheKey), BaseDbToOperator)
            Else
                ' Build it!
                Dim filterLoader As New DbToOperatorLoader(Me.Manifest)
                ' The loader supplies a type derived from BaseDbToOperator;
                ' Activator.CreateInstance needs it to have a public parameterless constructor.
                cachedResult = CType(Activator.CreateInstance(filterLoader.GetOperatorToDbType), BaseDbToOperator)
                ' Add to cache.
                Me.Manifest.DynamicObjectCache.Add(cacheKey, cachedResult)
            End If
            ' Return 
            Return cachedResult
        End Function
#End Region
    End Class
End Namespace
