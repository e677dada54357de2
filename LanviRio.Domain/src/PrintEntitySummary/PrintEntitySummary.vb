Imports System.ComponentModel
Imports System.Linq
Imports LanviRio.Domain.My.Resources
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.UIEditor

Namespace PrintEntitySummary
''' <summary>
''' Contains Data required to Print Summary of ONE IEntityDefinition.
''' </summary>
Public Class PrintEntitySummary
    Inherits StaticEntityBase

#Region "Fields"

    ''' <summary>
    ''' This is the only constructor, so a summary cannot exist without a manifest. The first field
    ''' of the manifest's entity definition becomes the default title field, and First throws if
    ''' that field list is empty.
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest)
        ' Writes the backing field directly, bypassing the setter, so construction neither calls
        ' MarkDirty nor raises a change notification. No MarkClean call follows, unlike the sorted
        ' PrintEntityReport constructor.
        Me._entityTitleField = manifest.EntityDefinition.Fields.First()
    End Sub

    ''' <summary>
    ''' Defaults to the localized LangResource.MySummary text, which is read at construction.
    ''' </summary>
    Private _name As String = LangResource.MySummary

    <LocCategory(NameOf(SummaryGeneral))>
    <LocDescription(NameOf(SummaryName))>
    <LocDisplayName(NameOf(SummaryName))>
    Public Property Name As String
        Get
            Return Me._name
        End Get
        Set
            Me._name = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    Private _description As String

    <LocCategory(NameOf(SummaryGeneral))>
    <LocDescription(NameOf(SummaryDesc))>
    <LocDisplayName(NameOf(SummaryDesc))>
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

    Private _entityTitleField As IBaseFieldDefinition

    ''' <summary>
    ''' The TypeConverter attribute makes the property grid convert and display this field
    ''' definition through FieldDefinitionConverter, rather than through the default converter for
    ''' the interface type.
    ''' </summary>
    <LocCategory(NameOf(SummarySummary))>
    <LocDescription(NameOf(SummaryEntityTitleField))>
    <LocDisplayName(NameOf(SummaryEntityTitleField))>
    <TypeConverter(GetType(FieldDefinitionConverter))>
    Public Property EntityTitleField As IBaseFieldDefinition
        Get
            Return Me._entityTitleField
        End Get
        Set
            ' Every setter here stores the value, marks the summary dirty and then raises the
            ' notification, even when the assigned value equals the current one.
            Me._entityTitleField = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Defaults to true, as in PrintEntityReport.
    ''' </summary>
    Private _landscape As Boolean = True

    <LocCategory(NameOf(SummarySummary))>
    <LocDescription(NameOf(SummaryLandscape))>
    <LocDisplayName(NameOf(SummaryLandscape))>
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

    ''' <summary>
    ''' Off by default. The flag is only stored here; nothing in this class acts on it.
    ''' </summary>
    Private _printJobPerEntity As Boolean = False

    <LocCategory(NameOf(SummarySummary))>
    <LocDescription(NameOf(PrintJobPerEntity))>
    <LocDisplayName(NameOf(PrintJobPerEntity))>
    Public Property PrintJobPerEntity As Boolean
        Get
            Return Me._printJobPerEntity
        End Get
        Set
            Me._printJobPerEntity = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Off by default, matching PrintEntityReport.AllowImageUpscaling.
    ''' </summary>
    Private _allowImageUpscaling As Boolean = False

    <LocCategory(NameOf(SummarySummary))>
    <LocDescription(NameOf(SummaryAllowImageUpscaling))>
    <LocDisplayName(NameOf(SummaryAllowImageUpscaling))>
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
    ''' Defaults to true. KeyColumnWidthPercentage keeps its own value, 25 by default, whichever way
    ''' this flag is set.
    ''' </summary>
    Private _keyColumnWidthAuto As Boolean = True

    <LocCategory(NameOf(SummarySummary))>
    <LocDescription(NameOf(SummaryKeyColumnWidthAuto))>
    <LocDisplayName(NameOf(SummaryKeyColumnWidthAuto))>
    Public Property KeyColumnWidthAuto As Boolean
        Get
            Return Me._keyColumnWidthAuto
        End Get
        Set
            Me._keyColumnWidthAuto = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; nothing here limits it to the range 0 through 100.
    ''' </summary>
    Private _keyColumnWidthPercentage As Integer = 25

    <LocCategory(NameOf(SummarySummary))>
    <LocDescription(NameOf(SummaryKeyColumnWidthPercentage))>
    <LocDisplayName(NameOf(SummaryKeyColumnWidthPercentage))>
    Public Property KeyColumnWidthPercentage As Integer
        Get
            Return Me._keyColumnWidthPercentage
        End Get
        Set
            Me._keyColumnWidthPercentage = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Off by default. Each of the four margins below starts at 100, and changing this flag leaves
    ''' those values untouched.
    ''' </summary>
    Private _customMargins As Boolean = False

    <LocCategory(NameOf(SummaryMargins))>
    <LocDescription(NameOf(SummaryCustomMargins))>
    <LocDisplayName(NameOf(SummaryCustomMargins))>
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

    <LocCategory(NameOf(SummaryMargins))>
    <LocDescription(NameOf(SummaryCustomMarginsLeft))>
    <LocDisplayName(NameOf(SummaryCustomMarginsLeft))>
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

    <LocCategory(NameOf(SummaryMargins))>
    <LocDescription(NameOf(SummaryCustomMarginsTop))>
    <LocDisplayName(NameOf(SummaryCustomMarginsTop))>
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

    <LocCategory(NameOf(SummaryMargins))>
    <LocDescription(NameOf(SummaryCustomMarginsBottom))>
    <LocDisplayName(NameOf(SummaryCustomMarginsBottom))>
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

    <LocCategory(NameOf(SummaryMargins))>
    <LocDescription(NameOf(SummaryCustomMarginsRight))>
    <LocDisplayName(NameOf(SummaryCustomMarginsRight))>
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
    ''' Owned by the summary and declared WithEvents for the handler below. Rows is read-only, so
    ''' callers can change the rows in the collection but cannot replace the collection itself.
    ''' </summary>
    Private WithEvents _rows As New EntityCollection(Of PrintEntitySummaryRow)

    <Browsable(False)>
    Public ReadOnly Property Rows As EntityCollection(Of PrintEntitySummaryRow)
        Get
            Return _rows
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' The display text is the summary's Name, which can be Nothing.
    ''' </summary>
    Public Overrides Function ToDisplayString() As String
        Return Name
    End Function

    ''' <summary>
    ''' Passes row-level activity up to the summary. A collection change, a row marking itself
    ''' dirty, or a row property change each marks the whole summary dirty whenever the collection
    ''' raises that event, so row edits count as unsaved summary changes.
    ''' </summary>
    Private Sub _rows_CollectionChanged(sender As Object, e As EventArgs) Handles _rows.CollectionChanged, _rows.MarkedDirty, _rows.ItemPropertyChanged
        MarkDirty()
    End Sub

    ''' <summary>
    ''' Cleans the summary itself before its rows, so afterwards neither the summary nor its row
    ''' collection is left marked dirty. The True argument is passed straight to the collection's
    ''' MarkClean.
    ''' </summary>
    Public Overrides Sub MarkClean()
        MyBase.MarkClean()
        Me._rows.MarkClean(True)
    End Sub

#End Region

End Class
End Namespace
