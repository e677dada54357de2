Namespace FieldDefinition

    Partial Public Class EnumFieldItem
        Inherits Dirty.DirtyBase
        Implements FieldDefinition.IEnumFieldItem

        Public Sub New(ByVal key As Integer, ByVal value As String)
            _Key = key
            _Value = value
        End Sub

        ''' <summary>
        ''' Reads the Key and Value attributes of the node. Key is converted to Integer with CType,
        ''' so that attribute must hold an integer.
        ''' </summary>
        Public Sub New(ByVal n As System.Xml.XmlNode)
            Me.New(CType(Common.Helpers.XmlHelper.GetAttributeValue(n, "Key"), Integer), _
                    Common.Helpers.XmlHelper.GetAttributeValue(n, "Value"))
        End Sub

        Public ReadOnly Property Key As Integer Implements FieldDefinition.IEnumFieldItem.Key
            Get
                Return _Key
            End Get
        End Property

        Public ReadOnly Property Value As String Implements FieldDefinition.IEnumFieldItem.Value
            Get
                Return _Value
            End Get
        End Property

        ''' <summary>
        ''' Two items are equal only when their runtime types match and both Key and Value match. A
        ''' Nothing argument gives False.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As IEnumFieldItem) As Boolean Implements IEquatable(Of IEnumFieldItem).Equals
            If Not Me Is Nothing And Not other Is Nothing AndAlso Me.GetType().Equals(other.GetType()) Then
                If Me.Key = other.Key And Me.Value = other.Value Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function

        Public Overrides Function Equals(ByVal Obj As Object) As Boolean
            Return Me.Equals(TryCast(Obj, IEnumFieldItem))
        End Function

        Public Shared Operator =(ByVal lhs As EnumFieldItem, ByVal rhs As EnumFieldItem) As Boolean
            ' Object.Equals returns True when both sides are Nothing and False when only one is.
            ' Otherwise it calls lhs.Equals.
            Return [Object].Equals(lhs, rhs)
        End Operator

        Public Shared Operator <>(ByVal lhs As EnumFieldItem, ByVal rhs As EnumFieldItem) As Boolean
            Return Not [Object].Equals(lhs, rhs)
        End Operator

        ''' <summary>
        ''' Returns the display text, so list controls holding these items show Value rather than
        ''' the type name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return _Value
        End Function

        ''' <summary>
        ''' Hashes Key alone. Items that are equal by Equals share Key, so the hash stays
        ''' consistent, and items that differ only in Value simply collide.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return _Key.GetHashCode()
        End Function

    End Class

End Namespace
