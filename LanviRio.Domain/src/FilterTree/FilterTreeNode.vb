Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter

Namespace FilterTree
    ''' <summary>
    ''' One node of the filter tree. Its type and child count are fixed at construction, while its
    ''' name, description, parent and expanded state are editable and tracked as unsaved changes.
    ''' </summary>
    Public Class FilterTreeNode
        Inherits StaticEntityBase

#Region "Constructors"

        ''' <summary>
        ''' Writes straight to the generated backing fields of the read-only properties. It does not
        ''' call MarkClean.
        ''' </summary>
        Public Sub New(type As Filter.Filter.FilterType, childCount As Integer)
            _Type = type
            _ChildCount = childCount
        End Sub

#End Region

#Region "Properties"

        Private _name As String

        Public Property Name As String
            Get
                Return _name
            End Get
            Set
                _name = Value
                MarkDirty()
                OnPropertyChanged("Name")
            End Set
        End Property

        Private _description As String

        Public Property Description As String
            Get
                Return _description
            End Get
            Set
                _description = Value
                MarkDirty()
                OnPropertyChanged("Description")
            End Set
        End Property

        Private _parentId As Integer

        ''' <summary>
        ''' The link to the parent node is an integer id, not an object reference.
        ''' </summary>
        Public Property ParentId As Integer
            Get
                Return _parentId
            End Get
            Set
                _parentId = Value
                MarkDirty()
                OnPropertyChanged("ParentId")
            End Set
        End Property

        Private _isExpanded As Boolean

        ''' <summary>
        ''' Expanding or collapsing a node goes through MarkDirty just like a data edit, so it also
        ''' counts as an unsaved change.
        ''' </summary>
        Public Property IsExpanded As Boolean
            Get
                Return _isExpanded
            End Get
            Set
                _isExpanded = Value
                MarkDirty()
                OnPropertyChanged("IsExpanded")
            End Set
        End Property

        Public ReadOnly Property Type As Filter.Filter.FilterType

        Public ReadOnly Property ChildCount As Integer

        ''' <summary>
        ''' For example, a ChildCount of 0 gives False and 3 gives True; a negative count also gives
        ''' False. ChildCount is fixed at construction, so this value never changes afterwards.
        ''' </summary>
        Public ReadOnly Property HasChilds As Boolean
            Get
                Return (ChildCount > 0)
            End Get
        End Property

#End Region

#Region "Methods"

        Public Overrides Function ToDisplayString() As String
            Return Name
        End Function

#End Region

    End Class

End Namespace
