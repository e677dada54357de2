Imports LanviRio.Common
Imports LanviRio.Domain.Database
Imports LanviRio.Domain.Manifest

Namespace Database

    Public Class DatabaseCreator
        Implements IDatabaseCreator

        Public Sub New(manifest As IManifest)
            Me._Manifest = manifest
        End Sub

        Public ReadOnly Property Manifest As IManifest Implements IDatabaseCreator.Manifest

        Public Sub CreateDatabase(validationResult As ValidationResult) Implements IDatabaseCreator.CreateDatabase
        End Sub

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
