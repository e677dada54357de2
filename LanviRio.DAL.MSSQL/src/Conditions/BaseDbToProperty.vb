Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Dirty

Namespace Conditions
    ''' <summary>
    ''' Abstract base that turns one SqlDataReader row into a condition property; subclasses supply
    ''' GetProperty, while the column ordinals for the condition count and field ID are set on the
    ''' instance before any row is read.
    ''' </summary>
    Public MustInherit Class BaseDbToProperty
#Region "Properties"
        ''' <summary>
        ''' Gets the index of the condition count.
        ''' </summary>
        Public Property IndexOfConditionCount As Integer
        ''' <summary>
        ''' Gets the index of the condition field ID.
        ''' </summary>
        Public Property IndexOfConditionFieldId As Integer
        ''' <summary>
        ''' Gets the manifest.
        ''' </summary>
        Public ReadOnly Property Manifest As IManifest
#End Region
#Region "Constructors"
        ''' <summary>
        ''' Initializes a new instance of the <see cref="BaseDbToProperty" /> class.
        ''' </summary>
        ''' <param name="manifest">The manifest.</param>
        Public Sub New(ByVal manifest As IManifest)
            ' Kept for subclasses: StaticDbToProperty uses it to resolve field IDs through
            ' EntityDefinition and to cache its operator converter in DynamicObjectCache.
            Me._Manifest = manifest
        End Sub
#End Region
#Region "Methods"
        ''' <summary>
        ''' Gets the condition count.
        ''' </summary>
        ''' <param name="dr">The dr.</param>
        ''' <returns>System.Int32.</returns>
        Public Function GetConditionCount(ByVal dr As SqlDataReader) As Integer
            ' Reads the column at IndexOfConditionCount as an Int32; the ordinal is 0 until set,
            ' and GetInt32 throws if the value is DBNull or not an integer.
            Return dr.GetInt32(Me.IndexOfConditionCount)
        End Function
        ''' <summary>
        ''' Gets the condition field identifier.
        ''' </summary>
        ''' <param name="dr">The dr.</param>
        ''' <returns>System.Int32.</returns>
        Public Function GetConditionFieldId(ByVal dr As SqlDataReader) As Integer
            ' Same pattern for the field ID column; StaticDbToProperty treats a value of -1 from
            ' here as a tag condition with no field.
            Return dr.GetInt32(Me.IndexOfConditionFieldId)
        End Function
        ''' <summary>
        ''' Gets the property.
        ''' </summary>
        ''' <param name="dr">The dr.</param>
        ''' <returns>IProperty.</returns>
        Public MustOverride Function GetProperty(ByVal dr As SqlDataReader) As IProperty
#End Region
    End Class
End Namespace
