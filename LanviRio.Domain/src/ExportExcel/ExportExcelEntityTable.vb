Imports System.ComponentModel
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Extensions
Imports LanviRio.Domain.FieldDefinition

Namespace ExportExcel
    ''' <summary>
    ''' Holds the settings for one spreadsheet table export and its list of columns. The column
    ''' collection's events feed this object's dirty flag, and MarkClean clears both this object and
    ''' the columns, so the pair always saves and resets together.
    ''' </summary>
    Public Class ExportExcelEntityTable
        Inherits StaticEntityBase

#Region "Constructors"

        ''' <summary>
        ''' Runs only the field initializers, which bypass the property setters. Unlike the overload
        ''' below, it does not call MarkClean itself.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Assigning SortField through its property marks the object dirty and raises a change.
        ''' MarkClean must run last, so that a new export, and its columns, do not start out flagged
        ''' as unsaved.
        ''' </summary>
        Public Sub New(sortField As IBaseFieldDefinition)
            Me.SortField = sortField
            MarkClean()
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Fixed at 24, and used only to seed the initial row height. It is hidden from the
        ''' property grid.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property MinRowHeight As Integer = 24

        ''' <summary>
        ''' The default name comes from the localized resources. A field initializer does not go
        ''' through the setter, so it leaves the dirty state alone.
        ''' </summary>
        Private _name As String = My.Resources.LangResource.MyExcelExport

        <LocDisplayName("ExportTableName")>
        <LocDescription("ExportTableName")>
        <LocCategory("ExportTableGeneral")>
        Public Property Name As String
            Get
                Return _name
            End Get
            Set
                ' Every setter in these classes follows the same three steps: store the value,
                ' mark the object dirty, then raise PropertyChanged. There is no check for an
                ' equal value, so assigning the current value again still flags an unsaved change.
                _name = Value
                MarkDirty()
                OnPropertyChanged("Name")
            End Set
        End Property

        Private _description As String

        <LocDisplayName("ExportTableDesc")>
        <LocDescription("ExportTableDesc")>
        <LocCategory("ExportTableGeneral")>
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

        Private _dynamicColumns As Boolean = True

        <LocCategory("ExportTableSettings")>
        <LocDisplayName("ExportTableDynamicColumns")>
        <LocDescription("ExportTableDynamicColumns")>
        Public Property DynamicColumns As Boolean
            Get
                Return _dynamicColumns
            End Get
            Set
                _dynamicColumns = Value
                MarkDirty()
                OnPropertyChanged("DynamicColumns")
            End Set
        End Property

        Private _addFilters As Boolean = True

        <LocCategory("ExportTableSettings")>
        <LocDisplayName("ExportTableAddFilters")>
        <LocDescription("ExportTableAddFilters")>
        Public Property AddFilters As Boolean
            Get
                Return _addFilters
            End Get
            Set
                _addFilters = Value
                MarkDirty()
                OnPropertyChanged("AddFilters")
            End Set
        End Property

        Private _addHeaders As Boolean = True

        <LocCategory("ExportTableSettings")>
        <LocDisplayName("ExportTableAddHeaders")>
        <LocDescription("ExportTableAddHeaders")>
        Public Property AddHeader As Boolean
            Get
                Return _addHeaders
            End Get
            Set
                _addHeaders = Value
                MarkDirty()
                OnPropertyChanged("AddHeader")
            End Set
        End Property

        ''' <summary>
        ''' VB runs instance field initializers in the order they are declared. MinRowHeight is
        ''' declared above, so it is already 24 when this line runs, and the row height starts at
        ''' 24.
        ''' </summary>
        Private _rowHeight As Integer = MinRowHeight

        <LocCategory("ExportTableSettings")>
        <LocDisplayName("ExportTableRowHeight")>
        <LocDescription("ExportTableRowHeight")>
        Public Property RowHeight As Integer
            Get
                Return _rowHeight
            End Get
            Set
                _rowHeight = Value
                MarkDirty()
                OnPropertyChanged("RowHeight")
            End Set
        End Property

        Private _imageSizeToFitCell As Boolean = True

        <LocCategory("ExportTableSettings")>
        <LocDisplayName("ExportTableImageSizeToFitCell")>
        <LocDescription("ExportTableImageSizeToFitCell")>
        Public Property ImageSizeToFitCell As Boolean
            Get
                Return _imageSizeToFitCell
            End Get
            Set
                _imageSizeToFitCell = Value
                MarkDirty()
                OnPropertyChanged("ImageSizeToFitCell")
            End Set
        End Property

        ''' <summary>
        ''' This is an auto-property, so changing it neither marks the table dirty nor raises
        ''' PropertyChanged. The default is an RGB colour of 155, 187, 89.
        ''' </summary>
        <Browsable(False)>
        Public Property HeaderBackGroundColor As Color = Color.FromArgb(155, 187, 89)

        Private _sortOrder As ListSortDirection = ListSortDirection.Ascending

        ''' <summary>
        ''' Hidden from the property grid, so it is only set from code. Its default is Ascending.
        ''' </summary>
        <Browsable(False)>
        Public Property SortOrder As ListSortDirection
            Get
                Return _sortOrder
            End Get
            Set
                _sortOrder = Value
                MarkDirty()
                OnPropertyChanged("SortOrder")
            End Set
        End Property

        Private _sortField As IBaseFieldDefinition

        <Browsable(False)>
        Public Property SortField As IBaseFieldDefinition
            Get
                Return _sortField
            End Get
            Set
                _sortField = Value
                MarkDirty()
                OnPropertyChanged("SortField")
            End Set
        End Property

        ''' <summary>
        ''' Declared WithEvents so the handler below can subscribe to the collection. The Columns
        ''' property is read-only, so this instance is never replaced and the subscriptions stay
        ''' attached for the object's whole life.
        ''' </summary>
        Private WithEvents _columns As New EntityCollection(Of ExportExcelEntityTableColumn)

        <Browsable(False)>
        Public ReadOnly Property Columns As EntityCollection(Of ExportExcelEntityTableColumn)
            Get
                Return _columns
            End Get
        End Property

#End Region

#Region "Methods"

        Public Overrides Function ToDisplayString() As String
            Return Name
        End Function

        ''' <summary>
        ''' One handler covers three kinds of change: a column added or removed, a column marked
        ''' dirty, and a column property edited. Any of them flags the whole table as unsaved.
        ''' </summary>
        Private Sub _columns_CollectionChanged(sender As Object, e As EventArgs) Handles _columns.CollectionChanged,
                                                                                        _columns.MarkedDirty,
                                                                                        _columns.ItemPropertyChanged
            MarkDirty()
        End Sub

        ''' <summary>
        ''' Clears the table's own state first, then the column collection. Without the second call,
        ''' columns edited earlier would stay dirty after a save.
        ''' </summary>
        Public Overrides Sub MarkClean()
            MyBase.MarkClean()

            _columns.MarkClean(True)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' One exported column: the field it reads, its header text, its width settings and its
    ''' position among the other columns.
    ''' </summary>
    Public Class ExportExcelEntityTableColumn
        Inherits StaticEntityBase

        Private _field As IBaseFieldDefinition

        <Browsable(False)>
        Public Property Field As IBaseFieldDefinition
            Get
                Return _field
            End Get
            Set
                _field = Value
                MarkDirty()
                OnPropertyChanged("Field")
            End Set
        End Property

        <LocCategory("ColumnGeneral")>
        <LocDisplayName("ColumnFieldName")>
        <LocDescription("ColumnFieldName")>
        Public ReadOnly Property FieldName As String
            Get
                ' Returns Nothing when no field is set. The value is derived, so when Field
                ' changes only "Field" is raised, never "FieldName".
                Return If(Me.Field IsNot Nothing, Me.Field.Name, Nothing)
            End Get
        End Property

        Private _customHeaderText As String

        <LocCategory("ColumnAppearance")>
        <LocDisplayName("ColumnCustomHeaderText")>
        <LocDescription("ColumnCustomHeaderText")>
        Public Property CustomHeaderText As String
            Get
                Return _customHeaderText
            End Get
            Set
                _customHeaderText = Value
                MarkDirty()
                OnPropertyChanged("CustomHeaderText")
            End Set
        End Property

        ''' <summary>
        ''' The backing stores here are private auto-properties rather than plain fields. The
        ''' getters and setters treat them the same way. AutoWidth starts as True.
        ''' </summary>
        Private Property _autoWidth As Boolean = True

        <LocCategory("ColumnAppearance")>
        <LocDisplayName("ColumnAutoWidth")>
        <LocDescription("ColumnAutoWidth")>
        Public Property AutoWidth As Boolean
            Get
                Return _autoWidth
            End Get
            Set
                _autoWidth = Value
                MarkDirty()
                OnPropertyChanged("AutoWidth")
            End Set
        End Property

        ''' <summary>
        ''' The width starts at 150 and is stored as given, with no range check.
        ''' </summary>
        Private Property _width As Integer = 150

        <LocCategory("ColumnAppearance")>
        <LocDisplayName("ColumnWidth")>
        <LocDescription("ColumnWidthExcel")>
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set
                _width = Value
                MarkDirty()
                OnPropertyChanged("Width")
            End Set
        End Property

        Private _order As Integer

        ''' <summary>
        ''' Hidden from the property grid, so the column's position is set from code.
        ''' </summary>
        <Browsable(False)>
        Public Property Order As Integer
            Get
                Return _order
            End Get
            Set
                _order = Value
                MarkDirty()
                OnPropertyChanged("Order")
            End Set
        End Property

        ''' <summary>
        ''' The result is Nothing whenever Field is Nothing, even if custom text is set.
        ''' Whitespace-only custom text falls back to the field name. For example, with a field
        ''' "City" and custom text "  ", the result is "City"; with custom text "Town", it is
        ''' "Town".
        ''' </summary>
        Public Overrides Function ToDisplayString() As String
            Return If(Field Is Nothing, Nothing, If(Not String.IsNullOrWhiteSpace(CustomHeaderText), CustomHeaderText, Field.Name))
        End Function

    End Class

End Namespace
