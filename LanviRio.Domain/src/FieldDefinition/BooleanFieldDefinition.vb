Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Attributes
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Conditions.Operators

Namespace FieldDefinition
    ''' <summary>
    ''' Definition an ein Boolean Field
    ''' </summary>
    <XsdElement("BooleanFieldDefinition")>
    <OperatorBaseType(GetType(IBooleanOperator))>
    Public Class BooleanFieldDefinition
        Inherits BaseFieldDefinition
        Implements IBooleanFieldDefinition

#Region "C'tor"
        ''' <summary>
        ''' Passes the node and categories to the base class, then reads the only boolean-specific
        ''' setting.
        ''' </summary>
        Public Sub New(n As XmlNode, cats As Dictionary(Of Integer, IFieldCategoryDefinition))
            MyBase.New(n, cats)

            ' False is the default when the DefaultValue attribute is missing.
            _DefaultValue = False

            If XmlHelper.ContainsAttribute(n, "DefaultValue") Then
                ' The attribute value is turned into a Boolean by this assignment, matching the
                ' Boolean type declared for the schema.
                _DefaultValue = XmlHelper.GetAttributeValue(n, "DefaultValue")
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Der vor-definiete Wert der boolean-Werte
        ''' </summary>
        <XsdOptionalAttribute("DefaultValue", GetType(Boolean))>
        Public ReadOnly Property DefaultValue() As Boolean Implements IBooleanFieldDefinition.DefaultValue

        ''' <summary>
        ''' Boolean Field ist nie Formula
        ''' </summary>
        Public Overrides ReadOnly Property IsFormula As Boolean = False Implements IBaseFieldDefinition.IsFormula

        ''' <summary>
        ''' Boolean Field ist nie System
        ''' </summary>
        Public Overrides ReadOnly Property IsSystem As Boolean = False Implements IBaseFieldDefinition.IsSystem

        ''' <summary>
        ''' Delegates to the shared overload, so the same checks serve every
        ''' IBooleanFieldDefinition.
        ''' </summary>
        Public Overrides Sub Validate(validationResult As ValidationResult)
            Validate(Me, validationResult)
        End Sub

        Public Shared Overloads Sub Validate(obj As IBooleanFieldDefinition, validationResult As ValidationResult)
            ' A boolean default can hold only two values, so nothing beyond the base checks is
            ' needed.
            BaseFieldDefinition.Validate(obj, validationResult)
        End Sub
    End Class
End Namespace
