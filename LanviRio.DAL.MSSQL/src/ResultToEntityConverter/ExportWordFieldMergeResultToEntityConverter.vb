Imports LanviRio.Domain.ExportWordFieldMerge

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Maps one reader row onto an ExportWordFieldMerge, reading eight consecutive ordinals from
    ''' Offset. It resolves no field IDs, so the manifest taken by the constructor is stored but not
    ''' consulted here.
    ''' </summary>
    Public Class ExportWordFieldMergeResultToEntityConverter : Inherits ResultToEntityConverter.BaseResultToEntityConverter(Of Domain.ExportWordFieldMerge.ExportWordFieldMerge)
        Private _Manifest As Domain.Manifest.IManifest
        Public Property Manifest As Domain.Manifest.IManifest
            Get
                Return Me._Manifest
            End Get
            Set(value As Domain.Manifest.IManifest)
                Me._Manifest = value
            End Set
        End Property

        Public Sub New(ByVal manifest As Domain.Manifest.IManifest)
            Me.Manifest = manifest
        End Sub

        ''' <summary>
        ''' Added to every ordinal. With Offset 3, Id is read from ordinal 3 and Modified from 10.
        ''' </summary>
        Public Property Offset As Integer = 0

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As Domain.ExportWordFieldMerge.ExportWordFieldMerge
            Dim obj As New Domain.ExportWordFieldMerge.ExportWordFieldMerge()
            obj.Id = MyBase.GetInteger(dr, 0 + Me.Offset)
            obj.Name = MyBase.GetString(dr, 1 + Me.Offset)
            obj.Description = MyBase.GetString(dr, 2 + Me.Offset)
            obj.TemplatePath = MyBase.GetString(dr, 3 + Me.Offset)
            ' SaveAsType keeps the raw integer from the row; no range check is done here.
            obj.SaveAsType = MyBase.GetInteger(dr, 4 + Me.Offset)
            obj.OpenAfterExport = MyBase.GetBoolean(dr, 5 + Me.Offset)
            obj.UseTempPath = MyBase.GetBoolean(dr, 6 + Me.Offset)
            obj.Modified = MyBase.GetDate(dr, 7 + Me.Offset)

            ' Marked clean after all assignments, so the loaded values form the object's starting
            ' state.
            obj.MarkClean()

            Return obj
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As Domain.ExportWordFieldMerge.ExportWordFieldMerge) As Domain.ExportWordFieldMerge.ExportWordFieldMerge
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
