Option Strict On
Imports LanviRio.Common.Attributes

Namespace EntityFormEditor
  ''' <summary>
  ''' Holds the construction parameters that the generated form code passes to each field editor.
  ''' Every kind carries the caption Name, and the subclasses add editor limits: a numeric range, an
  ''' enumeration list key, a text length, a picture size or an editor height. Each class has a
  ''' single constructor marked InfoConstructor. All values are set there and are only read
  ''' afterwards, so an info object never changes once it is built.
  ''' </summary>
  Public Class BaseEntityFormFieldInfo
    Private _Name As String

    ''' <summary>
    ''' The loader pushes only the caption string before creating this type with Newobj, which
    ''' matches this one-parameter constructor.
    ''' </summary>
    <InfoConstructor>
    Public Sub New(name As String)
      _Name = name
    End Sub

    Public ReadOnly Property Name As String
      Get
        Return _Name
      End Get
    End Property
  End Class

  Public Class DoubleEntityFormFieldInfo
    Inherits BaseEntityFormFieldInfo

    ''' <summary>
    ''' DoubleEntityFormField copies these into its box's Minimum and Maximum and uses them to
    ''' accept or reject dropped numbers; no ordering between them is enforced here.
    ''' </summary>
    Private _Min, _Max As Double

    <InfoConstructor>
    Public Sub New(name As String, min As Double, max As Double)
      MyBase.New(name)
      _Min = min
      _Max = max
    End Sub

    Public ReadOnly Property Min As Double
      Get
        Return _Min
      End Get
    End Property

    Public ReadOnly Property Max As Double
      Get
        Return _Max
      End Get
    End Property

  End Class

  Public Class EnumEntityFormFieldInfo
    Inherits BaseEntityFormFieldInfo

    Private _EnumListId As Integer

    <InfoConstructor>
    Public Sub New(name As String, enumListId As Integer)
      MyBase.New(name)
      _EnumListId = enumListId
    End Sub

    Public ReadOnly Property EnumListId As Integer
      Get
        Return _EnumListId
      End Get
    End Property

  End Class

  Public Class IntegerEntityFormFieldInfo
    Inherits BaseEntityFormFieldInfo

    ''' <summary>
    ''' Integer counterpart of the double range, stored exactly as given.
    ''' </summary>
    Private _Min, _Max As Integer

    <InfoConstructor>
    Public Sub New(name As String, min As Integer, max As Integer)
      MyBase.New(name)
      _Min = min
      _Max = max
    End Sub

    Public ReadOnly Property Min As Integer
      Get
        Return _Min
      End Get
    End Property

    Public ReadOnly Property Max As Integer
      Get
        Return _Max
      End Get
    End Property

  End Class

  Public Class PictureEntityFormFieldInfo
    Inherits BaseEntityFormFieldInfo

    Private _AutoResize As Boolean
    Private _MaximumSize As Drawing.Size

    <InfoConstructor>
    Public Sub New(name As String, autoResize As Boolean, maximumSize As Drawing.Size)
      MyBase.New(name)
      _AutoResize = autoResize
      _MaximumSize = maximumSize
    End Sub

    Public ReadOnly Property AutoResize As Boolean
      Get
        Return _AutoResize
      End Get
    End Property

    Public ReadOnly Property MaximumSize As Drawing.Size
      Get
        Return _MaximumSize
      End Get
    End Property

  End Class

  Public Class StringEntityFormFieldInfo
    Inherits BaseEntityFormFieldInfo

    ''' <summary>
    ''' Length limit for string-valued fields; the read-only text fields built from this info read
    ''' only its Name.
    ''' </summary>
    Private _MaxLenght As Integer

    <InfoConstructor>
    Public Sub New(name As String, maxLenght As Integer)
      MyBase.New(name)
      _MaxLenght = maxLenght
    End Sub

    Public ReadOnly Property MaxLenght As Integer
      Get
        Return _MaxLenght
      End Get
    End Property

  End Class

  Public Class TextEntityFormFieldInfo
    Inherits BaseEntityFormFieldInfo

    ''' <summary>
    ''' Spelled the same way as in StringEntityFormFieldInfo, so both classes expose a property
    ''' named MaxLenght.
    ''' </summary>
    Private _MaxLenght As Integer
    Private _EditorHeight As Integer

    <InfoConstructor>
    Public Sub New(name As String, maxLenght As Integer, editorHeight As Integer)
      MyBase.New(name)
      _MaxLenght = maxLenght
      _EditorHeight = editorHeight
    End Sub

    Public ReadOnly Property MaxLenght As Integer
      Get
        Return _MaxLenght
      End Get
    End Property

    Public ReadOnly Property EditorHeight As Integer
      Get
        Return _EditorHeight
      End Get
    End Property

  End Class

End Namespace
