Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Conditions.Properties
Imports System.Data.SQLite
Imports System.Text
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Manifest
Imports LanviRio.Common

Namespace Conditions

    ''' <summary>
    ''' Shared state for turning one filter into SQL: the manifest, the command that receives
    ''' parameters, the builder that collects SQL text, and a counter used to form parameter names.
    ''' </summary>
    Public Class FilterToQueryInfo

        Public ReadOnly Property Manifest As IManifest
        Public ReadOnly Property Command As SQLiteCommand
        Public ReadOnly Property StringBuilder As StringBuilder
        ''' <summary>
        ''' Nothing in this class advances the counter. Each caller must raise it between names, or
        ''' two parameters of the same command get the same name.
        ''' </summary>
        Public Property Increment As Integer

        Public Sub New(manifest As IManifest, command As SQLiteCommand, stringbuilder As StringBuilder)
            _Manifest = manifest
            _Command = command
            _StringBuilder = stringbuilder
        End Sub

        Public Function GetParameterName() As String
            Return $"@FilterPar_{Increment}"
        End Function
    End Class

    ''' <summary>
    ''' Hand-written filter converter that picks an Append routine from the property's class and the
    ''' operator type name.
    ''' </summary>
    Public Class StaticFilterToQuery
        Inherits BaseFilterToQuery

        Sub New(manifest As IManifest,
                entityTableName As String,
                entityIdFieldName As String)
            MyBase.New(manifest, entityTableName, entityIdFieldName)
        End Sub

        ''' <summary>
        ''' String operators are handled only for a FieldProperty, and tag operators only for a
        ''' TagProperty. The name match is exact and case-sensitive, and the first match appends its
        ''' SQL and returns at once.
        ''' </summary>
        Public Overrides Sub PropertyToQuery(prop As IProperty, info As FilterToQueryInfo)
            Dim opTypeName As String = GetOperatorTypeName(prop)
            If TypeOf prop Is FieldProperty Then
                If opTypeName.Equals("StringFieldEqualsOperator") Then
                    AppendStringFieldEqualsOperator(info, prop)
                    Return
                End If

                If opTypeName.Equals("StringFieldNotEqualsOperator") Then
                    AppendStringFieldNotEqualsOperator(info, prop)
                    Return
                End If

                If opTypeName.Equals("StringFieldLikeOperator") Then
                    AppendStringFieldLikeOperator(info, prop)
                    Return
                End If

                If opTypeName.Equals("StringFieldNotLikeOperator") Then
                    AppendStringFieldNotLikeOperator(info, prop)
                    Return
                End If

                If opTypeName.Equals("StringFieldInOperator") Then
                    AppendStringFieldInOperator(info, prop)
                    Return
                End If

                If opTypeName.Equals("StringFieldNotInOperator") Then
                    AppendStringFieldNotInOperator(info, prop)
                    Return
                End If
            End If

            If TypeOf prop Is TagProperty Then
                If opTypeName.Equals("TagContainsOneOperator") Then
                    AppendTagContainsOneOperator(info, prop)
                    Return
                End If
                If opTypeName.Equals("TagContainsAllOperator") Then
                    AppendTagContainsAllOperator(info, prop)
                    Return
                End If
            End If

            ' Reached by any other pairing of property and operator name, including a known
            ' operator name used on the wrong kind of property.
            AssertNotimplemented(opTypeName)
        End Sub
    End Class


End Namespace
