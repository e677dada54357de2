Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Attributes
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Conditions.Operators

Namespace FieldDefinition
    ''' <summary>
    ''' Definition ein Color Field
    ''' </summary>
    <XsdElement("ColorFieldDefinition")>
    <OperatorBaseType(GetType(IColorOperator))>
    Public Class ColorFieldDefinition
        Inherits BaseFieldDefinition
        Implements IColorFieldDefinition

#Region "C'tor"
        ''' <summary>
        ''' Passes the node and categories to the base class before reading the optional color
        ''' default.
        ''' </summary>
        Public Sub New(n As XmlNode, cats As Dictionary(Of Integer, IFieldCategoryDefinition))
            MyBase.New(n, cats)

            ' White is the default whenever the attribute is absent.
            _DefaultValue = Color.White

            If XmlHelper.ContainsAttribute(n, "DefaultValue") Then
                ' The attribute holds one integer in ARGB layout, with alpha in the highest byte.
                ' For example, -1 gives opaque white, while 16711680 (0x00FF0000) has alpha 0 and
                ' yields a fully transparent red.
                _DefaultValue = Color.FromArgb(XmlHelper.GetAttributeValue(n, "DefaultValue"))
            End If
        End Sub

#End Region

#Region "Properties"
        ''' <summary>
        ''' Der vor-definierte Wert der Color-Werte.
        ''' </summary>
        <XsdOptionalAttribute("DefaultValue", GetType(Integer))>
        Public ReadOnly Property DefaultValue() As Color Implements IColorFieldDefinition.DefaultValue

#End Region

        ''' <summary>
        ''' Color Field ist nie eine Formula
        ''' </summary>
        Public Overrides ReadOnly Property IsFormula As Boolean = False Implements IBaseFieldDefinition.IsFormula

        ''' <summary>
        ''' Color Field ist nie System
        ''' </summary>
        Public Overrides ReadOnly Property IsSystem As Boolean = False Implements IBaseFieldDefinition.IsSystem

        ''' <summary>
        ''' Delegates to the shared overload, which any IColorFieldDefinition can use.
        ''' </summary>
        Public Overrides Sub Validate(validationResult As ValidationResult)
            Validate(Me, validationResult)
        End Sub

        Public Shared Overloads Sub Validate(obj As IColorFieldDefinition, validationResult As ValidationResult)
            ' There is no color-specific rule, so every ARGB value is accepted, transparent ones
            ' included.
            BaseFieldDefinition.Validate(obj, validationResult)
        End Sub
    End Class
End Namespace
