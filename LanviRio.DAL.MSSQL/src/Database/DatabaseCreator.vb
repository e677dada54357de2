Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL.MSSQL.Repositories
Imports LanviRio.Domain.Database
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient
Imports LangResource = LanviRio.Common.Language.My.Resources.LangResource

Namespace Database

    ''' <summary>
    ''' Builds a new SQL Server database for a manifest in stages: create the catalog, run the
    ''' static DDL, create the dynamic tables, then write the .dbx2 file.
    ''' </summary>
    Public Class DatabaseCreator
        Implements IDatabaseCreator

        Public Sub New(manifest As IManifest)
            Me._Manifest = manifest
        End Sub

        Public ReadOnly Property Manifest As IManifest Implements IDatabaseCreator.Manifest

        ''' <summary>
        ''' Every failure is recorded in validationResult rather than thrown, and the method returns
        ''' at the first failed stage. Earlier stages are not undone, so a failure in the DDL stage
        ''' leaves the newly created catalog on the server.
        ''' </summary>
        Public Sub CreateDatabase(validationResult As ValidationResult) Implements IDatabaseCreator.CreateDatabase
            ' DirectCast sits outside every Try, so a manifest whose connection is not a
            ' DatabaseConnection raises InvalidCastException to the caller.
            Dim connection As DatabaseConnection = DirectCast(Me.Manifest.DatabaseConnection, DatabaseConnection)

            ' Path is the .dbx2 file location. An existing file is rejected before the server is
            ' contacted.
            If IO.File.Exists(connection.Path) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.DatabaseAlreadyExistsChooseAFileLocationThatDoesNotExistYet))
                Return
            End If

            Try
                Using cnn As New SqlConnection(connection.ConnectionStringNew)
                    cnn.Open()
                    ' CREATE DATABASE cannot take its name as a parameter. The catalog is
                    ' therefore passed as @catalog and bracketed by QUOTENAME inside dynamic SQL,
                    ' which escapes any closing bracket in the name.
                    Using cmd As New SqlCommand("DECLARE @sql nvarchar(max) = N'CREATE DATABASE ' + QUOTENAME(@catalog); EXEC(@sql)", cnn)
                        cmd.Parameters.Add("@catalog", SqlDbType.NVarChar).Value = connection.Info.InitialCatalog
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToCreateDatabase, ex))
                Return
            End Try

            Try
                ' This stage uses ConnectionString, while catalog creation and the connection test
                ' use ConnectionStringNew.
                Using cnn As New SqlConnection(connection.ConnectionString)
                    cnn.Open()
                    ' If the embedded resource is not found, GetEmbeddedDDL returns an empty
                    ' string. ExecuteNonQuery then throws, and the failure is reported as a static
                    ' DDL failure.
                    Using cmd As New SqlCommand(GetEmbeddedDDL("_NewDatabaseDDL.txt"), cnn)
                        cmd.Parameters.Add("@id", SqlDbType.Int).Value = 1
                        cmd.Parameters.Add("@manifestText", SqlDbType.NVarChar).Value = Me.Manifest.ManifestRawContents
                        ' The script receives the raw manifest text together with a hash of that
                        ' same text from ChecksumHelper.
                        cmd.Parameters.Add("@checksum", SqlDbType.NVarChar).Value = ChecksumHelper.GetHash(Me.Manifest.ManifestRawContents)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToCreateStaticDatabaseDDL, ex))
                Return
            End Try

            Try
                ' One table is created per enum list before the single entity table. An exception
                ' in any repository skips every remaining table.
                For Each enumList As EnumFieldList In Me.Manifest.EnumLists
                    Dim enumTableRepo As New EnumTableRepository(Me.Manifest, enumList)
                    enumTableRepo.CreateTable()
                Next
                Dim entityTableRepo As New EntityTableRepository(Me.Manifest, Me.Manifest.EntityType)
                entityTableRepo.CreateTable()
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToCreateDynamicDatabaseDDL, ex))
                Return
            End Try

            ' The .dbx2 file is written only after every database stage succeeds. SaveAsDbx2
            ' records its own success or failure.
            Dim dbx2File As New Dbx2FileCreator(connection.Info)
            dbx2File.SaveAsDbx2(validationResult)
        End Sub

        ''' <summary>
        ''' The resource name is the assembly name, a dot, and the file name. For an assembly named
        ''' A, "_NewDatabaseDDL.txt" is looked up as "A._NewDatabaseDDL.txt". A missing resource
        ''' gives an empty string.
        ''' </summary>
        Private Function GetEmbeddedDDL(name As String) As String
            Dim executingAssembly = Reflection.Assembly.GetExecutingAssembly
            Dim assemblyName As String = executingAssembly.GetName().Name.ToString()
            Dim creationQuery As String = String.Empty
            Using resourcestream As IO.Stream = executingAssembly.GetManifestResourceStream(assemblyName & "." & name)
                If Not resourcestream Is Nothing Then
                    Using stramReader As New IO.StreamReader(resourcestream)
                        creationQuery = stramReader.ReadToEnd()
                        stramReader.Close()
                    End Using
                End If
            End Using
            Return creationQuery
        End Function

    End Class

End Namespace
