Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.DAL.MSSQL.Repositories
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace Helpers
''' <summary>
''' Builds the column-to-placeholder map that ParameterConverterLoader looks up while emitting its
''' AddParameters calls.
''' </summary>
Public Class ParameterHelper

    Public Sub New()
    End Sub

    Public Function GenerateParamMap(EntityType As Type) As Dictionary(Of String, ParamInfo)
        Dim paramMap As New Dictionary(Of String, ParamInfo)
        Dim i As Integer
        i = 0

        Dim paramName As String
        Dim paramSQL As String
        Dim att As BaseFieldAttribute

        For Each prop As System.Reflection.PropertyInfo In EntityType.GetProperties.SortByName

            att = prop.GetCustomAttribute(Of BaseFieldAttribute)

            If TypeOf att Is IdFieldAttribute Then att = Nothing 'Skip ID column
            If att IsNot Nothing AndAlso att.IsFormula Then att = Nothing 'Skip columns with Formula

            If att IsNot Nothing Then
                If TypeOf att Is ModifiedFieldAttribute Then
                    ' The Modified value is produced by the server at execution time, so no
                    ' parameter object is created for it.
                    paramSQL = "GETDATE()" 'Insert the default GETDATE() function on Modified fields
                    paramName = Nothing 'No parameter object
                Else
                    paramSQL = $"@P_{i}" 'For parameter sql-statement
                    paramName = paramSQL 'For parameter name
                End If

                i += 1
                ' Two properties sharing the same DatabaseColumn make Dictionary.Add throw
                ' ArgumentException.
                paramMap.Add(att.DatabaseColumn, New ParamInfo(paramName, paramSQL))
            End If
        Next
        Return paramMap
    End Function

End Class

Public Class ParamInfo

    Public Sub New(paramName As String, paramSql As String)
        _ParamName = paramName
        _ParamSql = paramSql
    End Sub

    ''' <summary>
    ''' The named parameter. Fx: @P_1.  If null, will give you the sql syntax for calling a constant instead of a parameter. Fx GETDATE()
    ''' </summary>
    Public ReadOnly Property ParamName As String

    ''' <summary>
    ''' The SQL parameter. Can be in the form of a named parameter (@P_1) or a constant. Fx GETDATE().
    ''' </summary>
    Public ReadOnly Property ParamSql As String

End Class
End Namespace
