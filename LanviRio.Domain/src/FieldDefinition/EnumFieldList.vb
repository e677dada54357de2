Imports System.Collections.Generic
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.My.Resources

Namespace FieldDefinition
    ''' <summary>
    ''' A named value list whose entries are kept in the database table named by DatabaseTable. It
    ''' can be built from plain values or from the Id, Name and DatabaseTable attributes of an XML
    ''' node, and the caller always supplies the items. The shared Validate checks the name, the
    ''' table name, that the list has items, that every key is unique and that no value exceeds 255
    ''' characters. It adds one failure for each problem found.
    ''' </summary>
    Public Class EnumFieldList

        Implements IEnumFieldList

        ''' <summary>
        ''' The items sequence is kept by reference, not copied, so a lazy query passed here runs
        ''' again each time Items is enumerated.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal name As String, ByVal databaseTable As String, ByVal items As IEnumerable(Of EnumFieldItem))
            _Id = id
            _Name = name
            _DatabaseTable = databaseTable
            _Items = items
        End Sub

        ''' <summary>
        ''' Reads the three attributes and chains to the first constructor.
        ''' </summary>
        Public Sub New(ByVal n As XmlNode, ByVal items As IEnumerable(Of EnumFieldItem))
            Me.New(CType(XmlHelper.GetAttributeValue(n, "Id"), Integer), XmlHelper.GetAttributeValue(n, "Name"), XmlHelper.GetAttributeValue(n, "DatabaseTable"), items)
        End Sub

        Private ReadOnly _Id As Integer
        Public ReadOnly Property Id As Integer Implements IEnumFieldList.Id
            Get
                Return _Id
            End Get
        End Property

        Private ReadOnly _Name As String
        Public ReadOnly Property Name As String Implements IEnumFieldList.Name
            Get
                Return _Name
            End Get
        End Property

        Private ReadOnly _DatabaseTable As String
        Public ReadOnly Property DatabaseTable As String Implements IEnumFieldList.DatabaseTable
            Get
                Return _DatabaseTable
            End Get
        End Property

        Private ReadOnly _Items As IEnumerable(Of IEnumFieldItem)
        Public ReadOnly Property Items As IEnumerable(Of IEnumFieldItem) Implements IEnumFieldList.Items
            Get
                Return _Items
            End Get
        End Property

        Public Sub Validate(validationResult As ValidationResult) Implements IEnumFieldList.Validate
            Validate(Me, validationResult)
        End Sub

        Public Shared Sub Validate(obj As IEnumFieldList, validationResult As ValidationResult)

            If String.IsNullOrWhiteSpace(obj.Name) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyNameIsEmpty, FormatObjectMessage(obj)))
            End If

            ' The character check runs only for a non-blank table name, so a blank one yields a
            ' single failure.
            If (String.IsNullOrWhiteSpace(obj.DatabaseTable)) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDatabaseTableIsEmpty, FormatObjectMessage(obj)))
            ElseIf Not StringHelper.IsValidDatabaseName(obj.DatabaseTable) Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyDatabaseTableContainsInvalidCharacterS, FormatObjectMessage(obj)))
            End If

            ' An empty list fails once and skips all per-item checks.
            If Not obj.Items.Any() Then

                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                    LangResource.EnumListMustContainAtLeastOneItem,
                                                                    FormatObjectMessage(obj)))
            Else

                ' Each item is counted against the whole list, itself included, so a unique key
                ' gives a count of 1. With keys A, B, A, both A entries count 2, which gives two
                ' duplicate failures for A. The work grows with the square of the item count.
                For Each i As IEnumFieldItem In obj.Items
                    Dim count As Integer = 0

                    For Each i2 In obj.Items
                        If (i2.Key = i.Key) Then count += 1
                    Next

                    If (count <> 1) Then validationResult.Rules.Add(
                        New ValidationRuleFailed(LangResource.General,
                                                 String.Format(LangResource.EnumListContainsItemsWithDuplicateKey0, i.Key),
                                                 FormatObjectMessage(obj)))
                    ' Value must not be Nothing. 255 characters pass and 256 fail; Key and the
                    ' limit are the format arguments.
                    If (i.Value.Length > 255) Then validationResult.Rules.Add(
                        New ValidationRuleFailed(LangResource.General,
                                                 String.Format(LangResource.EnumListContainsItemWithKey0ThatExceedMaximumCharachterLimitOf0, i.Key, 255),
                                                 FormatObjectMessage(obj)))
                Next
            End If
        End Sub

        Protected Shared Function FormatObjectMessage(obj As IEnumFieldList) As String
            ' Unlike the labels of the other definitions, this one is not trimmed.
            Return String.Format(LangResource.Enumeration01, obj.Name, obj.Id)
        End Function
    End Class
End Namespace
