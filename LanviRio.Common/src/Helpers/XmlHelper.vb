Imports System.Xml

Namespace Helpers

    ''' <summary>
    ''' Reads attributes and child elements of an XmlNode. The overloads without required treat the
    ''' value as required and throw ArgumentException when it is absent; with required False they
    ''' return Nothing instead. The attribute methods need an element node, since other node types
    ''' have no Attributes collection.
    ''' </summary>
    Public Class XmlHelper

        Public Shared Function GetAttributeValue(node As XmlNode, attName As String) As String
            Return GetAttributeValue(node, attName, True)
        End Function

        Public Shared Function GetAttributeValue(node As XmlNode, attName As String, required As Boolean) As String
            Dim attNode As XmlNode = Nothing
            Dim attVal As String = Nothing
            ' The requested name is lower-cased before a case-sensitive lookup, so only attributes
            ' written in lower case in the XML are found: both "Id" and "id" find id, but never
            ' ID.
            attNode = node.Attributes.GetNamedItem(attName.ToLowerInvariant())
            If Not attNode Is Nothing Then
                attVal = attNode.Value
            ElseIf required Then
                Throw New ArgumentException(String.Format("Required attribute '{0}' is not present in XmlNode", attName))
            End If
            Return attVal
        End Function

        Public Shared Function ContainsAttribute(node As XmlNode, attName As String) As Boolean
            Return Not node.Attributes.GetNamedItem(attName.ToLowerInvariant()) Is Nothing
        End Function

        Public Shared Function GetSubElementValue(node As XmlNode, elName As String) As String
            Return GetSubElementValue(node, elName, True)
        End Function

        Public Shared Function GetSubElementValue(node As XmlNode, elName As String, required As Boolean) As String
            Dim child As XmlNode
            Dim children As XmlNodeList = node.ChildNodes
            Dim elNode As XmlNode = Nothing
            Dim elVal As String = Nothing

            For Each child In children
                ' Element names compare case-insensitively and the first match wins; InnerText
                ' joins the text of all descendants.
                If child.Name.ToLower() = elName.ToLower() Then
                    elNode = child
                    Exit For
                End If
            Next

            If Not elNode Is Nothing Then
                elVal = elNode.InnerText
            ElseIf required Then
                Throw New ArgumentException(String.Format("Required element '{0}' is not present in XmlNode", elName))
            End If

            Return elVal
        End Function

    End Class

End Namespace
