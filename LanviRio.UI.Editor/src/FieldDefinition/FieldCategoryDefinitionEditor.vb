Option Explicit On
Option Infer Off

Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
''' <summary>
''' Editable field category with an id, name and order. Loading copies those three values from the
''' domain category, and a new category takes the localized default name. Setters flag the editor
''' dirty and notify bindings, while validation and conversion both hand over this same object.
''' </summary>
Public Class FieldCategoryDefinitionEditor
  Inherits DirtyBase
  Implements IFieldCategoryDefinitionEditor

#Region " New / Init "
  Public Sub New(ByVal ref As IFieldCategoryDefinition)
    _id = ref.Id
    _name = ref.Name
    _order = ref.Order
  End Sub

  ''' <summary>
  ''' Also sets _showInSummary to True, which the loading constructor leaves at False.
  ''' </summary>
  Public Sub New()
    _name = LangResource.NewCategory
    _showInSummary = True
  End Sub
#End Region


#Region " IFieldCategoryDefinitionEditor Members "

  <EditorOrder(5), ReadonlyDynamicEditor("FieldCategoryDefinitionEditor", "Id")>
  Public Property Id() As Integer Implements IFieldCategoryDefinitionEditor.Id
    Get
      Return _id
    End Get
    Set(ByVal Value As Integer)
      _id = Value
      MarkDirty()
      OnPropertyChanged("Id")
    End Set
  End Property
  <EditorOrder(10), TextboxDynamicEditor("FieldCategoryDefinitionEditor", "Name", 255, False, 0)>
  Public Property Name() As String Implements IFieldCategoryDefinitionEditor.Name
    Get
      Return _name
    End Get
    Set(ByVal Value As String)
      _name = Value
      MarkDirty()
      OnPropertyChanged("Name")
    End Set
  End Property
  Public Property Order() As Integer Implements IFieldCategoryDefinitionEditor.Order
    Get
      Return _order
    End Get
    Set(ByVal Value As Integer)
      _order = Value
      MarkDirty()
      OnPropertyChanged("Order")
    End Set
  End Property
  ''' <summary>
  ''' Runs the domain category rules against this editor, passing along the caller's result.
  ''' </summary>
  Public Sub Validate(ByVal validationResult As ValidationResult) Implements IFieldCategoryDefinitionEditor.Validate
    FieldCategoryDefinition.Validate(Me, validationResult)
  End Sub

  ''' <summary>
  ''' Returns this object itself, so the caller holds the live editor.
  ''' </summary>
  Public Function ToFieldCategoryDefinition() As IFieldCategoryDefinition Implements IFieldCategoryDefinitionEditor.ToFieldCategoryDefinition
    Return Me
  End Function

#End Region

#Region " backing fields "
  Private _id As Integer
  Private _name As String
  Private _order As Integer
  Private _showInSummary As Boolean
#End Region

End Class
End Namespace
