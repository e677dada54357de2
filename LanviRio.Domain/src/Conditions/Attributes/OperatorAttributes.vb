Namespace Conditions.Attributes

  Public Class DatabaseIdAttribute
    Inherits System.Attribute

    Private _Id As Integer
    Public Sub New(id As Integer)
      _Id = id
    End Sub

    Public ReadOnly Property Id As Integer
      Get
        Return _Id
      End Get
    End Property
  End Class

  Public Class DatabaseIndexAttribute
    Inherits System.Attribute

    Private _Id As Integer
    Public Sub New(id As Integer)
      _Id = id
    End Sub

    Public ReadOnly Property Id As Integer
      Get
        Return _Id
      End Get
    End Property
  End Class

  ''' <summary>
  ''' OperatorFactory needs this on every concrete operator type it returns and sorts them by Order
  ''' ascending. A type without it makes enumeration throw NotImplementedException.
  ''' </summary>
  Public Class DisplayOrderAttribute
    Inherits System.Attribute

    Private _Order As Integer
    Public Sub New(order As Integer)
      _Order = order
    End Sub

    Public ReadOnly Property Order As Integer
      Get
        Return _Order
      End Get
    End Property
  End Class

  Public Class LocOperatorNameAttribute
    Inherits System.ComponentModel.DisplayNameAttribute

    ''' <summary>
    ''' The key given to the constructor. The shown name is looked up each time it is read, so it
    ''' follows the UI culture in effect at that moment.
    ''' </summary>
    Private ReadOnly key As String
    Public Sub New(ByVal c As String)
      MyBase.New(c)
      key = c
    End Sub
    Public Overrides ReadOnly Property DisplayName As String
      Get
        ' Looks up the resource named "Op_" plus the key: key Equal reads Op_Equal. A missing
        ' resource gives Nothing, not the key passed to the base class.
        Return My.Resources.ConditionsLanguageResource.ResourceManager.GetString("Op_" & key)
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return DisplayName
    End Function
  End Class

  ''' <summary>
  ''' Placed on field definition classes. PropertyFactory reads OpType from it to choose the
  ''' operator interface for conditions on that field.
  ''' </summary>
  Public Class OperatorBaseTypeAttribute
    Inherits System.Attribute

    Private _OpType As Type
    Public Sub New(opType As Type)
      _OpType = opType
    End Sub

    Public ReadOnly Property OpType As Type
      Get
        Return _OpType
      End Get
    End Property
  End Class

End Namespace
