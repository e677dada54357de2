Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.EntityAction
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Dirty

Namespace EntityAction
''' <summary>
''' Editable custom action: name, order, file, icon, confirmation flag and an ordered list of
''' argument elements. Loading turns each domain argument into the matching element editor,
''' resolving field references through the shared field dictionary. The editor stands in for the
''' domain definition, so validation and conversion hand over this same object, and cleaning it also
''' cleans the argument list.
''' </summary>
Public Class EntityActionDefinitionEditor
  Inherits DirtyBase
  Implements IEntityActionDefinitionEditor

#Region " New / Init "

  Public Sub New(ByVal ref As IEntityActionDefinition, ByVal fieldDict As FieldDefinitionEditorDict)

    _name = ref.Name
    _id = ref.Id
    _order = ref.Order
    _askConfirmation = ref.AskConfirmation
    _filename = ref.Filename
    _icon = ref.Icon


    ' Elements are matched on their exact runtime type, so a subclass of FieldActionElement would
    ' not match the first case and would reach the exception below.
    For Each el As IBaseActionElement In ref.ArgumentList
      Select Case el.GetType
        Case GetType(FieldActionElement)
          ArgumentListMutable.Add(New FieldActionElementEditor(CType(el, IFieldActionElement), fieldDict))
        Case GetType(StaticActionElement)
          ArgumentListMutable.Add(New StaticActionElementEditor(CType(el, IStaticActionElement)))
        Case Else
          Throw New NotImplementedException(String.Format("Action definition not implemented '{0}'", _
            el.GetType().Name))
      End Select
    Next

  End Sub

  ''' <summary>
  ''' A new action gets the localized default name and no confirmation prompt; Id and Order stay 0
  ''' until set.
  ''' </summary>
  Public Sub New()
    _name = LangResource.MyAction
    _askConfirmation = False
  End Sub

#End Region


#Region " IEntityActionDefinitionEditor Members "


  <EditorOrder(10), ReadonlyDynamicEditor("EntityActionDefinitionEditor", "Id")> _
  Public Property Id() As Integer Implements IEntityActionDefinition.Id
    Get
      Return _id
    End Get
    Set(ByVal Value As Integer)
      _id = Value
      MarkDirty()
      OnPropertyChanged("Id")
    End Set
  End Property

  <EditorOrder(20), TextboxDynamicEditor("EntityActionDefinitionEditor", "Name", 255, False, 0)> _
  Public Property Name() As String Implements IEntityActionDefinition.Name
    Get
      Return _name
    End Get
    Set(ByVal Value As String)
      _name = Value
      MarkDirty()
      OnPropertyChanged("Name")
    End Set
  End Property

  <EditorOrder(30), TextboxDynamicEditor("EntityActionDefinitionEditor", "Filename", 1000, False, 0)> _
  Public Property Filename() As String Implements IEntityActionDefinition.Filename
    Get
      Return _filename
    End Get
    Set(ByVal Value As String)
      _filename = Value
      MarkDirty()
      OnPropertyChanged("Filename")
    End Set
  End Property

  <EditorOrder(40), BooleanDynamicEditor("EntityActionDefinitionEditor", "AskConfirmation")> _
  Public Property AskConfirmation() As Boolean Implements IEntityActionDefinition.AskConfirmation
    Get
      Return _askConfirmation
    End Get
    Set(ByVal Value As Boolean)
      _askConfirmation = Value
      MarkDirty()
      OnPropertyChanged("AskConfirmation")
    End Set
  End Property

  Public Property Order() As Integer Implements IEntityActionDefinition.Order
    Get
      Return _order
    End Get
    Set(ByVal Value As Integer)
      _order = Value
      MarkDirty()
      OnPropertyChanged("Order")
    End Set
  End Property

  Public Property Icon() As System.Drawing.Image Implements IEntityActionDefinition.Icon
    Get
      Return _icon
    End Get
    Set(ByVal Value As System.Drawing.Image)
      _icon = Value
      MarkDirty()
      OnPropertyChanged("Icon")
    End Set
  End Property

  <EditorOrder(50)> _
   <ActionArgumentDynamicEditor("EntityActionDefinitionEditor", "ArgumentListMutable")> _
  Public ReadOnly Property ArgumentListMutable() As EntityCollection(Of IBaseActionElementEditor)
    Get
      Return _argumentListMutable
    End Get
  End Property

  ''' <summary>
  ''' Reads from the mutable list on every call, so it reflects the current elements.
  ''' </summary>
  Public ReadOnly Property ArgumentList() _
    As IEnumerable(Of IBaseActionElement) Implements IEntityActionDefinition.ArgumentList
    Get
      Return ArgumentListMutable.AsEnumerable
    End Get
  End Property

  ''' <summary>
  ''' Passes this editor itself to the domain validator, along with the caller's result object.
  ''' </summary>
  Public Sub Validate(ByVal validationresult As ValidationResult) _
    Implements IEntityActionDefinitionEditor.Validate
    EntityActionDefinition.Validate(Me, validationresult)
  End Sub

  ''' <summary>
  ''' Returns this same object, not a copy, so later edits stay visible to whoever holds the result.
  ''' </summary>
  Public Function ToEntityActionDefinition() As IEntityActionDefinition Implements IEntityActionDefinitionEditor.ToEntityActionDefinition
    Return Me
  End Function

#End Region


#Region " DirtyBase Members "

  Public Overrides Sub MarkDirty()
    MyBase.MarkDirty()
  End Sub

  ''' <summary>
  ''' Clears the change state of the argument collection as well as this object, so after saving no
  ''' element is left marked changed.
  ''' </summary>
  Public Overrides Sub MarkClean()
    MyBase.MarkClean()
    _argumentListMutable.MarkClean(True)
  End Sub

  ''' <summary>
  ''' Both handlers only flag the definition dirty: a change to the list or to one of its elements
  ''' counts as a change to the action.
  ''' </summary>
  Private Sub OnArgumentListChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _argumentListMutable.CollectionChanged
    MarkDirty()
  End Sub

  Private Sub OnArgumentListItemChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _argumentListMutable.ItemMarkedDirty
    MarkDirty()
  End Sub
#End Region


#Region " Backing Fields "
  Private _name As String
  Private _id As Integer
  Private _order As Integer
  Private _askConfirmation As Boolean

  Private _filename As String
  Private _icon As System.Drawing.Image

  ''' <summary>
  ''' Created together with the object, so the list is never Nothing, even for a new action.
  ''' </summary>
  Private WithEvents _argumentListMutable As New EntityCollection(Of IBaseActionElementEditor)
#End Region


End Class
End Namespace
