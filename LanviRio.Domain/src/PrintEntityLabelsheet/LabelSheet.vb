Imports System.Drawing
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Dirty

Namespace PrintEntityLabelsheet
    ''' <summary>
    ''' Describes the geometry of a label sheet: a grid of Rows × Columns labels of one size, placed
    ''' from a top-left origin with fixed spacing between rows and columns. It is Serializable and
    ''' tracks unsaved changes through DirtyBase.
    ''' </summary>
    <Serializable()>
    Public Class LabelSheet
        Inherits DirtyBase
        Implements ILabelSheet


        ''' <summary>
        ''' Each assignment below goes through a setter and marks the sheet dirty. MarkClean at the
        ''' end makes a new sheet start clean. The defaults are 3 columns × 2 rows, 6 labels of
        ''' 100×50, an origin of (20, 20) and spacing of 20.
        ''' </summary>
        Sub New()
            MyBase.New
            Name = My.Resources.LangResource.MyLabelSheet
            Category = My.Resources.LangResource.MyCategory
            Columns = 3
            Rows = 2
            LabelSize = New Size(100, 50)
            ZeroPointTopLeft = New Point(20, 20)
            Landscape = False
            LabelColumnSpacing = 20
            LabelRowSpacing = 20
            MarkClean()
        End Sub

        ''' <summary>
        ''' Copies every ILabelSheet member from the source, which must not be Nothing. The base
        ''' constructor runs implicitly. MarkClean at the end makes the copy start clean, even if
        ''' the source had unsaved changes.
        ''' </summary>
        Sub New(source As ILabelSheet)
            Name = source.Name
            Category = source.Category
            Columns = source.Columns
            Rows = source.Rows
            LabelSize = New Size(source.LabelSize.Width, source.LabelSize.Height)
            ZeroPointTopLeft = New Point(source.ZeroPointTopLeft.X, source.ZeroPointTopLeft.Y)
            Landscape = source.Landscape
            LabelColumnSpacing = source.LabelColumnSpacing
            LabelRowSpacing = source.LabelRowSpacing
            MarkClean()
        End Sub

        Private _name As String

        <LocCategory("LabelsheetGeneral")>
        <LocDescription("LabelsheetName")>
        <LocDisplayName("LabelsheetName")>
        Public Property Name As String Implements ILabelSheet.Name
            Get
                Return _name
            End Get
            Set
                _name = Value
                ' In this class, PropertyChanged fires before MarkDirty, the reverse of the export
                ' classes. Listeners therefore run before the dirty mark is set.
                OnPropertyChanged("Name")
                MarkDirty()
            End Set
        End Property

        Private _category As String

        <LocCategory("LabelsheetGeneral")>
        <LocDescription("LabelsheetCategory")>
        <LocDisplayName("LabelsheetCategory")>
        Public Property Category As String Implements ILabelSheet.Category
            Get
                Return _category
            End Get
            Set
                _category = Value
                OnPropertyChanged("Category")
                MarkDirty()
            End Set
        End Property

        Private _rows As Integer

        <LocCategory("LabelsheetLabels")>
        <LocDescription("LabelsheetRows")>
        <LocDisplayName("LabelsheetRows")>
        Public Property Rows As Integer Implements ILabelSheet.Rows
            Get
                Return _rows
            End Get
            Set
                _rows = Value
                OnPropertyChanged("Rows")
                MarkDirty()
            End Set
        End Property

        Private _columns As Integer

        <LocCategory("LabelsheetLabels")>
        <LocDescription("LabelsheetColumns")>
        <LocDisplayName("LabelsheetColumns")>
        Public Property Columns As Integer Implements ILabelSheet.Columns
            Get
                Return _columns
            End Get
            Set
                _columns = Value
                OnPropertyChanged("Columns")
                MarkDirty()
            End Set
        End Property

        Private _landscape As Boolean

        <LocCategory("LabelsheetLabels")>
        <LocDescription("LabelsheetLandscape")>
        <LocDisplayName("LabelsheetLandscape")>
        Public Property Landscape As Boolean Implements ILabelSheet.Landscape
            Get
                Return _landscape
            End Get
            Set
                _landscape = Value
                OnPropertyChanged("Landscape")
                MarkDirty()
            End Set
        End Property

        Private _zeroPointTopLeft As Point

        <LocCategory("LabelsheetProperties")>
        <LocDescription("LabelsheetZeroPointTopLeft")>
        <LocDisplayName("LabelsheetZeroPointTopLeft")>
        Public Property ZeroPointTopLeft As Point Implements ILabelSheet.ZeroPointTopLeft
            Get
                Return _zeroPointTopLeft
            End Get
            Set
                _zeroPointTopLeft = Value
                OnPropertyChanged("ZeroPointTopLeft")
                MarkDirty()
            End Set
        End Property

        ''' <summary>
        ''' This backing field holds LabelSize.
        ''' </summary>
        Private _label As Size

        <LocCategory("LabelsheetProperties")>
        <LocDescription("LabelsheetLabelSize")>
        <LocDisplayName("LabelsheetLabelSize")>
        Public Property LabelSize As Size Implements ILabelSheet.LabelSize
            Get
                Return _label
            End Get
            Set
                _label = Value
                OnPropertyChanged("LabelSize")
                MarkDirty()
            End Set
        End Property

        Private _labelRowSpacing As Integer

        <LocCategory("LabelsheetProperties")>
        <LocDescription("LabelsheetLabelRowSpacing")>
        <LocDisplayName("LabelsheetLabelRowSpacing")>
        Public Property LabelRowSpacing As Integer Implements ILabelSheet.LabelRowSpacing
            Get
                Return _labelRowSpacing
            End Get
            Set
                _labelRowSpacing = Value
                OnPropertyChanged("LabelRowSpacing")
                MarkDirty()
            End Set
        End Property

        Private _labelColumnSpacing As Integer

        <LocCategory("LabelsheetProperties")>
        <LocDescription("LabelsheetLabelColumnSpacing")>
        <LocDisplayName("LabelsheetLabelColumnSpacing")>
        Public Property LabelColumnSpacing As Integer Implements ILabelSheet.LabelColumnSpacing
            Get
                Return _labelColumnSpacing
            End Get
            Set
                _labelColumnSpacing = Value
                OnPropertyChanged("LabelColumnSpacing")
                MarkDirty()
            End Set
        End Property

        ''' <summary>
        ''' Multiplies rows by columns, so the defaults give 2 × 3 = 6. There is no range check, so
        ''' a zero in either value gives 0, and a negative value in one of them gives a negative
        ''' count.
        ''' </summary>
        Public Function LabelsPerSheet() As Integer Implements ILabelSheet.LabelsPerSheet
            Return (Me.Rows * Me.Columns)
        End Function

    End Class

End Namespace
