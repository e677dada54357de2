Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.FieldIdIntegrity
Imports LanviRio.Domain

Namespace Repositories
    ''' <summary>
    ''' Reports field ids that are unknown for one entity type. The type given to the constructor is
    ''' passed, together with Manifest, to every integrity query builder, so one instance checks
    ''' only that type.
    ''' </summary>
    Public Class FieldIdIntegrityRepository
        Inherits BaseEntityRepository(Of IntegrityCheckId)
        Implements IFieldIdIntegrityRepository

        ''' <summary>
        ''' Assigned in the public constructor and read through EntityType by all four checks.
        ''' </summary>
        Private _EntityType As Type

        ''' <summary>
        ''' Private, so code outside the class cannot create this repository without giving an
        ''' entity type.
        ''' </summary>
        Private Sub New(manifest As Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        Public Sub New(manifest As Manifest.IManifest, entityType As Type)
            MyBase.New(manifest)
            _EntityType = entityType
        End Sub

        Public ReadOnly Property EntityType As Type
            Get
                Return _EntityType
            End Get
        End Property

        ''' <summary>
        ''' Unlike the export repositories, this converter is created without the Manifest; each row
        ''' becomes one IntegrityCheckId, and a result with no rows gives an empty collection.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of IntegrityCheckId)
            Dim items As New EntityCollection(Of IntegrityCheckId)
            Dim c As New ResultToEntityConverter.FieldIdIntegrityResultToEntityConverter
            Do While dr.Read()
                Dim item = c.ConvertToEntityBase(dr)
                items.Add(item)
            Loop
            Return items
        End Function

        ''' <summary>
        ''' All four checks have the same shape: a builder for one place where field ids are stored,
        ''' created with Manifest and EntityType, gives the command, and the result of
        ''' ExecuteDataReader is returned. This check covers entity filters.
        ''' </summary>
        Public Function GetUnknownFieldIdsInEntityFilters() As IEnumerable(Of IntegrityCheckId) Implements IFieldIdIntegrityRepository.GetUnknownFieldIdsInEntityFilters
            Dim sb As New QueryBuilder.FieldIdIntegrityEntityFilterQueryBuilder(Manifest, EntityType)
            Using cmd As SqlCommand = sb.GetFieldIdIntegrityCheckQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Same pattern as the filter check, with the conditions query builder.
        ''' </summary>
        Public Function GetUnknownFieldIdsInConditions() As IEnumerable(Of IntegrityCheckId) Implements IFieldIdIntegrityRepository.GetUnknownFieldIdsInConditions
            Dim sb As New QueryBuilder.FieldIdIntegrityConditionsQueryBuilder(Manifest, EntityType)
            Using cmd As SqlCommand = sb.GetFieldIdIntegrityCheckQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Same pattern, with the builder for print entity reports.
        ''' </summary>
        Public Function GetUnknownFieldIdsInPrintEntityReports() As IEnumerable(Of IntegrityCheckId) Implements IFieldIdIntegrityRepository.GetUnknownFieldIdsInPrintEntityReports
            Dim sb As New QueryBuilder.FieldIdIntegrityPrintEntityReportQueryBuilder(Manifest, EntityType)
            Using cmd As SqlCommand = sb.GetFieldIdIntegrityCheckQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Same pattern, with the builder for print entity summaries.
        ''' </summary>
        Public Function GetUnknownFieldIdsInPrintEntitySummary() As IEnumerable(Of IntegrityCheckId) Implements IFieldIdIntegrityRepository.GetUnknownFieldIdsInPrintEntitySummary
            Dim sb As New QueryBuilder.FieldIdIntegrityPrintEntitySummaryQueryBuilder(Manifest, EntityType)
            Using cmd As SqlCommand = sb.GetFieldIdIntegrityCheckQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function
    End Class
End Namespace
