Imports System.Data.SQLite
Imports LanviRio.Domain.AttributeExtensions
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter

Namespace ResultToEntityConverter

    ''' <summary>
    ''' A hand-written converter and entity with the same shape as the generated code. The
    ''' one-argument overload creates an EntityTest and passes it to the two-argument overload. That
    ''' overload only marks the entity clean and returns it, reading nothing from the reader. In
    ''' EntityTest, every override except ToDisplayString throws NotImplementedException.
    ''' </summary>
    Public Class TEST
        Inherits EntityResultToEntityConverter

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As DynamicEntityBase
            ' Same pattern as the emitted code: a new entity, then the filling overload.
            Return ConvertToEntityBase(dr, New EntityTest)
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As DynamicEntityBase) As DynamicEntityBase
            With ent
                .MarkClean()
                Return ent
            End With
        End Function
    End Class

    Public Class EntityTest
        Inherits DynamicEntityBase

        <EntityFieldAttribute("2e644f9a-a0b3-479e-8d45-2c952ae57f59")>
        Public Property Voornaam As String

        Friend Overrides Sub SetId(id As Integer)
            Throw New NotImplementedException()
        End Sub

        Friend Overrides Sub SetModifiedDate(id As Date)
            Throw New NotImplementedException()
        End Sub

        Public Overrides Function GetId() As Integer
            Throw New NotImplementedException()
        End Function

        Public Overrides Function GetModifiedDate() As Date
            Throw New NotImplementedException()
        End Function

        Public Overrides Function ToDisplayString() As String
            ' Returns the Voornaam value, which no converter here ever sets.
            Return If(Me.Voornaam, String.Empty)
        End Function

        Public Overrides Sub DisposeProperties()
            Throw New NotImplementedException()
        End Sub
    End Class

End Namespace
