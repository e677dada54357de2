Imports System.Text
Imports LanviRio.Common
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace Conditions
  ''' <summary>
  ''' Shared state for turning one filter into SQL: the clause text goes to StringBuilder,
  ''' parameters go to Command, and Increment numbers those parameters.
  ''' </summary>
  Public Class FilterToQueryInfo

    Public Sub New(manifest As IManifest, command As SqlCommand, stringbuilder As StringBuilder)
      _Manifest = manifest
      _Command = command
      _StringBuilder = stringbuilder
    End Sub

    ReadOnly Property Manifest As IManifest
    ReadOnly Property Command As SqlCommand
    ReadOnly Property StringBuilder As StringBuilder
    Property Increment As Integer = 0

    Function GetParameterName() As String
      Return $"@FilterPar_{Increment}"
    End Function
  End Class

  Public Class StaticFilterToQuery
    Inherits BaseFilterToQuery

    Public Sub New(manifest As IManifest, entityTableName As String, entityIdFieldName As String)
      MyBase.New(manifest, entityTableName, entityIdFieldName)
    End Sub

    ''' <summary>
    ''' Picks a branch first by property kind, then by the operator's type name. Each match appends
    ''' its clause and returns; anything else, including an operator meant for the other property
    ''' kind, ends in AssertNotimplemented.
    ''' </summary>
    Public Overrides Sub PropertyToQuery(prop As IProperty, info As FilterToQueryInfo)
      Dim opType As String = GetOperatorTypeName(prop)

      If TypeOf prop Is FieldProperty Then
        ' NameOf gives the unqualified type name and String.Equals compares ordinally, so the name
        ' from GetOperatorTypeName must match it exactly, case included.
        If (opType.Equals(NameOf(StringFieldEqualsOperator))) Then
          AppendStringFieldEqualsOperator(info, prop)
          Return
        ElseIf (opType.Equals(NameOf(StringFieldNotEqualsOperator))) Then
          AppendStringFieldNotEqualsOperator(info, prop)
          Return
        ElseIf (opType.Equals(NameOf(StringFieldLikeOperator))) Then
          AppendStringFieldLikeOperator(info, prop)
          Return
        ElseIf (opType.Equals(NameOf(StringFieldNotLikeOperator))) Then
          AppendStringFieldNotLikeOperator(info, prop)
          Return
        ElseIf (opType.Equals(NameOf(StringFieldInOperator))) Then
          AppendStringFieldInOperator(info, prop)
          Return
        ElseIf (opType.Equals(NameOf(StringFieldNotInOperator))) Then
          AppendStringFieldNotInOperator(info, prop)
          Return
        End If
      End If

      If TypeOf prop Is TagProperty Then
        If (opType.Equals(NameOf(TagContainsOneOperator))) Then
          AppendTagContainsOneOperator(info, prop)
          Return
        ElseIf (opType.Equals(NameOf(TagContainsAllOperator))) Then
          AppendTagContainsAllOperator(info, prop)
          Return
        End If
      End If

      AssertNotimplemented(opType)
    End Sub
  End Class
End Namespace
