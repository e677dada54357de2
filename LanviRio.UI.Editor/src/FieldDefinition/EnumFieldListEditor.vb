Option Explicit On
Option Infer Off
Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
''' <summary>
''' Editable pick-lists: a list with an id, name and database table, holding items that each pair an
''' integer key with display text. Loading a list copies its values, wraps every domain item in an
''' item editor and then marks everything clean. Any setter flags the owning object dirty and
''' notifies bindings; cleaning the list also cleans its items.
''' </summary>
Public Class EnumFieldItemEditor
  Inherits DirtyBase
  Implements IEnumFieldItem

#Region " New / Init "

  ''' <summary>
  ''' Marks clean after copying, so loaded items begin unchanged.
  ''' </summary>
  Public Sub New(ByVal ref As IEnumFieldItem)
    _key = ref.Key
    _value = ref.Value
    MarkClean()
  End Sub

  ''' <summary>
  ''' A new item gets the localized default text; its key stays 0.
  ''' </summary>
  Public Sub New()
    _value = LangResource.MyEnumerationItem
  End Sub

#End Region

#Region " IEnumItem Members "

  <EditorOrder(10), ReadonlyDynamicEditor("EnumFieldItemEditor", "Key")> _
  Public Property Key() As Integer Implements IEnumFieldItem.Key
    Get
      Return _key
    End Get
    Set(ByVal Value As Integer)
      _key = Value
      MarkDirty()
      OnPropertyChanged("Key")
    End Set
  End Property
  <EditorOrder(20), TextboxDynamicEditor("EnumFieldItemEditor", "Value", 255, False, 0)> _
  Public Property Value() As String Implements IEnumFieldItem.Value
    Get
      Return _value
    End Get
    Set(ByVal Value As String)
      _value = Value
      MarkDirty()
      OnPropertyChanged("Value")
    End Set
  End Property

  ''' <summary>
  ''' Two items are equal only when they have the same runtime type, key and text, and an item is
  ''' never equal to Nothing. For example, an editor with key 3 and text "Red" equals another editor
  ''' with 3 and "Red". It does not equal a domain item with the same values, because the types
  ''' differ.
  ''' </summary>
  Public Overloads Function Equals(ByVal other As IEnumFieldItem) As Boolean Implements IEquatable(Of IEnumFieldItem).Equals
    If Not Me Is Nothing And Not other Is Nothing AndAlso Me.GetType.Equals(other.GetType) Then
      If Key = other.Key And Value = other.Value Then Return True
    End If
    Return False
  End Function

  Public Overloads Overrides Function Equals(ByVal Obj As Object) As Boolean
    Return Equals(TryCast(Obj, IEnumFieldItem))
  End Function

  ''' <summary>
  ''' Object.Equals returns True for two Nothing references and False when only one is Nothing.
  ''' Otherwise it falls back to the Equals override, so these operators never dereference Nothing.
  ''' </summary>
  Public Shared Operator =(ByVal lhs As EnumFieldItemEditor, ByVal rhs As EnumFieldItemEditor) As Boolean
    Return Object.Equals(lhs, rhs)
  End Operator

  Public Shared Operator <>(ByVal lhs As EnumFieldItemEditor, ByVal rhs As EnumFieldItemEditor) As Boolean
    Return Not Object.Equals(lhs, rhs)
  End Operator

#End Region


  Public Overrides Function ToString() As String
    Return Value
  End Function

#Region " BackingFields "
  Private _key As Integer
  Private _value As String
#End Region
End Class

''' <summary>
''' Loading turns each domain item into an item editor, keeping the item order.
''' </summary>
Public Class EnumFieldListEditor
  Inherits DirtyBase
  Implements IEnumFieldList


#Region " New Init "
  Public Sub New(ByVal ref As EnumFieldList)
    _id = ref.Id
    _name = ref.Name
    _databaseTable = ref.DatabaseTable
    For Each itm As IEnumFieldItem In ref.Items
      Me.ItemsMutable.Add(New EnumFieldItemEditor(itm))
    Next
    ' Runs after the items are added, so the loaded list and its items start unchanged.
    MarkClean()
  End Sub

  Public Sub New()
    _name = LangResource.MyEnumeration
  End Sub
#End Region


#Region " IEnumList Members "
  <EditorOrder(10), ReadonlyDynamicEditor("EnumFieldListEditor", "Id")> _
  Public Property Id() As Integer Implements IEnumFieldList.Id
    Get
      Return _id
    End Get
    Set(ByVal Value As Integer)
      _id = Value
      MarkDirty()
      OnPropertyChanged("Id")
    End Set
  End Property
  <EditorOrder(20), TextboxDynamicEditor("EnumFieldListEditor", "Name", 255, False, 0)> _
  Public Property Name() As String Implements IEnumFieldList.Name
    Get
      Return _name
    End Get
    Set(ByVal Value As String)
      _name = Value
      MarkDirty()
      OnPropertyChanged("Name")
    End Set
  End Property
  <EditorOrder(30), ReadonlyDynamicEditor("EnumFieldListEditor", "DatabaseTable")> _
  Public Property DatabaseTable() As String Implements IEnumFieldList.DatabaseTable
    Get
      Return _databaseTable
    End Get
    Set(ByVal Value As String)
      _databaseTable = Value
      MarkDirty()
      OnPropertyChanged("DatabaseTable")
    End Set
  End Property

  <EditorOrder(40)> _
 <EnumItemsDynamicEditor("EnumFieldListEditor", "ItemsMutable")> _
  Public ReadOnly Property ItemsMutable() As EntityCollection(Of EnumFieldItemEditor)
    Get
      Return _itemsMutable
    End Get
  End Property
  Public ReadOnly Property Items() As IEnumerable(Of IEnumFieldItem) Implements IEnumFieldList.Items
    Get
      Return ItemsMutable.AsEnumerable
    End Get
  End Property
#End Region

#Region " DirtyBase members "
  Public Overrides Sub MarkDirty()
    MyBase.MarkDirty()
  End Sub
  ''' <summary>
  ''' Also clears the change state of the item collection.
  ''' </summary>
  Public Overrides Sub MarkClean()
    MyBase.MarkClean()
    ItemsMutable.MarkClean(True)
  End Sub

  ''' <summary>
  ''' A change to the collection or to one of its items counts as a change to the list.
  ''' </summary>
  Private Sub OnItemsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _itemsMutable.CollectionChanged
    MarkDirty()
  End Sub

  Private Sub OnItemChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _itemsMutable.ItemMarkedDirty
    MarkDirty()
  End Sub
#End Region

  Public Sub Validate(ByVal validationResult As ValidationResult) Implements IEnumFieldList.Validate
    EnumFieldList.Validate(Me, validationResult)
  End Sub


#Region " BackingFields "
  Private _id As Integer
  Private _name As String
  Private _databaseTable As String
  ''' <summary>
  ''' Created together with the object, so Items is never Nothing.
  ''' </summary>
  Private WithEvents _itemsMutable As New EntityCollection(Of EnumFieldItemEditor)
#End Region
End Class
End Namespace
