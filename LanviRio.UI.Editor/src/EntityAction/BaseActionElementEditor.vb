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

Namespace EntityAction
''' <summary>
''' Base for the editable elements of an action's argument list, holding the position shared by
''' field and text elements. Setting Order flags the object as changed through DirtyBase and raises
''' a change notice so bound editors refresh.
''' </summary>
Public Class BaseActionElementEditor
  Inherits DirtyBase
  Implements IBaseActionElementEditor


  ''' <summary>
  ''' Copies only the order; each subclass then copies its own values and calls MarkClean.
  ''' </summary>
  Public Sub New(ByVal ref As IBaseActionElement)
    _order = ref.Order
  End Sub

  Public Sub New()
  End Sub


  Public Property Order() As Integer Implements IBaseActionElement.Order, IBaseActionElementEditor.Order
    Get
      Return _order
    End Get
    Set(ByVal Value As Integer)
      _order = Value
      MarkDirty()
      OnPropertyChanged("Order")
    End Set
  End Property


  Private _order As Integer
End Class
End Namespace
