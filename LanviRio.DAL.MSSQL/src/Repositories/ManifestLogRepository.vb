Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.Dirty
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports Microsoft.Data.SqlClient
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.Domain.Manifest

Namespace Repositories
Public Class ManifestLogRepository
    Inherits BaseEntityRepository(Of DirtyBase)
    Implements IManifestLogRepository

#Region "Constructor"

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

#End Region


#Region "Methods"

    ''' <summary>
    ''' Returns Nothing, because this repository only writes log entries and maps no rows to
    ''' entities.
    ''' </summary>
    Public Overrides Function Fill(ByVal dr As SqlDataReader) As Domain.IEntityCollection(Of DirtyBase)
        Return Nothing
    End Function

    ''' <summary>
    ''' Inserts one log entry. The query builder takes no argument and builds the insert from the
    ''' manifest given to the constructor.
    ''' </summary>
    Public Sub Save() Implements IManifestLogRepository.Save
        Dim b As New ManifestLogInsertQueryBuilder(Manifest)
        Using cmd As SqlCommand = b.GetInsertQuery()
            ExecuteNonQuery(cmd)
        End Using
    End Sub

#End Region

End Class
End Namespace
