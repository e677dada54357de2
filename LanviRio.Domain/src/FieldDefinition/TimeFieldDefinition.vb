Imports LanviRio.Common
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Common.Extensions
Imports System.ComponentModel
Imports LanviRio.Domain.Conditions.Attributes

Namespace FieldDefinition

  ''' <summary>
  ''' Violates LSP (subclasses does not implement Equals)
  ''' </summary>
  <XsdElement("TimeFieldDefinition")>
  <OperatorBaseType(GetType(Conditions.Operators.ITimeOperator))>
  Public Class TimeFieldDefinition
    Inherits BaseFieldDefinition
    Implements ITimeFieldDefinition

    ''' <summary>
    ''' Stays at the TimeOnly default, midnight, when the node has no DefaultValue attribute.
    ''' </summary>
    Private _DefaultValue As TimeOnly
    ''' <summary>
    ''' IsFormula and IsSystem are never read from XML and stay False.
    ''' </summary>
    Private _IsFormula As Boolean = False
    Private _IsSystem As Boolean = False

    Public Sub New(ByVal n As Xml.XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition))
      MyBase.New(n, cats)

      If XmlHelper.ContainsAttribute(n, "DefaultValue") Then
        ' The attribute is read as a DateTime and only its time of day is kept. A value holding
        ' 14:30 on any day gives a DefaultValue of 14:30.
        Dim t As DateTime = XmlHelper.GetAttributeValue(n, "DefaultValue")
        _DefaultValue = TimeOnly.FromDateTime(t)
      End If
    End Sub

    <XsdOptionalAttribute("DefaultValue", GetType(TimeOnly))>
    Public ReadOnly Property DefaultValue As TimeOnly Implements ITimeFieldDefinition.DefaultValue
      Get
        Return _DefaultValue
      End Get
    End Property

    Public Overrides ReadOnly Property IsFormula As Boolean
      Get
        Return _IsFormula
      End Get
    End Property

    Public Overrides ReadOnly Property IsSystem As Boolean
      Get
        Return _IsSystem
      End Get
    End Property

    Public Overrides Sub Validate(validationResult As ValidationResult)
      ' The cast picks the shared overload, so any ITimeFieldDefinition is validated the same way.
      Validate(CType(Me, ITimeFieldDefinition), validationResult)
    End Sub

    Public Shared Overloads Sub Validate(obj As ITimeFieldDefinition, validationResult As ValidationResult)
      ' Only the base checks apply. Every TimeOnly is a valid default, so there is no range to
      ' check.
      BaseFieldDefinition.Validate(obj, validationResult)
    End Sub

  End Class

End Namespace
