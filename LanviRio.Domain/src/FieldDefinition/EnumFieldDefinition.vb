Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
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
    ''' A choice field whose values come from a shared EnumFieldList referenced by EnumListId. The
    ''' default is given by key and resolved to an item of that list.
    ''' </summary>
    <XsdElement("EnumFieldDefinition")>
    <OperatorBaseType(GetType(IEnumOperator))>
    Public Class EnumFieldDefinition
        Inherits BaseFieldDefinition
        Implements IEnumFieldDefinition

#Region "Konstanten"
        ''' <summary>
        ''' Used both for reading the attribute and in the schema declaration on EnumListId.
        ''' </summary>
        Public Const CONST_ENUM_LIST_ID As String = "EnumListId"
#End Region

#Region "C'tor"
        ''' <summary>
        ''' enumFieldLists is looked up by list id. The constructor never fails when the list or the
        ''' key is missing; it leaves EnumList or DefaultValue as Nothing for Validate to report.
        ''' </summary>
        Public Sub New(n As XmlNode, cats As Dictionary(Of Integer, IFieldCategoryDefinition), enumFieldLists As Dictionary(Of Integer, EnumFieldList))
            MyBase.New(n, cats)

            ' Both attributes are declared required in the schema, and their values are converted
            ' to Integer by these assignments.
            _DefaultValueKey = XmlHelper.GetAttributeValue(n, "DefaultValueKey")
            _EnumListId = XmlHelper.GetAttributeValue(n, CONST_ENUM_LIST_ID)

            ' When the id is absent, EnumList and DefaultValue both stay Nothing, and Validate
            ' stops at its first enum check.
            If enumFieldLists.ContainsKey(EnumListId) Then
                'es können vorkommen, das ein EnumFieldList für einen Mandaten nicht vorhanden ist
                'dies muss dann bei der erstellung verifiziert werden. FieldDefinitionGroup muss nicht zwangsweise Nothing sein
                _EnumList = enumFieldLists(EnumListId)

                'Es wird sicher gestellt das der DefaultKey in der EnumFieldList vorkommt und bestimmt das der DefaultValue daraus folgt
                If EnumList.Items.Select(Function(x) x.Key).Contains(_DefaultValueKey) Then
                    ' The Contains test above guarantees that First finds an item, so it cannot
                    ' throw. When the key is missing from the list, DefaultValue stays Nothing.
                    _DefaultValue = EnumList.Items.First(Function(x) x.Key = _DefaultValueKey)
                End If
            End If
        End Sub

#End Region

#Region "Properties"
        ''' <summary>
        ''' Der vor-definierte Wert der Enum-Werte.
        ''' </summary>
        <XsdRequiredAttribute("DefaultValueKey", GetType(Integer))>
        Public ReadOnly Property DefaultValueKey() As Integer Implements IEnumFieldDefinition.DefaultValueKey

        ''' <summary>
        ''' Der vor-definierte Wert der Enum-Werte.
        ''' </summary>
        Public ReadOnly Property DefaultValue() As IEnumFieldItem Implements IEnumFieldDefinition.DefaultValue

        ''' <summary>
        ''' The Id irgendeiner EnumList
        ''' </summary>
        <XsdRequiredAttribute("EnumListId", GetType(Integer))>
        Public ReadOnly Property EnumListId() As Integer

        ''' <summary>
        ''' Die EnumList
        ''' </summary>
        Public ReadOnly Property EnumList As IEnumFieldList Implements IEnumFieldDefinition.EnumList

#End Region

        ''' <summary>
        ''' Enum Field ist nie eine Formula
        ''' </summary>
        Public Overrides ReadOnly Property IsFormula As Boolean = False Implements IBaseFieldDefinition.IsFormula

        ''' <summary>
        ''' Enum Field ist nie System
        ''' </summary>
        Public Overrides ReadOnly Property IsSystem As Boolean = False Implements IBaseFieldDefinition.IsSystem

        ''' <summary>
        ''' Gibt die Name der Tabelle für den 1-EintragFK-View sowie für den Name vom ViewCollection zurück.
        ''' </summary>
        Public Function GetEnumValueTableNameAlias() As String
            ' Uses this definition's DatabaseColumn, so the alias matches the one built from an
            ' EnumFieldAttribute with the same column.
            Return GetEnumValueTableNameAlias(DatabaseColumn)
        End Function

        ''' <summary>
        ''' Gibt die Name der Tabelle für den 1-EintragFK-View sowie für den Name vom ViewCollection zurück.
        ''' </summary>
        Public Shared Function GetEnumValueTableNameAlias(att As Domain.FieldAttribute.EnumFieldAttribute) As String
            ' Uses the same format as the instance version, so code that starts from attributes
            ' and code that starts from definitions arrive at the same table name.
            Return GetEnumValueTableNameAlias(att.DatabaseColumn)
        End Function

        ''' <summary>
        ''' Gibt die Name der Tabelle für den 1-EintragFK-View sowie für den Name vom ViewCollection zurück.
        ''' </summary>
        Private Shared Function GetEnumValueTableNameAlias(databaseColumn As String) As String
            ' Example: a column named Status gives tbl_Status_FK.
            Return String.Format("tbl_{0}_FK", databaseColumn)
        End Function

        ''' <summary>
        ''' Delegates to the shared overload, so any IEnumFieldDefinition gets the same checks.
        ''' </summary>
        Public Overrides Sub Validate(validationResult As ValidationResult)
            Validate(Me, validationResult)
        End Sub

        ''' <summary>
        ''' The checks run in order and each failure returns, so at most one enum-specific failure
        ''' is added, and a missing list hides a missing default.
        ''' </summary>
        Public Shared Overloads Sub Validate(obj As IEnumFieldDefinition, validationResult As ValidationResult)
            BaseFieldDefinition.Validate(obj, validationResult)

            If obj.EnumList Is Nothing Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyEnumDefinitionIsNothing, BaseFieldDefinition.FormatObjectMessage(obj)))
                Return
            End If

            ' For definitions built by the constructor above, Nothing here means the
            ' DefaultValueKey was not among the list's keys.
            If obj.DefaultValue Is Nothing Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDefaultValueIsNothing, BaseFieldDefinition.FormatObjectMessage(obj)))
                Return
            End If


            ' Checks the key itself, independent of DefaultValue. For example, key 3 against a
            ' list with keys 1 and 2 fails here.
            If Not obj.EnumList.Items.Select(Function(x) x.Key).Contains(obj.DefaultValueKey) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, String.Format(LangResource.PropertyDefaultValueKeyWithKey0IsNotPresentInEnumList, obj.DefaultValueKey), BaseFieldDefinition.FormatObjectMessage(obj)))
                Return
            End If

            ' Relies on the Contains of Items and the item type's equality, so it checks that the
            ' resolved item belongs to this very list and not just that its key exists.
            If Not obj.EnumList.Items.Contains(obj.DefaultValue) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, String.Format(LangResource.PropertyDefaultValueWithKey0IsNotPresentInEnumList, obj.DefaultValueKey), BaseFieldDefinition.FormatObjectMessage(obj)))
                Return
            End If
        End Sub
    End Class
End Namespace
