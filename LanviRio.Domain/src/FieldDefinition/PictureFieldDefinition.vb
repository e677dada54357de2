Imports LanviRio.Common
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Common.Extensions
Imports System.ComponentModel
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes
Imports LangResource = LanviRio.Domain.My.Resources.LangResource

Namespace FieldDefinition

  ''' <summary>
  ''' Picture field type. Its OperatorBaseType makes PropertyFactory offer IPictureOperator
  ''' operators for conditions on picture fields.
  ''' </summary>
  <XsdElement("PictureFieldDefinition")>
  <OperatorBaseType(GetType(Operators.IPictureOperator))>
  Public Class PictureFieldDefinition
    Inherits BaseFieldDefinition
    Implements IPictureFieldDefinition

    ''' <summary>
    ''' Without attributes, AutoResize is off and the maximum size is 500 by 500. IsFormula and
    ''' IsSystem are fixed at False.
    ''' </summary>
    Private _AutoResize As Boolean = False
    Private _MaximumWidth As Integer = 500
    Private _MaximumHeight As Integer = 500

    Private _IsFormula As Boolean = False
    Private _IsSystem As Boolean = False

#Region " Constructors "

    Public Sub New(ByVal n As Xml.XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition))
      MyBase.New(n, cats)

      ' Each attribute is optional and read on its own. The constructor does not check the sizes,
      ' so a zero or negative value is only reported by Validate.
      If XmlHelper.ContainsAttribute(n, "AutoResize") Then
        _AutoResize = XmlHelper.GetAttributeValue(n, "AutoResize")
      End If

      If XmlHelper.ContainsAttribute(n, "MaximumWidth") Then
        _MaximumWidth = XmlHelper.GetAttributeValue(n, "MaximumWidth")
      End If

      If XmlHelper.ContainsAttribute(n, "MaximumHeight") Then
        _MaximumHeight = XmlHelper.GetAttributeValue(n, "MaximumHeight")
      End If
    End Sub

#End Region

#Region " PictureFieldDefinition - Properties "

    <XsdOptionalAttribute("AutoResize", GetType(Boolean))>
    Public ReadOnly Property AutoResize As Boolean Implements IPictureFieldDefinition.AutoResize
      Get
        Return _AutoResize
      End Get
    End Property

    <XsdOptionalAttribute("MaximumWidth", GetType(Integer))>
    Public ReadOnly Property MaximumWidth As Integer Implements IPictureFieldDefinition.MaximumWidth
      Get
        Return _MaximumWidth
      End Get
    End Property

    <XsdOptionalAttribute("MaximumHeight", GetType(Integer))>
    Public ReadOnly Property MaximumHeight As Integer Implements IPictureFieldDefinition.MaximumHeight
      Get
        Return _MaximumHeight
      End Get
    End Property

    ''' <summary>
    ''' Built from MaximumWidth and MaximumHeight on each read, so it always matches them. With the
    ''' defaults it is 500 by 500.
    ''' </summary>
    Public ReadOnly Property MaximumSize As Drawing.Size
      Get
        Return New Drawing.Size(Me.MaximumWidth, Me.MaximumHeight)
      End Get
    End Property

#End Region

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
      ' The cast picks the shared overload, so any IPictureFieldDefinition can be checked the same
      ' way.
      Validate(CType(Me, IPictureFieldDefinition), validationResult)
    End Sub

    Public Shared Overloads Sub Validate(obj As IPictureFieldDefinition, validationResult As ValidationResult)
      ' Base failures are added first. The width and height checks are independent, so a 0 by 0
      ' maximum adds two failures and a 0 by 500 maximum adds one.
      BaseFieldDefinition.Validate(obj, validationResult)
      ' 1 is the smallest accepted size. AutoResize is not checked in either state.
      If obj.MaximumWidth < 1 Then
        validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyMaximumWidthMustBeLargerOrEqualThan1, BaseFieldDefinition.FormatObjectMessage(obj)))
      End If
      If obj.MaximumHeight < 1 Then
        validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyMaximumHeightMustBeLargerOrEqualThan1, BaseFieldDefinition.FormatObjectMessage(obj)))
      End If
    End Sub

  End Class

End Namespace
