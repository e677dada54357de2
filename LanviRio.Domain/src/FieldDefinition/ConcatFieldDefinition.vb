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
Imports LanviRio.Domain.ConcatFieldString

Namespace FieldDefinition
    ''' <summary>
    ''' Definition an ein Concat Field (also ein zusammen gesetztes Feld)
    ''' </summary>
    <XsdElement("ConcatFieldDefinition")>
    <OperatorBaseType(GetType(IStringOperator))>
    Public Class ConcatFieldDefinition
        Inherits BaseFieldDefinition
        Implements IConcatFieldDefinition

        ''' <summary>
        ''' The same name is used to read the attribute in the constructor and to declare it for the
        ''' schema on ConcatFieldStringId, so the two stay in step.
        ''' </summary>
        Public Const CONST_CONCAT_FIELD_STRING_ID = "ConcatFieldStringId"

#Region "C'tor"
        ''' <param name="n">The XmlNode for this ConcatFieldDefinition</param>
        ''' <param name="cats">List of FieldCategoryDefinitions</param>
        ''' <param name="fields">List all Fields which are part of this ConcatField defintion</param>
        ''' <param name="nConcatFieldStrings">List all ConcatFieldStrings</param>
        Public Sub New(n As XmlNode, cats As Dictionary(Of Integer, IFieldCategoryDefinition), fields As Dictionary(Of String, IBaseFieldDefinition), nConcatFieldStrings As XmlNodeList)
            MyBase.New(n, cats)

            'Holt die Prefix für die Felder und Creates ConcatStrings (setzt sich am Ende aus allen Prefixen zusammen)
            Dim concatStringElements = New List(Of IConcatFieldStringElement)

            ' The id read here selects which entries of nConcatFieldStrings supply the elements of
            ' this field.
            _ConcatFieldStringId = XmlHelper.GetAttributeValue(n, CONST_CONCAT_FIELD_STRING_ID)

            ' Every entry is scanned. If several share the id, the elements of all of them are
            ' appended in document order. If none matches, the list stays empty, and Validate
            ' reports that as an empty concat string.
            For Each ConcatFieldStringNode As XmlNode In nConcatFieldStrings
                If CInt(XmlHelper.GetAttributeValue(ConcatFieldStringNode, "id")) = _ConcatFieldStringId Then
                    For Each ConcatFieldStringElementNode As XmlNode In ConcatFieldStringNode.ChildNodes
                        ' Element names are lower-cased, so StaticText and staticText match alike.
                        ' Child nodes with any other name, such as XML comments, fall through the
                        ' Select and are ignored.
                        Select Case ConcatFieldStringElementNode.Name.ToLower()
                            ' A static element contributes its inner text unchanged, together with
                            ' its order value.
                            Case "statictext"
                                Dim order As Integer = XmlHelper.GetAttributeValue(ConcatFieldStringElementNode, "order")
                                Dim text As String = ConcatFieldStringElementNode.InnerText

                                concatStringElements.Add(New ConcatFieldStringStatic(order, text))

                            ' A field element refers to another field definition through its id
                            ' attribute and carries a prefix and postfix string along with its
                            ' order value.
                            Case "fieldtext"
                                Dim order As Integer = XmlHelper.GetAttributeValue(ConcatFieldStringElementNode, "order")
                                Dim prefix As String = XmlHelper.GetAttributeValue(ConcatFieldStringElementNode, "prefix")
                                Dim postfix As String = XmlHelper.GetAttributeValue(ConcatFieldStringElementNode, "postfix")
                                Dim fieldID As Integer = XmlHelper.GetAttributeValue(ConcatFieldStringElementNode, "id")
                                ' The fields dictionary is searched by each definition's Id, not
                                ' by its key, and the first match wins. When nothing matches,
                                ' field stays Nothing and is still added, so Validate reports
                                ' ConcatStringDoesNotPointToAnEntityField instead of the
                                ' constructor failing.
                                Dim field As IBaseFieldDefinition = Nothing
                                For Each f In fields
                                    If f.Value.Id = fieldID Then
                                        field = f.Value
                                        Exit For
                                    End If
                                Next

                                concatStringElements.Add(New ConcatFieldStringField(order, field, prefix, postfix))
                        End Select
                    Next
                End If
            Next

            ' Elements keep the order they were read in, and their order values are not used for
            ' sorting here. After this constructor the property is never Nothing; at worst it is
            ' an empty sequence.
            _ConcatStringElements = concatStringElements.AsEnumerable()
        End Sub

#End Region

#Region "Properties"
        ''' <summary>
        ''' Refers to a ConcatFieldString
        ''' </summary>
        <XsdRequiredAttribute(CONST_CONCAT_FIELD_STRING_ID, GetType(Integer))>
        Public ReadOnly Property ConcatFieldStringId As Integer

        ''' <summary>
        ''' Definition der Elemente für diesen zusammengesetzen String
        ''' </summary>
        Public ReadOnly Property ConcatStringElements As IEnumerable(Of IConcatFieldStringElement) Implements IConcatFieldDefinition.ConcatStringElements

#End Region

        ''' <summary>
        ''' Concat Field ist immer eine Formula
        ''' </summary>
        Public Overrides ReadOnly Property IsFormula As Boolean = True Implements IBaseFieldDefinition.IsFormula

        ''' <summary>
        ''' Concat Field ist nie System
        ''' </summary>
        Public Overrides ReadOnly Property IsSystem As Boolean = False Implements IBaseFieldDefinition.IsSystem

        ''' <summary>
        ''' Delegates to the shared overload, so the same checks can run against any
        ''' IConcatFieldDefinition and not only this class.
        ''' </summary>
        Public Overrides Sub Validate(validationResult As ValidationResult)
            Validate(Me, validationResult)
        End Sub

        ''' <summary>
        ''' Es wird sicher gestellt das das dazugehörige ConcatFieldString vorhanden ist
        ''' </summary>
        Public Shared Overloads Sub Validate(obj As IConcatFieldDefinition, validationResult As ValidationResult)
            ' Base checks run first. All failures are collected in validationResult.Rules instead
            ' of being thrown, so one call can report several problems.
            BaseFieldDefinition.Validate(obj, validationResult)

            'Es wird sicher gestellt das das dazugehörige ConcatFieldString vorhanden ist
            If obj.ConcatStringElements Is Nothing Then
                ' Returns at once, because every later check enumerates ConcatStringElements and
                ' would fail on Nothing.
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyConcatStringIdDoesReferenceAValidConcatFieldString, BaseFieldDefinition.FormatObjectMessage(obj)))
                Return
            End If

            'Es wird sicher gestellt das das dazugehörige ConcatFieldString zumindest ein Field hat
            If Not obj.ConcatStringElements.Any() Then
                ' There is no return here: with an empty sequence the loop below simply does
                ' nothing. Any element counts as content, so a string made only of static text
                ' passes this check.
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyConcatStringIdPointsToAnEmptyConcatFieldString, BaseFieldDefinition.FormatObjectMessage(obj)))
            End If

            'Es wird sicher gestellt das der ConcatString sich nicht selbst enhält
            'Es wird sicher gestellt das der ConcatString kein anderes ConcatField beinhaltet
            For Each item In obj.ConcatStringElements
                ' Static text elements need no reference checks and are skipped.
                If TypeOf (item) Is IConcatFieldStringField Then
                    With DirectCast(item, IConcatFieldStringField)
                        ' For definitions built by the constructor, Nothing means no field
                        ' definition's Id equals the element's id attribute.
                        If .Field Is Nothing Then
                            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.ConcatStringDoesNotPointToAnEntityField, BaseFieldDefinition.FormatObjectMessage(obj)))
                        Else
                            ' Compared by Id, so a self reference is caught even when the
                            ' referenced object is a different instance than obj.
                            If .Field.Id = obj.Id Then
                                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.ConcatStringCannotContainItselfAsAField, BaseFieldDefinition.FormatObjectMessage(obj)))
                            End If

                            ' The checks are independent. For example, an element pointing at a
                            ' ConcatFieldDefinition whose Id equals obj.Id adds both the
                            ' self-reference failure and the nested-concat failure. The test is on
                            ' the class, so subclasses count too.
                            If TypeOf (.Field) Is ConcatFieldDefinition Then
                                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.ConcatStringCannotContainAnotherConcatField, BaseFieldDefinition.FormatObjectMessage(obj)))
                            End If

                            ' Picture fields are rejected as well, and this check runs regardless
                            ' of the outcome of the two above.
                            If TypeOf (.Field) Is PictureFieldDefinition Then
                                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.ConcatStringCannotContainPictureFields, BaseFieldDefinition.FormatObjectMessage(obj)))
                            End If
                        End If
                    End With
                End If
            Next
        End Sub
    End Class
End Namespace
