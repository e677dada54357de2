Imports System.Xml
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.FieldDefinition

Namespace EntityAction
    ''' <summary>
    ''' Argument pieces of an entity action, read from the staticaction and fieldaction children of
    ''' the action's argument element, as the editor's ManifestWriter writes them. Every piece has an
    ''' order attribute, by which EntityActionDefinition sorts them.
    ''' </summary>
    Public MustInherit Class BaseActionElement
        Implements IBaseActionElement

        Protected Sub New(ByVal n As XmlNode)
            _Order = CType(XmlHelper.GetAttributeValue(n, "Order"), Integer)
        End Sub

        Public ReadOnly Property Order As Integer Implements IBaseActionElement.Order

    End Class

    ''' <summary>
    ''' Fixed text, taken from the element's inner text.
    ''' </summary>
    Public Class StaticActionElement
        Inherits BaseActionElement
        Implements IStaticActionElement

        Public Sub New(ByVal n As XmlNode)
            MyBase.New(n)
            _Text = n.InnerText
        End Sub

        Public ReadOnly Property Text As String Implements IStaticActionElement.Text

    End Class

    ''' <summary>
    ''' The value of the field whose Id the id attribute names, wrapped in prefix and postfix text.
    ''' The first field with that Id is taken; with none, Field stays Nothing.
    ''' </summary>
    Public Class FieldActionElement
        Inherits BaseActionElement
        Implements IFieldActionElement

        Public Sub New(ByVal n As XmlNode, ByVal fields As IEnumerable(Of IBaseFieldDefinition))
            MyBase.New(n)
            _Prefix = XmlHelper.GetAttributeValue(n, "Prefix")
            _Postfix = XmlHelper.GetAttributeValue(n, "Postfix")
            Dim fieldId As Integer = CType(XmlHelper.GetAttributeValue(n, "Id"), Integer)
            _Field = fields.FirstOrDefault(Function(x) x.Id = fieldId)
        End Sub

        Public ReadOnly Property Field As IBaseFieldDefinition Implements IFieldActionElement.Field

        Public ReadOnly Property Prefix As String Implements IFieldActionElement.Prefix

        Public ReadOnly Property Postfix As String Implements IFieldActionElement.Postfix

    End Class
End Namespace
