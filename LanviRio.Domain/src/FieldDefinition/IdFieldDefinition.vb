Imports System.Collections.Generic
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Conditions.Operators

Namespace FieldDefinition
    ''' <summary>
    ''' Definition an ein System ID Field
    ''' </summary>
    <XsdElement("IdFieldDefinition")>
    <OperatorBaseType(GetType(IIntegerOperator))>
    Public Class IdFieldDefinition
        Inherits BaseFieldDefinition
        Implements IIdFieldDefinition

#Region "C'tor"
        ''' <summary>
        ''' A system id field has no settings of its own: everything comes from the node through the
        ''' base class, and there is no default value.
        ''' </summary>
        Public Sub New(n As XmlNode, cats As Dictionary(Of Integer, IFieldCategoryDefinition))
            MyBase.New(n, cats)
        End Sub

#End Region

        ''' <summary>
        ''' Id Field ist nie eine Formula
        ''' </summary>
        Public Overrides ReadOnly Property IsFormula As Boolean = False Implements IBaseFieldDefinition.IsFormula

        ''' <summary>
        ''' Id Field ist immer System
        ''' </summary>
        Public Overrides ReadOnly Property IsSystem As Boolean = True Implements IBaseFieldDefinition.IsSystem

        ''' <summary>
        ''' Delegates to the shared overload, so callers that hold only the interface get the same
        ''' checks.
        ''' </summary>
        Public Overrides Sub Validate(validationResult As ValidationResult)
            Validate(Me, validationResult)
        End Sub

        Public Shared Overloads Sub Validate(obj As IIdFieldDefinition, validationResult As ValidationResult)
            ' Only the base checks apply; the fixed IsSystem and IsFormula values need no
            ' validation.
            BaseFieldDefinition.Validate(obj, validationResult)
        End Sub
    End Class
End Namespace
