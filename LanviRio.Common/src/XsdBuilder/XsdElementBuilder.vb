Namespace XsdBuilder
Public Class XsdElementBuilder
    Private _RequiresOne As Boolean
    ''' <summary>
    ''' True emits the element exactly once (minOccurs and maxOccurs 1); False, the constructor
    ''' default, allows zero to unbounded occurrences.
    ''' </summary>
    Public Property RequiresOne As Boolean
        Get
            Return _RequiresOne
        End Get
        Set(value As Boolean)
            _RequiresOne = value
        End Set
    End Property

    Sub New()
        RequiresOne = False
    End Sub

    ''' <summary>
    ''' Returns Nothing unless the type itself carries XsdElementAttribute and at least one public
    ''' property carries an IXsdAttribute. Otherwise it builds one xs:element whose content is a
    ''' string carrying those attributes. For example, XsdElement("Person") plus
    ''' XsdRequiredAttribute("Id", GetType(Int32)) yields an element named person with type="xs:int"
    ''' name="id" use="required".
    ''' </summary>
    Function GetXsdElementString(xsdType As Type) As String
        Dim m As XsdElementAttribute = Nothing
        ' Only attributes declared directly on the type count, because inherit is False.
        For Each i In xsdType.GetCustomAttributes(False)
            If TypeOf i Is XsdElementAttribute Then : m = i : End If
        Next

        ' Class must have "XsdElement"-Attribute
        ' Otherwise: No XsdElement can be created
        If m Is Nothing Then
            Return Nothing
        End If

        ' XsdElement contains attributes? Add them
        Dim attributs As New List(Of IXsdAttribute)
        ' Properties are visited in SortByName order, which fixes the order of the emitted
        ' attributes; one property may contribute several attributes, and duplicate names are not
        ' detected.
        For Each Info In xsdType.GetProperties.SortByName
            ' Omit the subelements and the subs
            For Each e As Object In Info.GetCustomAttributes(False)
                If TypeOf e Is IXsdAttribute Then
                    attributs.Add(e)
                End If
            Next
        Next

        ' No Attributes found. Exit and do not add the element.
        If Not attributs.Any Then Return Nothing

        ' Do create the XsdElement
        ' Header: Name and element type
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine(String.Format("<!-- Field: {0}-->", xsdType.Name.ToUpper))
        If RequiresOne Then
            sb.AppendLine(String.Format("<xs:element name = ""{0}"" maxOccurs=""1"" minOccurs=""1"">", m.Name.ToLowerInvariant))
        Else
            sb.AppendLine(String.Format("<xs:element name = ""{0}"" maxOccurs=""unbounded"" minOccurs=""0"">", m.Name.ToLowerInvariant))
        End If

        ' Some attributes found?
        ' At least one attribute is required
        sb.AppendLine("<xs:complexType>")
        sb.AppendLine("<xs:simpleContent>")
        sb.AppendLine("<xs:extension base=""xs:string"">")
        For Each attr In attributs
            Dim required As String
            ' Only the concrete XsdRequiredAttributeAttribute type yields required; any other
            ' IXsdAttribute implementer is written as optional.
            If TypeOf attr Is XsdRequiredAttributeAttribute Then
                required = "required"
            Else
                required = "optional"
            End If

            Dim t As String
            Select Case attr.Datatype
                Case GetType(Int32)
                    t = "xs:int"
                Case GetType(String)
                    t = "xs:string"
                Case GetType(DateTime)
                    t = "xs:dateTime"
                Case GetType(TimeOnly)
                    t = "xs:time"
                Case GetType(Double)
                    t = "xs:double"
                Case GetType(Boolean)
                    t = "xs:boolean"
                ' A Datatype outside these six, such as Int64 or Nullable(Of Integer), throws, so
                ' the whole element fails rather than skipping that attribute.
                Case Else
                    Throw New NotImplementedException()
            End Select

            sb.AppendLine(String.Format(" <xs:attribute type=""{0}"" name=""{1}"" use=""{2}""/>", t, attr.Name.ToLowerInvariant, required))
        Next

        ' Closing tags
        sb.AppendLine("</xs:extension>")
        sb.AppendLine("</xs:simpleContent>")
        sb.AppendLine("</xs:complexType>")
        ' element tag
        sb.AppendLine("</xs:element>")

        Return sb.ToString
    End Function

End Class
End Namespace
