Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL.SQLite.Repositories
Imports LanviRio.Domain.Database
Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite
Imports System.IO

Namespace Database
    
    ''' <summary>
    ''' Builds a new database file from a manifest in three stages. It creates the empty file, runs
    ''' the embedded static DDL with the manifest and its checksum bound as parameters, then creates
    ''' one table per enum list followed by the entity table.
    ''' </summary>
    Public Class DatabaseCreator : Implements IDatabaseCreator

#Region "Contructor"

        Public Sub New(manifest As IManifest)
            _Manifest = manifest
        End Sub

#End Region

#Region "Members"

        Public ReadOnly Property Manifest As IManifest Implements IDatabaseCreator.Manifest
#End Region

#Region "Methods"

        ''' <summary>
        ''' Stages stop at the first failure. A file created before a later failure stays on disk,
        ''' so a retry at the same path reports that the database already exists.
        ''' </summary>
        Public Sub CreateDatabase(validationResult As ValidationResult) Implements Domain.Database.IDatabaseCreator.CreateDatabase

            'check if database file already exists
            If File.Exists(Me.Manifest.DatabaseConnection.Path) Then
                ' An existing file at the path is never reused or overwritten.
                validationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, Language.My.Resources.LangResource.DatabaseAlreadyExistsChooseAFileLocationThatDoesNotExistYet))
                Exit Sub
            End If

            'create database file
            Try
                System.Data.SQLite.SQLiteConnection.CreateFile(Me.Manifest.DatabaseConnection.Path)
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, Language.My.Resources.LangResource.UnableToCreateDatabase, ex))
                Exit Sub
            End Try

            'execute static DDL file to generate all the static tables 
            Try
                Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
                Dim assemblyName As String = assembly.GetName.Name.ToString()
                Dim assemblyResourceName As String = String.Empty
                Dim ddl As String = String.Empty

                ' The script is looked up in the executing assembly as "<assembly
                ' name>._NewDatabaseDDL.txt".
                assemblyResourceName = assemblyName & "._NewDatabaseDDL.txt"

                Using stream As Stream = assembly.GetManifestResourceStream(assemblyResourceName)
                    ' When the resource is missing, the stream is Nothing and ddl stays empty, so
                    ' the command below receives empty text.
                    If Not stream Is Nothing Then
                        Using reader As StreamReader = New StreamReader(stream)
                            ddl = reader.ReadToEnd()
                            reader.Close()
                        End Using
                    End If
                End Using

                'open connection and create all the static objects 
                Using connection As System.Data.Common.DbConnection = System.Data.SQLite.SQLiteFactory.Instance.CreateConnection
                    Dim cnnSTR As String = Me.Manifest.DatabaseConnection.ConnectionString

                    Dim iDbLength As Integer = cnnSTR.Length

                    'open connection
                    connection.ConnectionString = Me.Manifest.DatabaseConnection.ConnectionString
                    connection.Open()

                    'prepare command
                    Dim command_insert_manifest As New SQLiteCommand(ddl.ToString, connection)
                    ' The parameters bind id 1, the raw manifest text and its hash for use by the
                    ' script. The hash comes from the same ChecksumHelper.GetHash that
                    ' DatabaseManifestLoader uses to verify it later.
                    command_insert_manifest.Parameters.Add("@id", DbType.Int32).Value = 1
                    command_insert_manifest.Parameters.Add("@manifestText", DbType.String).Value = Me.Manifest.ManifestRawContents
                    command_insert_manifest.Parameters.Add("@checksum", DbType.String).Value = ChecksumHelper.GetHash(Me.Manifest.ManifestRawContents)

                    'perform ddl
                    command_insert_manifest.ExecuteNonQuery()

                    'dispose command
                    command_insert_manifest.Dispose()
                End Using


            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, Language.My.Resources.LangResource.UnableToCreateStaticDatabaseDDL, ex))
                Exit Sub
            End Try

            Try
                'create empty table per enum list
                For Each enumlist As Domain.FieldDefinition.EnumFieldList In Me.Manifest.EnumLists
                    ' Enum tables are created before the entity table. An exception from any
                    ' repository skips the remaining tables and is reported as one failure.
                    Dim repository As New EnumTableRepository(Me.Manifest, enumlist)
                    repository.CreateTable()
                Next

                ''create entity table
                Dim repository2 As New EntityTableRepository(Me.Manifest, Me.Manifest.EntityType)
                repository2.CreateTable()

            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, Language.My.Resources.LangResource.UnableToCreateDynamicDatabaseDDL, ex))
            End Try

        End Sub

#End Region

    End Class

End Namespace
