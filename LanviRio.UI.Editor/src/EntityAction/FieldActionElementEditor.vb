Option Explicit On
Option Infer Off
Option Strict On

Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Common.Transactions
Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.EntityAction
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Export
Imports LanviRio.MyUtilities
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace EntityAction
''' <summary>
''' Editable argument element that inserts a field's value, with text before and after it. Loading
''' swaps the domain field for its editor through the shared field dictionary, and each setter flags
''' the element dirty and notifies bindings.
''' </summary>
Public Class FieldActionElementEditor
  Inherits BaseActionElementEditor
  Implements IFieldActionElement


  Public Sub New(ByVal ref As IFieldActionElement, ByVal fieldDict As FieldDefinitionEditorDict)
    MyBase.New(ref)
    ' The indexer throws KeyNotFoundException if the field has no editor in the dictionary yet, so
    ' field editors must be registered before action elements are built.
    _field = fieldDict(ref.Field)
    _prefix = ref.Prefix
    _postfix = ref.Postfix
    ' Resets the change state after loading, so a freshly loaded element counts as unchanged.
    MarkClean()
  End Sub

  Public Sub New()
  End Sub


#Region " IFieldActionElement Members "

  <EditorOrder(10), BaseFieldDynamicEditor("FieldActionElementEditor", "Field", Nothing)>
  Public Property Field() As IBaseFieldDefinition Implements IFieldActionElement.Field
    Get
      Return _field
    End Get
    Set(ByVal Value As IBaseFieldDefinition)
      _field = Value
      MarkDirty()
      OnPropertyChanged("Field")
    End Set
  End Property
  <EditorOrder(20), TextboxDynamicEditor("FieldActionElementEditor", "Prefix", 255, False, 0)>
  Public Property Prefix() As String Implements IFieldActionElement.Prefix
    Get
      Return _prefix
    End Get
    Set(ByVal Value As String)
      _prefix = Value
      MarkDirty()
      OnPropertyChanged("Prefix")
    End Set
  End Property
  <EditorOrder(30), TextboxDynamicEditor("FieldActionElementEditor", "Postfix", 255, False, 0)>
  Public Property Postfix() As String Implements IFieldActionElement.Postfix
    Get
      Return _postfix
    End Get
    Set(ByVal Value As String)
      _postfix = Value
      MarkDirty()
      OnPropertyChanged("Postfix")
    End Set
  End Property
#End Region


  ''' <summary>
  ''' Only the field name is shown, in brackets: a field named Age gives "[Age]". Prefix and postfix
  ''' are left out, and an element without a field shows as empty.
  ''' </summary>
  Public Overrides Function ToString() As String
    If Field Is Nothing Then
      Return String.Empty
    End If
    Return String.Format("[{0}]", Field.Name)
  End Function

#Region " declare backing field "
  Private _field As IBaseFieldDefinition
  Private _prefix As String
  Private _postfix As String
#End Region

End Class
End Namespace
