Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.UI.Editor.Attributes
Imports System.ComponentModel
Imports LanviRio.Common
Imports System.Linq

''' <summary>
''' Editable set of list columns, together with the sort column, sort order and row height. Each
''' setter marks the object dirty and raises a change notice. Columns and SortColumn give plain
''' EntityListColumnInfo copies built from the editor objects.
''' </summary>
Public Class EntityListColumnCollectionEditor
    Inherits DirtyBase
    Implements IEntityListColumnCollectionStaticData

    ''' <summary>
    ''' A new column set starts with a row height of 15, an ascending sort, no sort column and
    ''' no columns.
    ''' </summary>
    Public Sub New
        MyBase.new
        Me._rowHeight = 15
        Me._sortOrder = ListSortDirection.Ascending
    End Sub

	''' <summary>
	''' Each source column is wrapped in an editor that resolves its field through fieldDict.
	''' The sort column is matched with Is, by reference, so it is found only when
	''' ref.SortColumn is one of the same instances listed in ref.Columns. Otherwise
	''' _sortColumnMutable stays Nothing.
	''' </summary>
	Public Sub New(ByVal ref As IEntityListColumnCollectionStaticData, fieldDict As FieldDefinitionEditorDict)
		MyBase.New()
		Me._rowHeight = ref.RowHeight
		Me._sortOrder = ref.SortOrder
        For Each colInfo As EntityListColumnInfo In ref.Columns
            Dim mutable As New EntityListColumnInfoEditor(ref:=colInfo, fieldDict:=fieldDict)
            Me._columnsMutable.Add(mutable)
            If colInfo Is ref.SortColumn Then
                Me._sortColumnMutable = mutable
            End If
        Next
        ' Resets the dirty state last, so a freshly loaded set, including its copied columns,
        ' starts with no unsaved changes.
        Me.MarkClean()
    End Sub

	Private WithEvents _columnsMutable As New EntityCollection(Of EntityListColumnInfoEditor)
	<EditorOrder(10), DefaultColumnsDynamicEditor("EntityListColumnCollectionEditor", "ColumnsMutable", "SortColumnMutable")> 
    Public ReadOnly Property ColumnsMutable As EntityCollection(Of EntityListColumnInfoEditor)
        Get
            Return Me._columnsMutable
        End Get
    end property
    ''' <summary>
    ''' Builds a new list of new EntityListColumnInfo objects on every read, copying Id, Field
    ''' and Width from each editor in order. Later edits do not reach a list that was already
    ''' returned.
    ''' </summary>
    public ReadOnly Property Columns As IEnumerable(Of EntityListColumnInfo) Implements IEntityListColumnCollectionStaticData.Columns
        Get
            Dim result As New List(Of EntityListColumnInfo)
            for each col As EntityListColumnInfoEditor in Me.ColumnsMutable
                result.Add(new EntityListColumnInfo(col.Id, col.Field, col.Width))
            Next
            return result
        End Get
    end property

    Private _sortColumnMutable As EntityListColumnInfoEditor
    Public Property SortColumnMutable As EntityListColumnInfoEditor
        Get
            Return Me._sortColumnMutable
        End Get
        Set(value As EntityListColumnInfoEditor)
            ' The change notice names SortColumn, the read-only view, not SortColumnMutable.
            Me._sortColumnMutable = value
            Me.MarkDirty()
            MyBase.OnPropertyChanged("SortColumn")
        End Set
    end property
    ''' <summary>
    ''' Returns Nothing when no sort column is chosen, otherwise a fresh copy on each read.
    ''' </summary>
    public ReadOnly Property SortColumn As EntityListColumnInfo Implements IEntityListColumnCollectionStaticData.SortColumn
        get
			if (Me._sortColumnMutable Is Nothing) Then return Nothing
            return new EntityListColumnInfo(Me._sortColumnMutable.Id, Me._sortColumnMutable.Field, Me._sortColumnMutable.Width)
        end Get
    end Property
    public ReadOnly Property SortColumnIndex As Integer Implements IEntityListColumnCollectionStaticData.SortColumnIndex
        get
            ' IndexOf compares the freshly built SortColumn copy with freshly built Columns
            ' copies, so the result depends on how EntityListColumnInfo defines equality. When
            ' SortColumn is Nothing and no listed column is Nothing, the result is -1.
            return me.Columns.ToList.IndexOf(Me.SortColumn)
        end get
    end property

    Private _sortOrder As ListSortDirection
    <EditorOrder(20), SortOrderDynamicEditor("EntityListColumnCollectionEditor", "SortOrder")>
    Public Property SortOrder As ListSortDirection Implements IEntityListColumnCollectionStaticData.SortOrder
        Get
            Return Me._sortOrder
        End Get
        Set(value As ListSortDirection)
            Me._sortOrder = value
            Me.MarkDirty()
            MyBase.OnPropertyChanged("SortOrder")
        End Set
    End Property
	
    Private _rowHeight As Integer
    <EditorOrder(30), IntegerDynamicEditor("EntityListColumnCollectionEditor", "RowHeight", 15, 500)>
    Public Property RowHeight As Integer Implements IEntityListColumnCollectionStaticData.RowHeight
        Get
            Return Me._rowHeight
        End Get
        Set(value As Integer)
            Me._rowHeight = value
            Me.MarkDirty()
            MyBase.OnPropertyChanged("RowHeight")
        End Set
    End Property

    Public Sub Validate(validationresult As ValidationResult) Implements IEntityListColumnCollectionStaticData.Validate
        ' Passes this editor, through its static-data interface, to the shared column-set
        ' rules, which add any problems to validationresult.
        EntityListColumnCollectionStatic.Validate(Me, validationresult)
    end Sub

    Public Overrides Sub MarkDirty()
        Mybase.MarkDirty
    end Sub

    ''' <summary>
    ''' Cleans the column collection as well, passing True, so that saving or loading leaves the
    ''' columns clean along with the set.
    ''' </summary>
    Public Overrides Sub MarkClean()
        Mybase.MarkClean()
        Me._columnsMutable.MarkClean(True)
    end Sub

    ''' <summary>
    ''' When a column is added or removed, or one column changes, the whole set is marked dirty.
    ''' </summary>
    Private Sub ColumnsMutable_Changed(sender As Object, e As EventArgs) Handles _columnsMutable.CollectionChanged
        Me.MarkDirty()
    End Sub

    Private Sub ColumnsMutable_ItemChanged(sender As Object, e As EventArgs) Handles _columnsMutable.ItemMarkedDirty
        Me.MarkDirty()
    End Sub
End class
