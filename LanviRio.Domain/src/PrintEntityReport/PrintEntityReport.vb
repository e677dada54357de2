Imports System.ComponentModel
Imports LanviRio.Domain.My.Resources
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.UIEditor

Namespace PrintEntityReport
''' <summary>
''' An Entity which contains Data required to Print ONE Report of ONE IBaseEntityDefinition.
''' </summary>
Public Class PrintEntityReport
    Inherits StaticEntityBase

#Region "Fields"

    ''' <summary>
    ''' Parameterless constructor for callers that fill in the report afterwards. SortField stays
    ''' Nothing, and no MarkClean call is made here, so the initial dirty state is whatever the base
    ''' class leaves.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds a report already sorted by the given field and leaves it clean, so a freshly created
    ''' report does not count as an unsaved change.
    ''' </summary>
    Public Sub New(ByVal sortField As IBaseFieldDefinition)
        Me.SortField = sortField
        ' This must run after the SortField assignment, because that setter calls MarkDirty;
        ' reversing the two would leave the new report dirty. The override below also cleans the
        ' Columns collection, which is still empty at this point.
        Me.MarkClean()
    End Sub

    ''' <summary>
    ''' Hidden from the property grid. Its initializer runs before the _rowHeight initializer
    ''' declared further down, so RowHeight starts at 24.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property MinRowHeight As Integer = 24

    ''' <summary>
    ''' Name and Title both default to the localized LangResource.MyReport text, which is read when
    ''' the object is constructed.
    ''' </summary>
    Private _name As String = LangResource.MyReport

    <LocCategory(NameOf(ReportGeneral))>
    <LocDescription(NameOf(ReportName))>
    <LocDisplayName(NameOf(ReportName))>
    Public Property Name As String
        Get
            Return Me._name
        End Get
        Set
            ' Every setter here follows the same order: store the value, mark the report dirty,
            ' then raise the change notification, so a handler that checks the dirty state already
            ' sees it set. Assigning an unchanged value still marks the report dirty.
            Me._name = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _description As String

    <LocCategory(NameOf(ReportGeneral))>
    <LocDescription(NameOf(ReportDesc))>
    <LocDisplayName(NameOf(ReportDesc))>
    Public Property Description As String
        Get
            Return Me._description
        End Get
        Set
            Me._description = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _title As String = LangResource.MyReport

    <LocCategory(NameOf(ReportReport))>
    <LocDescription(NameOf(ReportTitle))>
    <LocDisplayName(NameOf(ReportTitle))>
    Public Property Title As String
        Get
            Return Me._title
        End Get
        Set
            Me._title = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _landscape As Boolean = True

    <LocCategory(NameOf(ReportReport))>
    <LocDescription(NameOf(ReportLandscape))>
    <LocDisplayName(NameOf(ReportLandscape))>
    Public Property Landscape As Boolean
        Get
            Return Me._landscape
        End Get
        Set
            Me._landscape = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _dynamicColumns As Boolean = True

    <LocCategory(NameOf(ReportReport))>
    <LocDescription(NameOf(ReportDynamicColumns))>
    <LocDisplayName(NameOf(ReportDynamicColumns))>
    Public Property DynamicColumns As Boolean
        Get
            Return Me._dynamicColumns
        End Get
        Set
            Me._dynamicColumns = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _columnsSizeToFit As Boolean = True

    <LocCategory(NameOf(ReportReport))>
    <LocDescription(NameOf(ReportColumnsSizeToFit))>
    <LocDisplayName(NameOf(ReportColumnsSizeToFit))>
    Public Property ColumnsSizeToFit As Boolean
        Get
            Return Me._columnsSizeToFit
        End Get
        Set
            Me._columnsSizeToFit = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _allowImageUpscaling As Boolean = False

    <LocCategory(NameOf(ReportReport))>
    <LocDescription(NameOf(ReportAllowImageUpscaling))>
    <LocDisplayName(NameOf(ReportAllowImageUpscaling))>
    Public Property AllowImageUpscaling As Boolean
        Get
            Return Me._allowImageUpscaling
        End Get
        Set
            Me._allowImageUpscaling = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Starts from MinRowHeight, which is 24. The setter below stores any value as given, so values
    ''' under 24 are kept.
    ''' </summary>
    Private _rowHeight As Integer = MinRowHeight

    <LocCategory(NameOf(ReportReport))>
    <LocDescription(NameOf(ReportRowHeight))>
    <LocDisplayName(NameOf(ReportRowHeight))>
    Public Property RowHeight As Integer
        Get
            Return Me._rowHeight
        End Get
        Set
            Me._rowHeight = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Off by default. Each of the four margin values below defaults to 100, and changing this flag
    ''' leaves those values untouched.
    ''' </summary>
    Private _customMargins As Boolean = False

    <LocCategory(NameOf(ReportMargins))>
    <LocDescription(NameOf(ReportCustomMargins))>
    <LocDisplayName(NameOf(ReportCustomMargins))>
    Public Property CustomMargins As Boolean
        Get
            Return Me._customMargins
        End Get
        Set
            Me._customMargins = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _customMarginLeft As Integer = 100

    <LocCategory(NameOf(ReportMargins))>
    <LocDescription(NameOf(ReportCustomMarginsLeft))>
    <LocDisplayName(NameOf(ReportCustomMarginsLeft))>
    Public Property CustomMarginLeft As Integer
        Get
            Return Me._customMarginLeft
        End Get
        Set
            Me._customMarginLeft = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _customMarginTop As Integer = 100

    <LocCategory(NameOf(ReportMargins))>
    <LocDescription(NameOf(ReportCustomMarginsTop))>
    <LocDisplayName(NameOf(ReportCustomMarginsTop))>
    Public Property CustomMarginTop As Integer
        Get
            Return Me._customMarginTop
        End Get
        Set
            Me._customMarginTop = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _customMarginBottom As Integer = 100

    <LocCategory(NameOf(ReportMargins))>
    <LocDescription(NameOf(ReportCustomMarginsBottom))>
    <LocDisplayName(NameOf(ReportCustomMarginsBottom))>
    Public Property CustomMarginBottom As Integer
        Get
            Return Me._customMarginBottom
        End Get
        Set
            Me._customMarginBottom = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _customMarginRight As Integer = 100

    <LocCategory(NameOf(ReportMargins))>
    <LocDescription(NameOf(ReportCustomMarginsRight))>
    <LocDisplayName(NameOf(ReportCustomMarginsRight))>
    Public Property CustomMarginRight As Integer
        Get
            Return Me._customMarginRight
        End Get
        Set
            Me._customMarginRight = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid, along with SortField, so sort settings are not edited there.
    ''' The constructor that takes a sort field sets SortField; this direction starts as Ascending.
    ''' </summary>
    Private _sortOrder As ListSortDirection = ListSortDirection.Ascending

    <Browsable(False)>
    Public Property SortOrder As ListSortDirection
        Get
            Return Me._sortOrder
        End Get
        Set
            Me._sortOrder = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Nothing when the report was made with the parameterless constructor.
    ''' </summary>
    Private _sortField As IBaseFieldDefinition

    <Browsable(False)>
    Public Property SortField As IBaseFieldDefinition
        Get
            Return Me._sortField
        End Get
        Set
            Me._sortField = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Created with the report and declared WithEvents so that the Handles clause on
    ''' _columns_CollectionChanged can subscribe to it. The read-only Columns property lets callers
    ''' change the collection's contents but not replace the instance.
    ''' </summary>
    Private WithEvents _columns As New EntityCollection(Of PrintEntityReportColumn)

    <Browsable(False)>
    Public ReadOnly Property Columns As EntityCollection(Of PrintEntityReportColumn)
        Get
            Return _columns
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Used as the report's display text. It is Nothing if Name has been set to Nothing.
    ''' </summary>
    Public Overrides Function ToDisplayString() As String
        Return Name
    End Function

    ''' <summary>
    ''' One handler serves three collection events: a change to the collection, a column marking
    ''' itself dirty, and a column property changing. Whenever the collection raises any of these,
    ''' the whole report becomes dirty, so a column edit counts as an unsaved change to the report.
    ''' </summary>
    Private Sub _columns_CollectionChanged(sender As Object, e As EventArgs) Handles _columns.CollectionChanged, _columns.MarkedDirty, _columns.ItemPropertyChanged
        MarkDirty()
    End Sub

    ''' <summary>
    ''' Cleans the report itself first and then its columns, so after this call neither the report
    ''' nor its column collection is left marked dirty.
    ''' </summary>
    Public Overrides Sub MarkClean()
        MyBase.MarkClean()
        Me._columns.MarkClean(True)
    End Sub

#End Region

End Class
End Namespace
