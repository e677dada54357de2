Imports System.ComponentModel
Imports System.Globalization
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition

Namespace ExportCsv
    Partial Public Class ExportCsvEntityTable : Inherits StaticEntityBase

        'Default Constructor with default values
        Public Sub New()
            ' Defaults are written to the fields directly so that no MarkDirty or PropertyChanged
            ' fires during construction.
            _name = My.Resources.LangResource.MyCsvExport
            _dynamicColumns = True
            _addHeaders = True
            Try
                ' CChar keeps only the first character of the culture's list separator, for
                ' example "," under en-US. Any exception falls back to a semicolon.
                _delimiter = CChar(CultureInfo.CurrentCulture.TextInfo.ListSeparator)
            Catch ex As Exception
                _delimiter = ";"c
            End Try
            _enclosingChar = """"c
            _sortOrder = ComponentModel.ListSortDirection.Ascending

            _columns = New EntityCollection(Of ExportCsvEntityTableColumn)
        End Sub

        Public Sub New(ByVal sortField As IBaseFieldDefinition)
            ' Me.New() must run first because the MarkClean override below dereferences _columns,
            ' which only the parameterless constructor creates.
            Me.New()
            ' The setter marks the table dirty, so MarkClean follows to leave a freshly built
            ' table reporting clean.
            Me.SortField = sortField
            Me.MarkClean()
        End Sub

        <LocCategory("ExportTableGeneral")>
        <LocDescription("ExportTableName")>
        <LocDisplayName("ExportTableName")>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set
                _name = Value
                MarkDirty()
                OnPropertyChanged("Name")
            End Set
        End Property

        <LocCategory("ExportTableGeneral")>
        <LocDescription("ExportTableDesc")>
        <LocDisplayName("ExportTableDesc")>
        Public Property Description() As String
            Get
                Return _description
            End Get
            Set
                _description = Value
                MarkDirty()
                OnPropertyChanged("Description")
            End Set
        End Property

        <LocCategory("ExportTableSettings")>
        <LocDescription("ExportTableDynamicColumns")>
        <LocDisplayName("ExportTableDynamicColumns")>
        Public Property DynamicColumns() As Boolean
            Get
                Return _dynamicColumns
            End Get
            Set
                _dynamicColumns = Value
                MarkDirty()
                OnPropertyChanged("DynamicColumns")
            End Set
        End Property

        <LocCategory("ExportTableSettings")>
        <LocDescription("ExportTableAddHeaders")>
        <LocDisplayName("ExportTableAddHeaders")>
        Public Property AddHeader() As Boolean
            Get
                Return _addHeaders
            End Get
            Set
                _addHeaders = Value
                MarkDirty()
                OnPropertyChanged("AddHeader")
            End Set
        End Property

        <LocCategory("ExportTableSettings")>
        <LocDescription("ExportTableDelimiter")>
        <LocDisplayName("ExportTableDelimiter")>
        Public Property Delimiter() As Char
            Get
                Return _delimiter
            End Get
            Set
                _delimiter = Value
                MarkDirty()
                OnPropertyChanged("Delimiter")
            End Set
        End Property

        <LocCategory("ExportTableSettings")>
        <LocDescription("ExportTableEnclosingChar")>
        <LocDisplayName("ExportTableEnclosingChar")>
        Public Property EnclosingChar() As Char
            Get
                Return _enclosingChar
            End Get
            Set
                _enclosingChar = Value
                MarkDirty()
                OnPropertyChanged("EnclosingChar")
            End Set
        End Property

        ''' <summary>
        ''' Defaults to Ascending; it is applied together with SortField.
        ''' </summary>
        <Browsable(False)>
        Public Property SortOrder() As ComponentModel.ListSortDirection
            Get
                Return _sortOrder
            End Get
            Set
                _sortOrder = Value
                MarkDirty()
                OnPropertyChanged("SortOrder")
            End Set
        End Property

        <Browsable(False)>
        Public Property SortField() As IBaseFieldDefinition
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
        ''' Declared WithEvents so the handler below receives the collection's events. Only the
        ''' collection's contents can change; the collection object itself cannot be replaced from
        ''' outside.
        ''' </summary>
        Private WithEvents _columns As EntityCollection(Of ExportCsvEntityTableColumn)
        <Browsable(False)>
        Public ReadOnly Property Columns() As EntityCollection(Of ExportCsvEntityTableColumn)
            Get
                Return _columns
            End Get
        End Property

        Public Overrides Function ToDisplayString() As String
            Return Name
        End Function

        ''' <summary>
        ''' One handler covers three events: adding or removing a column, a column marking itself
        ''' dirty, and a column property change all mark the whole table dirty.
        ''' </summary>
        Private Sub _columns_CollectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _columns.CollectionChanged, _columns.MarkedDirty, _columns.ItemPropertyChanged
            Me.MarkDirty()
        End Sub

        ''' <summary>
        ''' The table is cleaned first, then its columns, so that saving the table leaves both the
        ''' table and its columns clean.
        ''' </summary>
        Public Overrides Sub MarkClean()
            MyBase.MarkClean()

            Me._columns.MarkClean(True)
        End Sub

    End Class
End Namespace
