Imports System.Collections.Generic
Imports System.Drawing
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.My.Resources
Imports LanviRio.Domain.FieldDefinition

Namespace EntityAction
    ''' <summary>
    ''' Reads one user action from an XML node and exposes it read-only. Id, Order, Name and
    ''' AskConfirmation come from attributes, Filename comes from a sub-element, and the arguments
    ''' come from the element children of the node's argument children. Each argument child becomes
    ''' a static or a field action element, and field actions are resolved against the field
    ''' definitions passed in. The instance Validate passes itself to the shared Validate, which
    ''' accepts any IEntityActionDefinition. That method appends failures or a warning to the given
    ''' ValidationResult, each labelled through FormatObjectMessage.
    ''' </summary>
    Public Class EntityActionDefinition
        Implements IEntityActionDefinition

        Private _Id As Integer
        Private _Order As Integer
        Private _Name As String
        Private _AskConfirmation As Boolean
        Private _Filename As String
        Private _ArgumentList As IEnumerable(Of IBaseActionElement)
        ''' <summary>
        ''' Every instance starts with the lightning bitmap from the resources, and nothing in this
        ''' class replaces it.
        ''' </summary>
        Private _Icon As Image = My.Resources.BitmapResource.lightning

        Public Sub New(ByVal n As XmlNode, ByVal fields As IEnumerable(Of IBaseFieldDefinition))
            _Id = CType(XmlHelper.GetAttributeValue(n, "Id"), Integer)
            _Order = CType(XmlHelper.GetAttributeValue(n, "Order"), Integer)
            _Name = XmlHelper.GetAttributeValue(n, "Name")
            _Filename = XmlHelper.GetSubElementValue(n, "Filename", False)
            _AskConfirmation = CType(XmlHelper.GetAttributeValue(n, "AskConfirmation"), Boolean)
            ' The list uses the concrete element type so it can be sorted by Order before it is
            ' exposed through the interface type.
            Dim lArgTmp As List(Of BaseActionElement) = New List(Of BaseActionElement)()

            For Each o As XmlNode In n.SelectNodes("argument/*")

                ' Element names are lower-cased first, so StaticAction and staticaction both
                ' match; children with any other name are skipped.
                Select Case o.Name.ToLower()
                    Case "staticaction"
                        lArgTmp.Add(New StaticActionElement(o))
                    Case "fieldaction"
                        lArgTmp.Add(New FieldActionElement(o, fields))
                End Select
            Next

            ' OrderBy is deferred, so the sort runs again on every enumeration of ArgumentList. It
            ' is stable: arguments with Orders 2, 1, 2 come out as the second, then the first,
            ' then the third in document order.
            _ArgumentList = lArgTmp.OrderBy(Function(x) x.Order)
        End Sub

        Public ReadOnly Property Id As Integer Implements IEntityActionDefinition.Id
            Get
                Return _Id
            End Get
        End Property

        Public ReadOnly Property Order As Integer Implements IEntityActionDefinition.Order
            Get
                Return _Order
            End Get
        End Property

        Public ReadOnly Property Name As String Implements IEntityActionDefinition.Name
            Get
                Return _Name
            End Get
        End Property

        Public ReadOnly Property AskConfirmation As Boolean Implements IEntityActionDefinition.AskConfirmation
            Get
                Return _AskConfirmation
            End Get
        End Property

        Public ReadOnly Property Filename As String Implements IEntityActionDefinition.Filename
            Get
                Return _Filename
            End Get
        End Property

        Public ReadOnly Property ArgumentList As IEnumerable(Of IBaseActionElement) Implements IEntityActionDefinition.ArgumentList
            Get
                Return _ArgumentList
            End Get
        End Property

        Public ReadOnly Property Icon As System.Drawing.Image Implements IEntityActionDefinition.Icon
            Get
                Return _Icon
            End Get
        End Property

        Public Sub Validate(validationresult As ValidationResult) Implements IEntityActionDefinition.Validate
            Validate(Me, validationresult)
        End Sub

        Public Shared Sub Validate(obj As IEntityActionDefinition, validationresult As ValidationResult)

            ' Zero is accepted; only negative ids fail.
            If obj.Id < 0 Then
                validationresult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyIdCannotBeNegative, FormatObjectMessage(obj)))
            End If

            If String.IsNullOrWhiteSpace(obj.Name) Then
                validationresult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyNameIsEmpty, FormatObjectMessage(obj)))
            End If

            ' And does not short-circuit, so ArgumentList is enumerated even when Filename is set,
            ' and it must not be Nothing. This is only a warning, raised when both are missing,
            ' e.g. an empty Filename with zero arguments.
            If String.IsNullOrWhiteSpace(obj.Filename) And Not obj.ArgumentList.Any() Then
                validationresult.Rules.Add(New ValidationRuleWarning(LangResource.General, LangResource.PropertiesFilenameAndArgumentsAreEmptyTheActionIsDoingNothing, FormatObjectMessage(obj)))
            End If
        End Sub

        Protected Shared Function FormatObjectMessage(obj As IEntityActionDefinition) As String

            ' Name and Id are the two format arguments, and Trim strips whitespace from both ends
            ' of the label.
            Return String.Format(LangResource.EntityAction01, obj.Name, obj.Id).Trim
        End Function

    End Class

End Namespace
