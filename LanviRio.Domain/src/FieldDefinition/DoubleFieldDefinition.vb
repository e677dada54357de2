Imports System.ComponentModel
Imports System.Globalization
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Attributes
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.My.Resources
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Conditions.Operators

Namespace FieldDefinition
    ''' <summary>
    ''' A floating-point field with an optional default, lower bound and upper bound, each read from
    ''' the node and cross-checked in Validate.
    ''' </summary>
    <XsdElement("DoubleFieldDefinition")>
    <OperatorBaseType(GetType(IDoubleOperator))>
    Public Class DoubleFieldDefinition
        Inherits BaseFieldDefinition
        Implements IDoubleFieldDefinition

#Region "C'tor"
        Public Sub New(n As XmlNode, cats As Dictionary(Of Integer, IFieldCategoryDefinition))
            MyBase.New(n, cats)
            ' These apply when the attributes are absent: a value of 0 and the full Double range,
            ' so an unset bound never limits anything.
            _DefaultValue = 0
            _Min = Double.MinValue
            _Max = Double.MaxValue

            If XmlHelper.ContainsAttribute(n, "DefaultValue") Then
                ' With the invariant culture the decimal separator is always a point, whatever the
                ' machine's regional settings, so 2.5 reads as 2.5 everywhere.
                _DefaultValue = Double.Parse(XmlHelper.GetAttributeValue(n, "DefaultValue"), CultureInfo.InvariantCulture)
            End If

            ' Min and Max are read independently of each other; their order is checked only in
            ' Validate.
            If XmlHelper.ContainsAttribute(n, "Min") Then
                _Min = Double.Parse(XmlHelper.GetAttributeValue(n, "Min"), CultureInfo.InvariantCulture)
            End If

            If XmlHelper.ContainsAttribute(n, "Max") Then
                _Max = Double.Parse(XmlHelper.GetAttributeValue(n, "Max"), CultureInfo.InvariantCulture)
            End If
        End Sub
#End Region

#Region "Properties"
        ''' <summary>
        ''' Der vor-definiete Wert der Doublewerte
        ''' </summary>
        <XsdOptionalAttribute("DefaultValue", GetType(Double))>
        Public ReadOnly Property DefaultValue() As Double Implements IDoubleFieldDefinition.DefaultValue

        ''' <summary>
        ''' Min Wert der Doublewerte
        ''' </summary>
        <XsdOptionalAttribute("Min", GetType(Double))>
        Public ReadOnly Property Min() As Double Implements IDoubleFieldDefinition.Min

        ''' <summary>
        ''' Max Wert der Doublewerte
        ''' </summary>
        <XsdOptionalAttribute("Max", GetType(Double))>
        Public ReadOnly Property Max As Double Implements IDoubleFieldDefinition.Max

#End Region

        ''' <summary>
        ''' Double Field ist nie eine Formula
        ''' </summary>
        Public Overrides ReadOnly Property IsFormula As Boolean = False Implements IBaseFieldDefinition.IsFormula

        ''' <summary>
        ''' Double Field ist nie System
        ''' </summary>
        Public Overrides ReadOnly Property IsSystem As Boolean = False Implements IBaseFieldDefinition.IsSystem

        Public Overrides Sub Validate(validationResult As ValidationResult)
            Validate(Me, validationResult)
        End Sub

        ''' <summary>
        ''' None of the three checks returns early, so one definition can collect several failures.
        ''' Equal values pass: Min = Max = DefaultValue = 3 yields no failure.
        ''' </summary>
        Public Shared Overloads Sub Validate(obj As IDoubleFieldDefinition, validationResult As ValidationResult)
            BaseFieldDefinition.Validate(obj, validationResult)

            If obj.Min > obj.Max Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyMinMustBeSmallerOrEqualThanMax, BaseFieldDefinition.FormatObjectMessage(obj)))
            End If

            ' A bound set without a DefaultValue attribute can trigger this: Min 1 with the
            ' implicit default of 0 fails, because 0 < 1.
            If obj.DefaultValue < obj.Min Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDefaultValueMustBeLargerThanMin, BaseFieldDefinition.FormatObjectMessage(obj)))

            End If

            ' Example: Min 10, Max 5 and DefaultValue 7 add three failures, since 10 > 5, 7 < 10
            ' and 7 > 5.
            If obj.DefaultValue > obj.Max Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDefaultValueMustBeSmallerThanMax, BaseFieldDefinition.FormatObjectMessage(obj)))
            End If
        End Sub
    End Class
End Namespace
