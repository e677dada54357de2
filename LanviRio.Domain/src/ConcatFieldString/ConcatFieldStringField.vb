Namespace ConcatFieldString

  ''' <summary>
  ''' Immutable: order, field, prefix and postfix are set only in the constructor and cannot change
  ''' afterwards.
  ''' </summary>
  Public Class ConcatFieldStringField
    Implements IConcatFieldStringField

    Private _Order As Integer
    Public ReadOnly Property Order As Integer Implements IConcatFieldStringField.Order
      Get
        Return _Order
      End Get
    End Property

    Private _Field As FieldDefinition.IBaseFieldDefinition
    Public ReadOnly Property Field As FieldDefinition.IBaseFieldDefinition Implements IConcatFieldStringField.Field
      Get
        Return _Field
      End Get
    End Property

    Private _Prefix As String
    Public ReadOnly Property Prefix As String Implements IConcatFieldStringField.Prefix
      Get
        Return _Prefix
      End Get
    End Property

    Private _Postfix As String
    Public ReadOnly Property Postfix As String Implements IConcatFieldStringField.Postfix
      Get
        Return _Postfix
      End Get
    End Property

    ''' <summary>
    ''' Values are stored unchecked: Order may repeat, and field or either text may be Nothing.
    ''' </summary>
    Public Sub New(ByVal order As Integer, ByVal field As FieldDefinition.IBaseFieldDefinition, prefix As String, postfix As String)
      _Order = order
      _Field = field
      _Prefix = prefix
      _Postfix = postfix
    End Sub

  End Class

  ''' <summary>
  ''' The fixed-text counterpart: Order and Text are set once in the constructor and never change.
  ''' </summary>
  Public Class ConcatFieldStringStatic
    Implements IConcatFieldStringStatic

    Private _Order As Integer
    Public ReadOnly Property Order As Integer Implements IConcatFieldStringStatic.Order
      Get
        Return _Order
      End Get
    End Property

    Private _Text As String
    Public ReadOnly Property Text As String Implements IConcatFieldStringStatic.Text
      Get
        Return _Text
      End Get
    End Property

    ''' <summary>
    ''' Text is stored unchecked and may be Nothing or empty.
    ''' </summary>
    Public Sub New(order As Integer, text As String)
      _Order = order
      _Text = text
    End Sub
  End Class

End Namespace
