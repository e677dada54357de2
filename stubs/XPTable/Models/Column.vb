' Stand-in for XPTable (no registry serves it), written from the repository's calls only:
' the column base class and the column kinds the forms use (text, image, check box, button).
Imports System.ComponentModel
Imports XPTable.Editors
Imports XPTable.Events
Imports XPTable.Renderers

Namespace XPTable.Models

    Public MustInherit Class Column
        Inherits Component

        Public Event PropertyChanged(ByVal sender As Object, ByVal e As ColumnEventArgs)

        Private _width As Integer = 75

        Public Sub New()
        End Sub

        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub

        Public Sub New(ByVal text As String, ByVal width As Integer)
            Me.New(text)
            _width = Math.Max(0, width)
        End Sub

        Public Sub New(ByVal text As String, ByVal width As Integer, ByVal visible As Boolean)
            Me.New(text, width)
            Me.Visible = visible
        End Sub

        Public Sub New(ByVal text As String, ByVal image As Image)
            Me.New(text)
            Me.Image = image
        End Sub

        Public Sub New(ByVal text As String, ByVal image As Image, ByVal width As Integer)
            Me.New(text, width)
            Me.Image = image
        End Sub

        Public Sub New(ByVal text As String, ByVal image As Image, ByVal width As Integer, ByVal visible As Boolean)
            Me.New(text, width, visible)
            Me.Image = image
        End Sub

        <Localizable(True)> Public Property Text As String = String.Empty
        Public Property Image As Image
        <Localizable(True)> Public Property ToolTipText As String = String.Empty
        Public Property Visible As Boolean = True
        Public Property Sortable As Boolean = True
        Public Property Editable As Boolean = True
        Public Property Resizable As Boolean = True
        Public Property IsTextTrimmed As Boolean

        ''' <summary>The order the table is sorted in by this column (None when it sorts by another).</summary>
        Public Property SortOrder As SortOrder
            Get
                Return _sortOrder
            End Get
            Friend Set(ByVal value As SortOrder)
                _sortOrder = value
            End Set
        End Property
        Private _sortOrder As SortOrder = SortOrder.None

        ''' <summary>Setting a different width raises PropertyChanged with WidthChanged.</summary>
        <Localizable(True)> Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                value = Math.Max(0, value)
                If value = _width Then Return
                _width = value
                RaiseEvent PropertyChanged(Me, New ColumnEventArgs(Me, ColumnEventType.WidthChanged))
            End Set
        End Property

        Public MustOverride Function CreateDefaultEditor() As ICellEditor
        Public MustOverride Function CreateDefaultRenderer() As ICellRenderer
        ''' <summary>IComparer(Of Cell) type the table sorts this column with; Nothing: not sorted.</summary>
        Public MustOverride ReadOnly Property DefaultComparerType As Type
        Public MustOverride Function GetDefaultEditorName() As String
        Public MustOverride Function GetDefaultRendererName() As String

    End Class

    Public Class TextColumn
        Inherits Column

        Public Sub New()
        End Sub

        Public Sub New(ByVal text As String, ByVal width As Integer)
            MyBase.New(text, width)
        End Sub

        ''' <summary>
        ''' Answers Nothing, so no cell of a TextColumn can be edited in place. XPTable's TextColumn
        ''' instead returns a text cell editor and gives its name, "TEXT", from
        ''' GetDefaultEditorName.
        ''' </summary>
        Public Overrides Function CreateDefaultEditor() As ICellEditor
            Return Nothing
        End Function

        Public Overrides Function CreateDefaultRenderer() As ICellRenderer
            Return New TextCellRenderer()
        End Function

        Public Overrides ReadOnly Property DefaultComparerType As Type
            Get
                ' All four column kinds here share CellComparer. It orders cells whose data are of
                ' the same comparable type (numbers, dates) by value before falling back to the
                ' shown text. XPTable's TextColumn uses its own text comparer, which orders cells
                ' by their text.
                Return GetType(CellComparer)
            End Get
        End Property

        Public Overrides Function GetDefaultEditorName() As String
            Return Nothing
        End Function

        Public Overrides Function GetDefaultRendererName() As String
            Return "TEXT"
        End Function

    End Class

    Public Class ImageColumn
        Inherits Column

        Public Sub New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Overrides Function CreateDefaultEditor() As ICellEditor
            Return Nothing
        End Function

        Public Overrides Function CreateDefaultRenderer() As ICellRenderer
            Return New ImageCellRenderer()
        End Function

        Public Overrides ReadOnly Property DefaultComparerType As Type
            Get
                Return GetType(CellComparer)
            End Get
        End Property

        Public Overrides Function GetDefaultEditorName() As String
            Return Nothing
        End Function

        Public Overrides Function GetDefaultRendererName() As String
            Return "IMAGE"
        End Function

    End Class

    Public Class CheckBoxColumn
        Inherits Column

        Public Sub New()
        End Sub

        ''' <summary>Size of the check box drawn in each cell.</summary>
        Public Property CheckSize As Size = New Size(13, 13)
        ''' <summary>Whether the cell text is drawn beside the box.</summary>
        Public Property DrawText As Boolean = True

        Public Overrides Function CreateDefaultEditor() As ICellEditor
            Return Nothing
        End Function

        Public Overrides Function CreateDefaultRenderer() As ICellRenderer
            Return New CheckBoxCellRenderer()
        End Function

        Public Overrides ReadOnly Property DefaultComparerType As Type
            Get
                Return GetType(CellComparer)
            End Get
        End Property

        Public Overrides Function GetDefaultEditorName() As String
            Return Nothing
        End Function

        Public Overrides Function GetDefaultRendererName() As String
            Return "CHECKBOX"
        End Function

    End Class

    ''' <summary>Cells of this column are drawn as buttons; a click raises Table.CellButtonClicked.</summary>
    Public Class ButtonColumn
        Inherits Column

        Public Sub New()
        End Sub

        Public Overrides Function CreateDefaultEditor() As ICellEditor
            Return Nothing
        End Function

        Public Overrides Function CreateDefaultRenderer() As ICellRenderer
            Return New ButtonCellRenderer()
        End Function

        Public Overrides ReadOnly Property DefaultComparerType As Type
            Get
                Return GetType(CellComparer)
            End Get
        End Property

        Public Overrides Function GetDefaultEditorName() As String
            Return Nothing
        End Function

        Public Overrides Function GetDefaultRendererName() As String
            Return "BUTTON"
        End Function

    End Class

    ''' <summary>Orders cells by their data when both carry comparable data of one type (numbers,
    ''' dates, Booleans), else by the text shown; missing cells come first.</summary>
    Friend Class CellComparer
        Implements IComparer(Of Cell)

        Public Function Compare(ByVal x As Cell, ByVal y As Cell) As Integer Implements IComparer(Of Cell).Compare
            If x Is Nothing OrElse y Is Nothing Then Return If(x Is Nothing, 0, 1) - If(y Is Nothing, 0, 1)
            If x.Data IsNot Nothing AndAlso y.Data IsNot Nothing AndAlso x.Data.GetType() Is y.Data.GetType() AndAlso TypeOf x.Data Is IComparable Then
                Return CType(x.Data, IComparable).CompareTo(y.Data)
            End If
            Return String.Compare(x.DisplayText, y.DisplayText, StringComparison.CurrentCulture)
        End Function

    End Class

    Public Class ColumnCollection
        Implements IEnumerable(Of Column)

        Private ReadOnly _owner As ColumnModel
        Private ReadOnly _columns As New List(Of Column)

        Friend Sub New(ByVal owner As ColumnModel)
            _owner = owner
        End Sub

        Public Sub Add(ByVal column As Column)
            _columns.Add(column)
            AddHandler column.PropertyChanged, AddressOf _owner.OnColumnPropertyChanged
            _owner.OnColumnsChanged()
        End Sub

        Public Sub AddRange(ByVal columns As Column())
            For Each c As Column In columns
                Add(c)
            Next
        End Sub

        Public Sub Clear()
            For Each c As Column In _columns
                RemoveHandler c.PropertyChanged, AddressOf _owner.OnColumnPropertyChanged
            Next
            _columns.Clear()
            _owner.OnColumnsChanged()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _columns.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return _columns(index)
            End Get
        End Property

        Public Function IndexOf(ByVal column As Column) As Integer
            Return _columns.IndexOf(column)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Column) Implements IEnumerable(Of Column).GetEnumerator
            Return _columns.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

    Public Class ColumnModel
        Inherits Component

        Public Sub New()
            _columns = New ColumnCollection(Me)
        End Sub

        Private ReadOnly _columns As ColumnCollection
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Columns As ColumnCollection
            Get
                Return _columns
            End Get
        End Property

        Private _headerHeight As Integer = 20
        Public Property HeaderHeight As Integer
            Get
                Return _headerHeight
            End Get
            Set(ByVal value As Integer)
                _headerHeight = Math.Max(0, value)
                OnColumnsChanged()
            End Set
        End Property

        ''' <summary>Raised to the table showing this model when columns or the header change.</summary>
        Friend Event Changed As EventHandler
        Friend Event ColumnPropertyChanged(ByVal sender As Object, ByVal e As ColumnEventArgs)

        Friend Sub OnColumnsChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnColumnPropertyChanged(ByVal sender As Object, ByVal e As ColumnEventArgs)
            RaiseEvent ColumnPropertyChanged(Me, e)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

    End Class

End Namespace
