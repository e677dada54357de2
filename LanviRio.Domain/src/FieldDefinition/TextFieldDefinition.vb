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
  <XsdElement("TextFieldDefinition")>
  <OperatorBaseType(GetType(Conditions.Operators.IStringOperator))>
  Public Class TextFieldDefinition
    Inherits BaseFieldDefinition
    Implements ITextFieldDefinition

    ''' <summary>
    ''' Default for MaxLenght. The constructor reads no MaxLenght attribute, so this is also the
    ''' value MaxLenght always returns.
    ''' </summary>
    Public Const CONST_MAX_LENGTH As Integer = 31950

    Private _DefaultText As String = Nothing
    ''' <summary>
    ''' Without attributes a text field has no default text and an EditorHeight of 300. IsFormula
    ''' and IsSystem are fixed at False.
    ''' </summary>
    Private _EditorHeight As Integer = 300
    Private _MaxLenght As Integer = CONST_MAX_LENGTH
    Private _IsFormula As Boolean = False
    Private _IsSystem As Boolean = False

    Public Sub New(ByVal n As Xml.XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition))
      MyBase.New(n, cats)

      ' Only DefaultText and EditorHeight are read from the node, and neither is range-checked
      ' here.
      If XmlHelper.ContainsAttribute(n, "DefaultText") Then
        _DefaultText = XmlHelper.GetAttributeValue(n, "DefaultText")
      End If
      If XmlHelper.ContainsAttribute(n, "EditorHeight") Then
        _EditorHeight = XmlHelper.GetAttributeValue(n, "EditorHeight")
      End If
    End Sub

    <XsdOptionalAttribute("DefaultText", GetType(String))>
    Public ReadOnly Property DefaultText As String Implements ITextFieldDefinition.DefaultText
      Get
        Return _DefaultText
      End Get
    End Property

    <XsdOptionalAttribute("EditorHeight", GetType(Integer))>
    Public ReadOnly Property EditorHeight As Integer Implements ITextFieldDefinition.EditorHeight
      Get
        Return _EditorHeight
      End Get
    End Property

    ''' <summary>
    ''' Unlike DefaultText and EditorHeight, this property has no XsdOptionalAttribute and no
    ''' Implements clause, so it is not part of the schema and stays CONST_MAX_LENGTH.
    ''' </summary>
    Public ReadOnly Property MaxLenght As Integer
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
      ' The cast picks the shared overload, so any ITextFieldDefinition is validated the same way.
      Validate(CType(Me, ITextFieldDefinition), validationResult)
    End Sub

    Public Shared Overloads Sub Validate(obj As ITextFieldDefinition, validationResult As ValidationResult)
      ' Only the base checks run. DefaultText length, EditorHeight and MaxLenght are not checked
      ' for text fields.
      BaseFieldDefinition.Validate(obj, validationResult)
    End Sub

  End Class

End Namespace
