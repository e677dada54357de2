Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common.Language
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
    ''' <summary>
    ''' Common base for every toolbar item editor: it keeps the id, custom name, custom tooltip and
    ''' order, each with a setter that marks the item dirty and raises a property-changed
    ''' notification. Subclasses set toolbarItemTypeNameLocalized in their constructors, supply an
    ''' icon and a Validate routine, and may replace ToDisplayString, which here shows only the type
    ''' name. The loading constructor copies the stored values straight into the fields, bypassing
    ''' the setters, and then calls MarkClean.
    ''' </summary>
    Public MustInherit Class BaseToolbarItemDefinitionEditor
        Inherits DirtyBase
        Implements IBaseToolbarItemDefinitionEditor

        Sub New(ByVal ref As IBaseToolbarItemDefinition)
            MyBase.New()

            _id = ref.Id
            _customName = ref.CustomName
            _customToolTip = ref.CustomToolTip

            _order = ref.Order

            ' Calling MarkClean last means a freshly loaded item starts with no unsaved changes;
            ' subclasses that copy further fields call it again after doing so.
            MarkClean()
        End Sub

        ''' <summary>
        ''' Used for new items; MarkClean is not called here, so the dirty state is whatever
        ''' DirtyBase starts with.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Stays Nothing until a subclass constructor assigns it, and both ToolbarItemTypeName and
        ''' the default ToDisplayString return it unchanged.
        ''' </summary>
        Protected toolbarItemTypeNameLocalized As String
        Protected _id As Integer
        Protected _customName As String
        Protected _customToolTip As String

        Protected _order As Integer

#Region "IBaseToolbarItemDefinitionEditor Members"

        Public ReadOnly Property ToolbarItemTypeName() As String Implements IBaseToolbarItemDefinitionEditor.ToolbarItemTypeName
            Get
                Return toolbarItemTypeNameLocalized
            End Get
        End Property

        <EditorOrder(10), TextboxDynamicEditor("BaseToolbarItemDefinitionEditor", "CustomName", 255, False, 0)>
        Public Overridable Property CustomName() As String Implements IBaseToolbarItemDefinitionEditor.CustomName
            Get
                Return _customName
            End Get
            Set(ByVal Value As String)
                _customName = Value
                MarkDirty()
                OnPropertyChanged("CustomName")
            End Set
        End Property

        <EditorOrder(20), TextboxDynamicEditor("BaseToolbarItemDefinitionEditor", "CustomToolTip", 255, False, 0)>
        Public Overridable Property CustomToolTip() As String Implements IBaseToolbarItemDefinitionEditor.CustomToolTip
            Get
                Return _customToolTip
            End Get
            Set(ByVal Value As String)
                _customToolTip = Value
                MarkDirty()
                OnPropertyChanged("CustomToolTip")
            End Set
        End Property

#End Region

#Region "IBaseToolbarItemDefinition Members"

        Public Property Id() As Integer Implements IBaseToolbarItemDefinitionEditor.Id, IBaseToolbarItemDefinition.Id
            Get
                Return _id
            End Get
            Set(ByVal Value As Integer)
                _id = Value
                MarkDirty()
                OnPropertyChanged("Id")
            End Set
        End Property

        Public Property Order() As Integer Implements IBaseToolbarItemDefinitionEditor.Order, IBaseToolbarItemDefinition.Order
            Get
                Return _order
            End Get
            Set(ByVal Value As Integer)
                _order = Value
                MarkDirty()
                OnPropertyChanged("Order")
            End Set
        End Property

        Public MustOverride ReadOnly Property Icon() As Bitmap Implements IBaseToolbarItemDefinitionEditor.Icon

#End Region

        Public MustOverride Sub Validate(ByVal validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate

        Public Overridable Function ToDisplayString() As String Implements IBaseToolbarItemDefinitionEditor.ToDisplayString
            Return toolbarItemTypeNameLocalized
        End Function

        ''' <summary>
        ''' Cuts a pipe-separated value down to its first part, trimmed: "Csv | Some.Plugin.Type"
        ''' gives "Csv", while a value without a pipe is returned as is, surrounding spaces
        ''' included. Callers test for Nothing first, since calling Contains on Nothing throws.
        ''' </summary>
        Protected Function StripFullName(ByVal str As String) As String
            If str.Contains("|") Then
                'Only display the name, not the full name
                Return str.Split({"|"}, StringSplitOptions.None).First.Trim
            Else
                Return str
            End If
        End Function
    End Class
End Namespace
