Imports LanviRio.Common
Imports LanviRio.Domain.FieldAttribute
Imports System.Reflection

Namespace Helpers
    Public Class ParameterHelper

        ''' <summary>
        ''' Maps each writable column name to the placeholder to bind and the SQL text for the
        ''' statement. Properties are walked in the order SortByName gives, so numbering is
        ''' repeatable for a type. Id and formula fields are skipped and use up no index.
        ''' </summary>
        Public Function GenerateParamMap(EntityType As Type) As Dictionary(Of String, ParamInfo)
            Dim paramMap As New Dictionary(Of String, ParamInfo)
            Dim currentIndex As Integer = 0

            For Each prop As PropertyInfo In EntityType.GetProperties.SortByName()
                Dim att As BaseFieldAttribute = prop.GetCustomAttribute(Of BaseFieldAttribute)

                If TypeOf att Is IdFieldAttribute Then att = Nothing
                If att IsNot Nothing AndAlso att.IsFormula Then att = Nothing

                If att IsNot Nothing Then
                    Dim paramSql As String
                    Dim paramName As String

                    ' Modified columns take the time from SQLite itself, so ParamName is Nothing
                    ' and no value may be bound. The index still advances, leaving gaps:
                    ' properties A (string), B (modified) and C (string) give @P_0, no parameter,
                    ' and @P_2.
                    If TypeOf att Is ModifiedFieldAttribute Then
                        ' 'NOW' is UTC; ColumnNameHelper's 'localtime' converts it back when the
                        ' column is read.
                        paramSql = "STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW')"
                        paramName = Nothing
                    ElseIf TypeOf att Is DateFieldAttribute Then
                        ' The value is still bound as @P_n, but DATE() makes SQLite store it
                        ' normalised as YYYY-MM-DD text.
                        paramSql = $"DATE(@P_{currentIndex})"
                        paramName = $"@P_{currentIndex}"
                    Else
                        paramSql = $"@P_{currentIndex}"
                        paramName = paramSql
                    End If

                    currentIndex += 1

                    ' Dictionary.Add throws ArgumentException if two properties share the same
                    ' DatabaseColumn.
                    paramMap.Add(att.DatabaseColumn, New ParamInfo(paramName, paramSql))
                End If
            Next

            Return paramMap
        End Function

    End Class

    ''' <summary>
    ''' Read-only pair. ParamName is the placeholder to bind a value to, or Nothing when the SQL
    ''' needs no value. ParamSql is the text placed in the statement itself.
    ''' </summary>
    Public Class ParamInfo

        Public Sub New(paramName As String, paramSql As String)
            _ParamName = paramName
            _ParamSql = paramSql
        End Sub

        Private _ParamName As String

        Public ReadOnly Property ParamName() As String
            Get
                Return _ParamName
            End Get
        End Property

        Private _ParamSql As String

        Public ReadOnly Property ParamSql() As String
            Get
                Return _ParamSql
            End Get
        End Property

    End Class

End Namespace
