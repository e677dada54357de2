Imports LanviRio.Common
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Common.Extensions
Imports System.ComponentModel
Imports LanviRio.Domain.Conditions.Attributes
Imports LangResource = LanviRio.Domain.My.Resources.LangResource

Namespace FieldDefinition

  ''' <summary>
  ''' Violates the LSP (subclasses do not implement Equals)
  ''' </summary>
  <XsdElement("StringFieldDefinition")>
  <OperatorBaseType(GetType(Conditions.Operators.IStringOperator))>
  Public Class StringFieldDefinition
    Inherits BaseFieldDefinition
    Implements IStringFieldDefinition

    ''' <summary>
    ''' Without attributes a string field has no default text and a MaxLenght of 80. IsFormula and
    ''' IsSystem are fixed at False.
    ''' </summary>
    Private _DefaultText As String = Nothing
    Private _MaxLenght As Integer = 80
    Private _IsFormula As Boolean = False
    Private _IsSystem As Boolean = False

    Public Sub New(ByVal n As Xml.XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition))
      MyBase.New(n, cats)

      ' Both attributes are optional and read separately. The constructor does not check
      ' DefaultText against MaxLenght, which is left to Validate.
      If XmlHelper.ContainsAttribute(n, "DefaultText") Then
        _DefaultText = XmlHelper.GetAttributeValue(n, "DefaultText")
      End If
      If XmlHelper.ContainsAttribute(n, "MaxLenght") Then
        _MaxLenght = XmlHelper.GetAttributeValue(n, "MaxLenght")
      End If
    End Sub

    <XsdOptionalAttribute("DefaultText", GetType(String))>
    Public ReadOnly Property DefaultText As String Implements IStringFieldDefinition.DefaultText
      Get
        Return _DefaultText
      End Get
    End Property

    ''' <summary>
    ''' The schema attribute is spelled MaxLenght, the same as the attribute the constructor reads,
    ''' so schema and reader agree.
    ''' </summary>
    <XsdOptionalAttribute("MaxLenght", GetType(Integer))>
    Public ReadOnly Property MaxLenght As Integer Implements IStringFieldDefinition.MaxLenght
      Get
        Return _MaxLenght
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
      ' The cast picks the shared overload, so the same checks apply to any IStringFieldDefinition
      ' implementation.
      Validate(CType(Me, IStringFieldDefinition), validationResult)
    End Sub

    Public Shared Overloads Sub Validate(obj As IStringFieldDefinition, validationResult As ValidationResult)
      ' Base failures are added before the length check.
      BaseFieldDefinition.Validate(obj, validationResult)
      ' The Nothing test skips a missing DefaultText before Length is read. Example: with
      ' MaxLenght 80, a 100-character DefaultText fails and an 80-character one passes. An empty
      ' text passes unless MaxLenght is below zero.
      If Not obj.DefaultText Is Nothing AndAlso obj.DefaultText.Length > obj.MaxLenght Then
        validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDefaultTextLengthCannotBeLargerThanMaxLenght, BaseFieldDefinition.FormatObjectMessage(obj)))
      End If
    End Sub

  End Class

End Namespace
