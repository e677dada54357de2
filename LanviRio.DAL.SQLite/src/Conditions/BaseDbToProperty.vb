Imports System.Data.SQLite
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Manifest

Namespace Conditions

    ''' <summary>
    ''' The column positions of the condition count and field id are held as settable properties, so
    ''' the same reading code works against different query layouts.
    ''' </summary>
    Public MustInherit Class BaseDbToProperty

        Public MustOverride Function GetProperty(ByVal dr As SQLiteDataReader) As IProperty

        Public Sub New(ByVal manifest As IManifest)
            _Manifest = manifest
        End Sub

        ''' <summary>
        ''' Until a caller sets this, it is 0, and GetConditionCount reads column 0.
        ''' </summary>
        Public Property IndexOfConditionCount As Integer

        ''' <summary>
        ''' This defaults to 0 in the same way and must be set to the column holding the field id
        ''' before GetConditionFieldId is used.
        ''' </summary>
        Public Property IndexOfConditionFieldId As Integer

        Public ReadOnly Property Manifest As IManifest

        Public Function GetConditionCount(ByVal dr As SQLiteDataReader) As Integer
            Return dr.GetInt32(IndexOfConditionCount)
        End Function

        Public Function GetConditionFieldId(ByVal dr As SQLiteDataReader) As Integer
            Return dr.GetInt32(IndexOfConditionFieldId)
        End Function

    End Class

End Namespace
