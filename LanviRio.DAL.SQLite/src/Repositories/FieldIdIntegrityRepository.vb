Imports System.Data.SQLite
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldIdIntegrity
Imports LanviRio.Domain.Manifest

Namespace Repositories
    ''' <summary>
    ''' Runs four read-only checks that report unknown field ids stored in entity filters,
    ''' conditions, print entity reports and print entity summaries. The entity type given at
    ''' construction is kept for the instance's lifetime. It is passed together with the Manifest to
    ''' every check's query builder, so one instance always checks a single entity type. Each check
    ''' builds its own command, runs it through the inherited reader helper and returns the rows
    ''' that Fill converts into IntegrityCheckId entities. No check depends on another having run
    ''' first.
    ''' </summary>
    Public Class FieldIdIntegrityRepository
        Inherits BaseEntityRepository(Of IntegrityCheckId)
        Implements IFieldIdIntegrityRepository

#Region " Members "

        ''' <summary>
        ''' Assigned only by the public constructor and never reassigned afterwards.
        ''' </summary>
        Private _EntityType As Type

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Kept Private so outside callers must use the overload that supplies an entity type. This
        ''' constructor would leave _EntityType as Nothing.
        ''' </summary>
        Private Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Creates a new instance of FieldIdIntegrityRepository that can be used as generic repository
        ''' </summary>
        ''' <param name="manifest">The manifest to use the repository with</param>
        Public Sub New(manifest As IManifest, entityType As Type)
            MyBase.New(manifest)
            _EntityType = entityType
        End Sub

#End Region

#Region " Public Properties "

        Public ReadOnly Property EntityType As Type
            Get
                Return _EntityType
            End Get
        End Property

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Unlike the export repositories, this converter is created without the Manifest. Each row
        ''' becomes one IntegrityCheckId, and no rows give an empty collection.
        ''' </summary>
        Public Overrides Function Fill(dr As System.Data.SQLite.SQLiteDataReader) As IEntityCollection(Of IntegrityCheckId)
            Dim col As New EntityCollection(Of IntegrityCheckId)
            Dim conv As New FieldIdIntegrityResultToEntityConverter
            While dr.Read()
                col.Add(conv.ConvertToEntityBase(dr))
            End While
            Return col
        End Function

        ''' <summary>
        ''' check for unknown field ids in EntityFilter fields
        ''' </summary>
        Public Function GetUnknownFieldIdsInEntityFilters() As IEnumerable(Of IntegrityCheckId) Implements IFieldIdIntegrityRepository.GetUnknownFieldIdsInEntityFilters
            ' The builder receives EntityType, so the query is limited to the type this instance
            ' was created for.
            Dim qb As New FieldIdIntegrityEntityFilterQueryBuilder(Manifest, EntityType)

            Using comm As SQLiteCommand = qb.GetFieldIdIntegrityCheckQuery()
                Return ExecuteDataReader(comm)
            End Using
        End Function

        ''' <summary>
        ''' check for unknown field ids in Conditions fields
        ''' </summary>
        Public Function GetUnknownFieldIdsInConditions() As IEnumerable(Of IntegrityCheckId) Implements IFieldIdIntegrityRepository.GetUnknownFieldIdsInConditions
            ' Only the builder class differs from the other checks. The query it produces alone
            ' decides which stored definitions are scanned.
            Dim qb As New FieldIdIntegrityConditionsQueryBuilder(Manifest, EntityType)

            Using comm As SQLiteCommand = qb.GetFieldIdIntegrityCheckQuery()
                Return ExecuteDataReader(comm)
            End Using
        End Function

        ''' <summary>
        ''' check for unknown field ids in PrintEntityReport fields
        ''' </summary>
        Public Function GetUnknownFieldIdsInPrintEntityReports() As IEnumerable(Of IntegrityCheckId) Implements IFieldIdIntegrityRepository.GetUnknownFieldIdsInPrintEntityReports
            ' Uses the same execution path as the filter and condition checks. The returned rows
            ' use the same IntegrityCheckId shape.
            Dim qb As New FieldIdIntegrityPrintEntityReportQueryBuilder(Manifest, EntityType)

            Using comm As SQLiteCommand = qb.GetFieldIdIntegrityCheckQuery()
                Return ExecuteDataReader(comm)
            End Using
        End Function

        ''' <summary>
        ''' check for unknown field ids in PrintEntitySummary fields
        ''' </summary>
        Public Function GetUnknownFieldIdsInPrintEntitySummary() As IEnumerable(Of IntegrityCheckId) Implements IFieldIdIntegrityRepository.GetUnknownFieldIdsInPrintEntitySummary
            ' Like the other checks, it creates a new builder on every call. Repeated calls
            ' therefore re-run the query instead of reusing earlier results.
            Dim qb As New FieldIdIntegrityPrintEntitySummaryQueryBuilder(Manifest, EntityType)

            Using comm As SQLiteCommand = qb.GetFieldIdIntegrityCheckQuery()
                Return ExecuteDataReader(comm)
            End Using
        End Function

#End Region

    End Class
End Namespace
