Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Attributes
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Conditions.Operators

Namespace FieldDefinition
    ''' <summary>
    ''' Definition an ein Date Feld
    ''' </summary>
    <XsdElement("DateFieldDefinition")>
    <OperatorBaseType(GetType(IDateOperator))>
    Public Class DateFieldDefinition
        Inherits BaseFieldDefinition
        Implements IDateFieldDefinition

#Region "Porperties"
        ''' <summary>
        ''' Der vor-definierte Wert der Date-Werte
        ''' </summary>
        <XsdOptionalAttribute("DefaultValue", GetType(Date))>
        Public ReadOnly Property DefaultValue() As Date Implements IDateFieldDefinition.DefaultValue
#End Region

        ''' <summary>
        ''' Passes the node and categories to the base class first; the optional DefaultValue
        ''' attribute is the only date-specific setting.
        ''' </summary>
        Public Sub New(n As XmlNode, cats As Dictionary(Of Integer, IFieldCategoryDefinition))
            MyBase.New(n, cats)
            ' Without the attribute, DefaultValue keeps the Date default of midnight on 1 January
            ' of year 1, and no check in this class rejects it.
            If XmlHelper.ContainsAttribute(n, "DefaultValue") Then
                ' The attribute value is converted to Date by this assignment.
                _DefaultValue = XmlHelper.GetAttributeValue(n, "DefaultValue")
            End If
        End Sub

        ''' <summary>
        ''' Date Field ist nie eine Formula
        ''' </summary>
        Public Overrides ReadOnly Property IsFormula As Boolean = False Implements IBaseFieldDefinition.IsFormula

        ''' <summary>
        ''' Date Field ist nie System
        ''' </summary>
        Public Overrides ReadOnly Property IsSystem As Boolean = False Implements IBaseFieldDefinition.IsSystem

        ''' <summary>
        ''' Delegates to the shared overload, so the checks also apply to other IDateFieldDefinition
        ''' implementations.
        ''' </summary>
        Public Overrides Sub Validate(validationResult As ValidationResult)
            Validate(Me, validationResult)
        End Sub

        Public Shared Overloads Sub Validate(obj As IDateFieldDefinition, validationResult As ValidationResult)
            ' Date fields add no checks of their own and have no range, so any default value
            ' passes.
            BaseFieldDefinition.Validate(obj, validationResult)
        End Sub
    End Class
End Namespace
