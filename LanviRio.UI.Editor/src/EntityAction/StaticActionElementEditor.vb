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
''' Editable argument element holding fixed text. Loading copies the order and text and then marks
''' the element clean; later changes to Text flag it dirty and notify bindings.
''' </summary>
Public Class StaticActionElementEditor
  Inherits BaseActionElementEditor
  Implements IStaticActionElement

  Public Sub New(ByVal ref As IStaticActionElement)
    MyBase.New(ref)
    _text = ref.Text
    MarkClean()
  End Sub

  Public Sub New()
  End Sub


  <EditorOrder(10), TextboxDynamicEditor("StaticActionElementEditor", "Text", 1000, False, 0)>
  Public Property Text() As String Implements IStaticActionElement.Text
    Get
      Return _text
    End Get
    Set(ByVal Value As String)
      _text = Value
      MarkDirty()
      OnPropertyChanged("Text")
    End Set
  End Property

  ''' <summary>
  ''' Returns the raw text, so an element whose text is Nothing yields Nothing.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Text
  End Function

  Private _text As String
End Class
End Namespace
