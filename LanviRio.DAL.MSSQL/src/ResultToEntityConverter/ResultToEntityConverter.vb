Imports LanviRio.Domain.Manifest
Imports System.Reflection.Emit
Imports Microsoft.Data.SqlClient
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Extensions
Imports LanviRio.Common
Imports LanviRio.Domain


Namespace ResultToEntityConverter

    ''' <summary>
    ''' Hand-written converter in the shape the loader emits: the reader-only overload creates an
    ''' EntityTest and delegates to the two-argument overload.
    ''' </summary>
    Public Class TEST
        Inherits EntityResultToEntityConverter

        Public Overrides Function ConvertToEntityBase(dr As SqlDataReader) As Entity.DynamicEntityBase
            Return ConvertToEntityBase(dr, New EntityTest)
        End Function

        ''' <summary>
        ''' Reads no columns; it only marks the given entity clean and returns it.
        ''' </summary>
        Overrides Function ConvertToEntityBase(dr As SqlDataReader, ent As Entity.DynamicEntityBase) As Entity.DynamicEntityBase
            With ent
                .MarkClean()
                Return ent
            End With
        End Function
    End Class

    ''' <summary>
    ''' Minimal dynamic entity with a single Voornaam property; every identity, date and dispose
    ''' member throws NotImplementedException, so only conversion and ToDisplayString can be
    ''' exercised.
    ''' </summary>
    Public Class EntityTest
        Inherits Entity.DynamicEntityBase

        ''' <summary>
        ''' Has no field attribute, so an emitted converter would read no column for it.
        ''' </summary>
        Property Voornaam As String

        Friend Overrides Sub SetId(id As Integer)
            Throw New NotImplementedException()
        End Sub

        Friend Overrides Sub SetModifiedDate(id As Date)
            Throw New NotImplementedException()
        End Sub

        Overrides Function GetId() As Integer
            Throw New NotImplementedException()
        End Function

        Overrides Function GetModifiedDate() As Date
            Throw New NotImplementedException()
        End Function

        Public Overrides Function ToDisplayString() As String
            Return If(Voornaam, String.Empty)
        End Function

        Public Overrides Sub DisposeProperties()
            Throw New NotImplementedException()
        End Sub
    End Class

End Namespace
