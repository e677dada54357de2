Imports System.Collections.Generic
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.My.Resources
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Conditions.Operators

Namespace FieldDefinition
    ''' <summary>
    ''' Field definitions read from XML. BaseFieldDefinition reads the attributes every field
    ''' shares, resolves the category through a dictionary and holds the common checks.
    ''' AgeFieldDefinition and AnniversaryFieldDefinition are computed fields that refer to other
    ''' fields by id. Their constructors find those fields by scanning the fields dictionary passed
    ''' in, so referenced fields must already be in it. Each derived validator runs the base checks
    ''' first and then its own reference checks. The Xsd and OperatorBaseType attributes give each
    ''' class its element name, its XML attributes and its operator interface.
    ''' </summary>
    <XsdElement("AgeFieldDefinition")>
    <OperatorBaseType(GetType(IIntegerOperator))>
    Public Class AgeFieldDefinition

        Inherits BaseFieldDefinition
        Implements IAgeFieldDefinition

        ''' <summary>
        ''' The base constructor runs first and reads the shared attributes. The source and end
        ''' fields are looked up only here, so the fields dictionary must already hold them.
        ''' </summary>
        Public Sub New(ByVal n As XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition), ByVal fields As Dictionary(Of String, IBaseFieldDefinition))
            MyBase.New(n, cats)
            _AgeSourceFieldId = CType(XmlHelper.GetAttributeValue(n, "AgeSourceFieldId"), Integer)

            ' A linear scan over the values; the string keys are not used. A field with the right
            ' Id that does not implement IAgeFieldSource is passed over. If nothing matches, the
            ' reference stays Nothing, which Validate reports.
            For Each kv As KeyValuePair(Of String, IBaseFieldDefinition) In fields

                If (kv.Value.Id = AgeSourceFieldId AndAlso TypeOf kv.Value Is IAgeFieldSource) Then
                    _AgeSourceFieldDefinition = CType(kv.Value, IAgeFieldSource)
                    Exit For
                End If
            Next

            Dim ageEndValue As Object = XmlHelper.GetAttributeValue(n, "AgeEndFieldId", False)
            _AgeEndFieldId = CType(ageEndValue, Integer)

            ' The optional end field is looked up the same way. When nothing matches,
            ' AgeEndFieldDefinition stays Nothing and Validate skips the end checks. Without the
            ' attribute no lookup is made.
            For Each kv As KeyValuePair(Of String, IBaseFieldDefinition) In fields
                If (ageEndValue IsNot Nothing AndAlso kv.Value.Id = AgeEndFieldId AndAlso TypeOf kv.Value Is IAgeFieldSource) Then
                    _AgeEndFieldDefinition = CType(kv.Value, IAgeFieldSource)
                    Exit For
                End If
            Next
        End Sub

        <XsdRequiredAttribute("AgeSourceFieldId", GetType(Integer))>
        Public ReadOnly Property AgeSourceFieldId As Integer Implements IAgeFieldDefinition.AgeSourceFieldId

        ''' <summary>
        ''' Set only by the constructor's lookup, and Nothing when no matching field was found.
        ''' </summary>
        Public ReadOnly Property AgeSourceFieldDefinition As IAgeFieldSource Implements IAgeFieldDefinition.AgeSourceFieldDefinition

        <XsdOptionalAttribute("AgeEndFieldId", GetType(Integer))>
        Public ReadOnly Property AgeEndFieldId As Integer Implements IAgeFieldDefinition.AgeEndFieldId

        Public ReadOnly Property AgeEndFieldDefinition As IAgeFieldSource Implements IAgeFieldDefinition.AgeEndFieldDefinition

        ''' <summary>
        ''' Both derived classes report themselves as formula fields and never as system fields.
        ''' </summary>
        Public Overrides ReadOnly Property IsFormula As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property IsSystem As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides Sub Validate(validationResult As ValidationResult) Implements IAgeFieldDefinition.Validate
            Validate(Me, validationResult)
        End Sub

        Public Overloads Shared Sub Validate(obj As IAgeFieldDefinition, validationResult As ValidationResult)

            ' The shared base checks run first, so their failures come before the age-specific
            ' ones in the result.
            BaseFieldDefinition.Validate(obj, validationResult)

            If (obj.AgeSourceFieldDefinition Is Nothing) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDateTimeFieldIdDoesReferenceAValidDateFieldDefinition, FormatObjectMessage(obj)))
            End If

            If Not IsNothing(obj.AgeEndFieldDefinition) Then

                ' Compares exact runtime types, not interfaces, so two different classes that both
                ' implement IAgeFieldSource fail. The check is skipped when the source is missing,
                ' so no call is made on Nothing.
                If (obj.AgeSourceFieldDefinition IsNot Nothing AndAlso Not obj.AgeSourceFieldDefinition.GetType() Is obj.AgeEndFieldDefinition.GetType()) Then
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                        LangResource.PropertyAgeEndFieldDefinitionMustBeOfTheSameFieldtypeAsPropertyAgeSourceFieldDefinition,
                                                                        FormatObjectMessage(obj)))
                End If

                ' A reference comparison. Both lookups scan the same dictionary in the same order,
                ' so AgeSourceFieldId 5 and AgeEndFieldId 5 resolve to the same object and fail
                ' here.
                If (obj.AgeSourceFieldDefinition Is obj.AgeEndFieldDefinition) Then

                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                        LangResource.PropertyAgeEndFieldDefinitionCannotReferenceTheSameFieldAsPropertyAgeSourceFieldDefinition,
                                                                        FormatObjectMessage(obj)))
                End If
            End If
        End Sub
    End Class

    <XsdElement("AnniversaryFieldDefinition")>
    <OperatorBaseType(GetType(IDateOperator))>
    Public Class AnniversaryFieldDefinition

        Inherits BaseFieldDefinition
        Implements IAnniversaryFieldDefinition

        Public Sub New(ByVal n As XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition), ByVal fields As Dictionary(Of String, IBaseFieldDefinition))
            MyBase.New(n, cats)

            _AnniversarySourceFieldId = CType(XmlHelper.GetAttributeValue(n, "AnniversarySourceFieldId"), Integer)

            ' Unlike the age field, the source must be a date field definition. An Id that names a
            ' field of any other type leaves the reference Nothing.
            For Each kv As KeyValuePair(Of String, IBaseFieldDefinition) In fields
                If (kv.Value.Id = AnniversarySourceFieldId AndAlso TypeOf kv.Value Is IDateFieldDefinition) Then
                    _AnniversarySourceFieldDefinition = CType(kv.Value, IDateFieldDefinition)
                    Exit For
                End If
            Next
        End Sub

        <XsdRequiredAttribute("AnniversarySourceFieldId", GetType(Integer))>
        Public ReadOnly Property AnniversarySourceFieldId As Integer Implements IAnniversaryFieldDefinition.AnniversarySourceFieldId

        Public ReadOnly Property AnniversarySourceFieldDefinition As IDateFieldDefinition Implements IAnniversaryFieldDefinition.AnniversarySourceFieldDefinition

        Public Overrides ReadOnly Property IsFormula As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property IsSystem As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides Sub Validate(validationResult As ValidationResult) Implements IAnniversaryFieldDefinition.Validate
            Validate(Me, validationResult)
        End Sub

        Public Overloads Shared Sub Validate(obj As IAnniversaryFieldDefinition, validationResult As ValidationResult)

            BaseFieldDefinition.Validate(obj, validationResult)

            ' A missing or non-date source is the only check beyond the shared base checks.
            If (obj.AnniversarySourceFieldDefinition Is Nothing) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyAnniversarySourceFieldIdDoesReferenceAValidDateFieldDefinition, FormatObjectMessage(obj)))
            End If
        End Sub
    End Class

    Public MustInherit Class BaseFieldDefinition

        Implements IBaseFieldDefinition

        ''' <summary>
        ''' Reads the attributes every field shares. The category is resolved through cats.Item,
        ''' which throws KeyNotFoundException when the categoryid is not a key, so categories must
        ''' be loaded before fields.
        ''' </summary>
        Public Sub New(ByVal n As XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition))
            _Id = CType(XmlHelper.GetAttributeValue(n, "Id"), Integer)
            _Name = XmlHelper.GetAttributeValue(n, "Name")
            _DatabaseColumn = XmlHelper.GetAttributeValue(n, "DatabaseColumn")
            _Order = CType(XmlHelper.GetAttributeValue(n, "Order"), Integer)
            _Category = cats.Item(CType(XmlHelper.GetAttributeValue(n, CONST_CATEGORY_ID), Integer))
            _DefaultColumnWidth = CType(XmlHelper.GetAttributeValue(n, "DefaultColumnWidth"), Integer)
            _EntityListHeaderText = XmlHelper.GetAttributeValue(n, "EntityListHeaderText", False)
        End Sub

        ''' <summary>
        ''' Used by both the constructor and the XsdRequiredAttribute on Category, so the attribute
        ''' name that is read and the one described in the schema stay the same.
        ''' </summary>
        Public Const CONST_CATEGORY_ID As String = "categoryid"

        Private _Id As Integer
        Private _Name As String

        ''' <summary>
        ''' Protected rather than private, so derived classes can assign the column themselves.
        ''' </summary>
        Protected _DatabaseColumn As String
        Private _Order As Integer
        Private _Category As IFieldCategoryDefinition
        Private _DefaultColumnWidth As Integer

        Private _EntityListHeaderText As String = Nothing

        <XsdRequiredAttribute("Id", GetType(Integer))>
        Public ReadOnly Property Id As Integer Implements IBaseFieldDefinition.Id
            Get
                Return _Id
            End Get
        End Property

        <XsdRequiredAttribute("Name", GetType(String))>
        Public ReadOnly Property Name As String Implements IBaseFieldDefinition.Name
            Get
                Return _Name
            End Get
        End Property

        <XsdRequiredAttribute("Order", GetType(Integer))>
        Public ReadOnly Property Order As Integer Implements IBaseFieldDefinition.Order
            Get
                Return _Order
            End Get
        End Property

        <XsdRequiredAttribute(CONST_CATEGORY_ID, GetType(Integer))>
        Public ReadOnly Property Category As IFieldCategoryDefinition Implements IBaseFieldDefinition.Category
            Get
                Return _Category
            End Get
        End Property

        <XsdRequiredAttribute("DefaultColumnWidth", GetType(Integer))>
        Public ReadOnly Property DefaultColumnWidth As Integer Implements IBaseFieldDefinition.DefaultColumnWidth
            Get
                Return _DefaultColumnWidth
            End Get
        End Property

        <XsdOptionalAttribute("EntityListHeaderText", GetType(String))>
        Public ReadOnly Property EntityListHeaderText As String Implements IBaseFieldDefinition.EntityListHeaderText
            Get
                Return _EntityListHeaderText
            End Get
        End Property

        <XsdRequiredAttribute("DatabaseColumn", GetType(String))>
        Public ReadOnly Property DatabaseColumn As String Implements IBaseFieldDefinition.DatabaseColumn
            Get
                Return _DatabaseColumn
            End Get
        End Property

        ''' <summary>
        ''' Controls that display objects through ToString, such as Windows Forms list boxes, show
        ''' the field's name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public MustOverride ReadOnly Property IsFormula As Boolean Implements IBaseFieldDefinition.IsFormula
        Public MustOverride ReadOnly Property IsSystem As Boolean Implements IBaseFieldDefinition.IsSystem

        ''' <summary>
        ''' Does nothing in the base class. Derived classes override it to call their own shared
        ''' Validate, which in turn calls the shared base checks below.
        ''' </summary>
        Public Overridable Overloads Sub Validate(validationResult As ValidationResult) Implements IBaseFieldDefinition.Validate
        End Sub

        ''' <summary>
        ''' Protected Shared, so only derived classes can call it. It takes the interface, so the
        ''' derived shared validators can pass any implementation.
        ''' </summary>
        Protected Overloads Shared Sub Validate(obj As IBaseFieldDefinition, validationResult As ValidationResult)

            ' Zero is a valid id; only negative ids fail.
            If obj.Id < 0 Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyIdCannotBeNegative, FormatObjectMessage(obj)))
            End If

            If String.IsNullOrWhiteSpace(obj.Name) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyNameIsEmpty, FormatObjectMessage(obj)))
            ElseIf Not obj.Name.IndexOfAny("""".ToCharArray) = -1 Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyNameContainsInvalidCharacterS, FormatObjectMessage(obj)))
            End If

            ' A blank column gives one failure; the StringHelper name check runs only when the
            ' column has content.
            If String.IsNullOrWhiteSpace(obj.DatabaseColumn) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDatabaseColumnIsEmpty, FormatObjectMessage(obj)))

            ElseIf Not StringHelper.IsValidDatabaseName(obj.DatabaseColumn) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDatabaseColumnContainsInvalidCharacterS, FormatObjectMessage(obj)))
            End If
        End Sub

        Protected Shared Function FormatObjectMessage(obj As IBaseFieldDefinition) As String
            ' Name and Id are the format arguments, and Trim strips whitespace from both ends of
            ' the label.
            Return String.Format(LangResource.EntityField01, obj.Name, obj.Id).Trim
        End Function
    End Class
End Namespace
