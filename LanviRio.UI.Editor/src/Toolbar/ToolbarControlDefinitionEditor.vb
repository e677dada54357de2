Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Toolbar
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar

    ''' <summary>
    ''' Editable toolbar definition holding an id, an order, a display name and a collection of
    ''' toolbar item editors. Each setter stores the value, then calls MarkDirty, then raises the
    ''' property-changed notification with the property's name. MarkClean clears this object's own
    ''' flag and also calls MarkClean with True on the item collection, so marking the toolbar clean
    ''' resets its items as well. The read-only view returned by ToToolbarControl is this same
    ''' instance, and its ToolbarItemList enumerates the mutable collection, so edits show through
    ''' it at once.
    ''' </summary>
    Public Class ToolbarControlDefinitionEditor
        Inherits DirtyBase
        Implements IToolbarControlDefinitionEditor

        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Copies the toolbar's values and wraps each of its items in its editor; actionList lets an
        ''' action item point at the editor of its action. MarkClean leaves the copy unchanged.
        ''' </summary>
        Sub New(ByVal ref As IToolbarControlDefinition, ByVal actionList As EntityCollection(Of EntityAction.IEntityActionDefinitionEditor))
            MyBase.New()
            _id = ref.Id
            _order = ref.Order
            _name = ref.Name
            For Each item As IBaseToolbarItemDefinition In ref.ToolbarItemList
                _toolbarItemListMutable.Add(MutableToolbarItemDefinitonFactory.SwitchGetMutable(item.GetType, item, actionList))
            Next
            MarkClean()
        End Sub

        Private WithEvents _toolbarItemListMutable As EntityCollection(Of IBaseToolbarItemDefinitionEditor) = New EntityCollection(Of IBaseToolbarItemDefinitionEditor)
        Private _id As Integer
        Private _order As Integer
        ''' <summary>
        ''' A new toolbar starts with the localized default name from the resources rather than
        ''' Nothing, so it has a label before it is first renamed.
        ''' </summary>
        Private _name As String = LangResource.MyToolbar

#Region "IToolbarControlDefinitionEditor Members"

        Public Overrides Sub MarkDirty()
            MyBase.MarkDirty()
        End Sub

        Public Overrides Sub MarkClean()
            MyBase.MarkClean()

            ' Marking the toolbar clean also marks the item collection clean, with True passed to
            ' the collection's MarkClean.
            _toolbarItemListMutable.MarkClean(True)
        End Sub

        ''' <summary>
        ''' Adding or removing an item, or a change in one of them, marks the toolbar dirty.
        ''' </summary>
        Private Sub ToolbarItemListMutable_Changed(sender As Object, e As EventArgs) Handles _toolbarItemListMutable.CollectionChanged, _toolbarItemListMutable.ItemMarkedDirty
            MarkDirty()
        End Sub

        ''' <summary>
        ''' Converts this mutable interface to its read-only variant.
        ''' </summary>
        Public Function ToToolbarControl() As IToolbarControlDefinition Implements IToolbarControlDefinitionEditor.ToToolbarControl
            ' No new object is made: callers holding the read-only interface see every later
            ' change made through this editor.
            Return Me
        End Function

#End Region

#Region "IToolbarControlDefinition Members"

        <EditorOrder(5), ReadonlyDynamicEditor("ToolbarControlDefinitionEditor", "Id")>
        Public Property Id() As Integer Implements IToolbarControlDefinitionEditor.Id
            Get
                Return _id
            End Get
            Set(ByVal Value As Integer)
                _id = Value
                MarkDirty()
                OnPropertyChanged("Id")
            End Set
        End Property

        <EditorOrder(10), TextboxDynamicEditor("ToolbarControlDefinitionEditor", "Name", 255, False, 0)>
        Public Property Name() As String Implements IToolbarControlDefinitionEditor.Name
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                _name = Value
                MarkDirty()
                OnPropertyChanged("Name")
            End Set
        End Property

        Public Property Order() As Integer Implements IToolbarControlDefinitionEditor.Order
            Get
                Return _order
            End Get
            Set(ByVal Value As Integer)
                _order = Value
                MarkDirty()
                OnPropertyChanged("Order")
            End Set
        End Property

        Public ReadOnly Property ToolbarItemListMutable() As EntityCollection(Of IBaseToolbarItemDefinitionEditor) Implements IToolbarControlDefinitionEditor.ToolbarItemListMutable
            Get
                Return _toolbarItemListMutable
            End Get
        End Property

        Public ReadOnly Property ToolbarItemList() As IEnumerable(Of IBaseToolbarItemDefinition) Implements IToolbarControlDefinition.ToolbarItemList
            Get
                Return _toolbarItemListMutable.AsEnumerable()
            End Get
        End Property

        Public Sub Validate(ByVal validationResult As ValidationResult) Implements IToolbarControlDefinition.Validate
            ' The validation rules live in the shared domain routine, which receives this editor
            ' through its read-only interface.
            LanviRio.Domain.Summary.ToolbarControlDefinition.Validate(Me, validationResult)
        End Sub
#End Region

    End Class
End Namespace
