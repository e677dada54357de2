Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.My.Resources
Imports LanviRio.Common.XsdBuilder

Namespace FieldDefinition
    ''' <summary>
    ''' Holds one field category read from the Id, Name and Order attributes of an XML node. The Xsd
    ''' attributes give the schema builder the element name and its three required attributes.
    ''' Validation goes through a shared method that takes the interface, so any implementation can
    ''' be checked, and its messages are labelled by FormatObjectMessage.
    ''' </summary>
    <XsdElement("category")>
    Public Class FieldCategoryDefinition
        Implements IFieldCategoryDefinition

        Private _Id As Integer
        Private _Name As String
        Private _Order As Integer

        Public Sub New(ByVal n As XmlNode)
            _Id = CType(XmlHelper.GetAttributeValue(n, "Id"), Integer)
            _Name = XmlHelper.GetAttributeValue(n, "Name")
            _Order = CType(XmlHelper.GetAttributeValue(n, "Order"), Integer)
        End Sub

        <XsdRequiredAttribute("Id", GetType(Integer))>
        Public ReadOnly Property Id As Integer Implements IFieldCategoryDefinition.Id
            Get
                Return _Id
            End Get
        End Property

        <XsdRequiredAttribute("Name", GetType(String))>
        Public ReadOnly Property Name As String Implements IFieldCategoryDefinition.Name
            Get
                Return _Name
            End Get
        End Property

        <XsdRequiredAttribute("Order", GetType(Integer))>
        Public ReadOnly Property Order As Integer Implements IFieldCategoryDefinition.Order
            Get
                Return _Order
            End Get
        End Property

        Public Sub Validate(validationResult As ValidationResult) Implements IFieldCategoryDefinition.Validate
            Validate(Me, validationResult)
        End Sub

        Public Shared Sub Validate(obj As IFieldCategoryDefinition, validationResult As ValidationResult)

            ' Only the name is checked. A negative Id or any Order passes here, whereas field and
            ' action definitions reject a negative Id.
            If (String.IsNullOrWhiteSpace(obj.Name)) Then validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyNameIsEmpty, FormatObjectMessage(obj)))
        End Sub

        Protected Shared Function FormatObjectMessage(obj As IFieldCategoryDefinition) As String

            ' Name and Id fill the EntityCategory01 template, and Trim strips whitespace from both
            ' ends.
            Return String.Format(LangResource.EntityCategory01, obj.Name, obj.Id).Trim
        End Function
    End Class
End Namespace
