Imports LanviRio.Common
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Common.Language
Imports LanviRio.Common.Extensions
Imports System.ComponentModel
Imports LanviRio.Domain.Conditions.Attributes
Imports LangResource = LanviRio.Domain.My.Resources.LangResource

Namespace FieldDefinition

  ''' <summary>
  ''' Violates LSP (subclasses does not implement Equals)
  ''' </summary>
  <XsdElement("IntegerFieldDefinition")>
  <OperatorBaseType(GetType(Conditions.Operators.IIntegerOperator))>
  Public Class IntegerFieldDefinition
    Inherits BaseFieldDefinition
    Implements IIntegerFieldDefinition

    ''' <summary>
    ''' Without these attributes an integer field has the full Integer range and a default of 0.
    ''' </summary>
    Private _DefaultValue As Integer = 0
    Private _Min As Integer = Integer.MinValue
    Private _Max As Integer = Integer.MaxValue
    ''' <summary>
    ''' IsFormula and IsSystem are never read from XML, so every IntegerFieldDefinition reports
    ''' False for both.
    ''' </summary>
    Private _IsFormula As Boolean = False
    Private _IsSystem As Boolean = False

    Public Sub New(ByVal n As Xml.XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition))
      MyBase.New(n, cats)

      ' Each attribute is optional and read separately. The constructor does not compare them, so
      ' a Min above Max is only reported later by Validate.
      If Common.Helpers.XmlHelper.ContainsAttribute(n, "DefaultValue") Then
        _DefaultValue = Common.Helpers.XmlHelper.GetAttributeValue(n, "DefaultValue")
      End If
      If Common.Helpers.XmlHelper.ContainsAttribute(n, "Min") Then
        _Min = Common.Helpers.XmlHelper.GetAttributeValue(n, "Min")
      End If
      If Common.Helpers.XmlHelper.ContainsAttribute(n, "Max") Then
        _Max = Common.Helpers.XmlHelper.GetAttributeValue(n, "Max")
      End If
    End Sub

    <XsdOptionalAttribute("DefaultValue", GetType(Integer))>
    Public ReadOnly Property DefaultValue As Integer Implements IIntegerFieldDefinition.DefaultValue
      Get
        Return _DefaultValue
      End Get
    End Property

    <XsdOptionalAttribute("Min", GetType(Integer))>
    Public ReadOnly Property Min As Integer Implements IIntegerFieldDefinition.Min
      Get
        Return _Min
      End Get
    End Property

    <XsdOptionalAttribute("Max", GetType(Integer))>
    Public ReadOnly Property Max As Integer Implements IIntegerFieldDefinition.Max
      Get
        Return _Max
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
      ' The cast sends the call to the shared overload below, so the same checks serve any
      ' IIntegerFieldDefinition and not only this class.
      Validate(CType(Me, IIntegerFieldDefinition), validationResult)
    End Sub

    Public Shared Overloads Sub Validate(obj As IIntegerFieldDefinition, validationResult As ValidationResult)
      ' Base failures are added first. Each check below runs whatever the earlier ones found, so
      ' one call can add several rules. Example: Min 10, Max 5 and DefaultValue 0 fail both the
      ' Min-Max check and the DefaultValue-Min check, but not the Max check.
      BaseFieldDefinition.Validate(obj, validationResult)
      If obj.Min > obj.Max Then
        validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyMinMustBeSmallerOrEqualThanMax, BaseFieldDefinition.FormatObjectMessage(obj)))
      End If
      ' Setting only Min above 0 fails here, because DefaultValue stays 0 unless the node also
      ' gives a DefaultValue.
      If obj.DefaultValue < obj.Min Then
        validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDefaultValueMustBeLargerThanMin, BaseFieldDefinition.FormatObjectMessage(obj)))
      End If
      ' Equal bounds are allowed: with Min, Max and DefaultValue all 5, none of the three checks
      ' fails.
      If obj.DefaultValue > obj.Max Then
        validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDefaultValueMustBeSmallerThanMax, BaseFieldDefinition.FormatObjectMessage(obj)))
      End If
    End Sub

  End Class

  ''' <summary>
  ''' Violates LSP (subclasses does not implement Equals)
  ''' </summary>
  <XsdElement("ModifiedFieldDefinition")>
  <OperatorBaseType(GetType(Conditions.Operators.IDateOperator))>
  Public Class ModifiedFieldDefinition
    Inherits BaseFieldDefinition
    Implements IModifiedFieldDefinition

    Private _IsFormula As Boolean = False
    ''' <summary>
    ''' Of the field types here, this is the only one whose IsSystem is True. The constructor reads
    ''' no attributes of its own.
    ''' </summary>
    Private _IsSystem As Boolean = True

    Public Sub New(ByVal n As Xml.XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition))
      MyBase.New(n, cats)
    End Sub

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
      Validate(CType(Me, IModifiedFieldDefinition), validationResult)
    End Sub

    Public Shared Overloads Sub Validate(obj As IModifiedFieldDefinition, validationResult As ValidationResult)
      ' Only the base checks apply, since a modified field holds no settings of its own.
      BaseFieldDefinition.Validate(obj, validationResult)
    End Sub

  End Class

End Namespace
