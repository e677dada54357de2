Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Common
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Drawing

Namespace PrintEntityLabelsheet
    ''' <summary>
    ''' Holds the settings for printing record labels: the sheet layout, printer, paper, font, text
    ''' template, alignment, copies and sort. The font is stored as an invariant string so it can be
    ''' saved, and SetFont and GetFont convert to and from it.
    ''' </summary>
    Public Class PrintEntityLabelSheet
        Inherits StaticEntityBase

#Region "Constructors"

        ''' <summary>
        ''' Delegates to the main constructor with no sort field, so every instance gets a default
        ''' font and starts clean. MyClass makes sure this class's own overload is the one called.
        ''' </summary>
        Public Sub New()
            MyClass.New(Nothing)
        End Sub

        ''' <summary>
        ''' SetFont and the SortField assignment both go through setters that mark the object dirty.
        ''' MarkClean must come last so that a new object does not show as unsaved.
        ''' </summary>
        Public Sub New(sortField As IBaseFieldDefinition)
            SetFont(SystemFonts.DefaultFont)
            Me.SortField = sortField
            MarkClean()
        End Sub

#End Region

#Region "Properties"

        Private _name As String = My.Resources.LangResource.MyEntityLabelSheet

        Public Property Name As String
            Get
                Return _name
            End Get
            Set
                _name = Value
                OnPropertyChanged("Name")
                MarkDirty()
            End Set
        End Property

        Private _description As String

        Public Property Description As String
            Get
                Return _description
            End Get
            Set
                _description = Value
                OnPropertyChanged("Description")
                MarkDirty()
            End Set
        End Property

        Private _labelSheet As ILabelSheet

        ''' <summary>
        ''' Stores the reference that was passed in, not a copy. No events on the sheet are
        ''' subscribed, so later edits to that sheet object do not mark these settings dirty.
        ''' </summary>
        Public Property LabelSheet As ILabelSheet
            Get
                Return _labelSheet
            End Get
            Set
                _labelSheet = Value
                OnPropertyChanged("LabelSheet")
                MarkDirty()
            End Set
        End Property

        Private _isPrinterConfigured As Boolean = False

        ''' <summary>
        ''' Kept separately from PrinterName. Nothing in this class ties the two together.
        ''' </summary>
        Public Property IsPrinterConfigured As Boolean
            Get
                Return _isPrinterConfigured
            End Get
            Set
                _isPrinterConfigured = Value
                OnPropertyChanged("IsPrinterConfigured")
                MarkDirty()
            End Set
        End Property

        Private _PrinterName As String

        Public Property PrinterName As String
            Get
                Return _PrinterName
            End Get
            Set
                _PrinterName = Value
                OnPropertyChanged("PrinterName")
                MarkDirty()
            End Set
        End Property

        Private _PaperName As String

        Public Property PaperName As String
            Get
                Return _PaperName
            End Get
            Set
                _PaperName = Value
                OnPropertyChanged("PaperName")
                MarkDirty()
            End Set
        End Property

        Private _FontRaw As String

        ''' <summary>
        ''' Holds the font in the form produced by FontConverter with the invariant culture. GetFont
        ''' parses it back, so it should only be set through SetFont or to text in that same form.
        ''' </summary>
        Public Property FontRaw As String
            Get
                Return _FontRaw
            End Get
            Set
                _FontRaw = Value
                OnPropertyChanged("FontRaw")
                MarkDirty()
            End Set
        End Property

        Private _CopiesPerLabel As Integer = 1

        ''' <summary>
        ''' Starts at 1 and is stored as given, with no range check.
        ''' </summary>
        Public Property CopiesPerLabel As Integer
            Get
                Return _CopiesPerLabel
            End Get
            Set
                _CopiesPerLabel = Value
                OnPropertyChanged("CopiesPerLabel")
                MarkDirty()
            End Set
        End Property

        Private _Text As String = My.Resources.LangResource.PlaceYourTextAndPlaceholdersHere

        ''' <summary>
        ''' The default comes from the localized resources.
        ''' </summary>
        Public Property Text As String
            Get
                Return _Text
            End Get
            Set
                _Text = Value
                OnPropertyChanged("Text")
                MarkDirty()
            End Set
        End Property

        Private _TextVerticalAlignment As StringAlignment = StringAlignment.Near

        ''' <summary>
        ''' Near means the top edge for vertical alignment and the leading edge for horizontal
        ''' alignment, so the defaults place text at the top left in left-to-right layouts.
        ''' </summary>
        Public Property TextVerticalAlignment As StringAlignment
            Get
                Return _TextVerticalAlignment
            End Get
            Set
                _TextVerticalAlignment = Value
                OnPropertyChanged("TextVerticalAlignment")
                MarkDirty()
            End Set
        End Property

        Private _TextHorizontalAlignment As StringAlignment = StringAlignment.Near

        Public Property TextHorizontalAlignment As StringAlignment
            Get
                Return _TextHorizontalAlignment
            End Get
            Set
                _TextHorizontalAlignment = Value
                OnPropertyChanged("TextHorizontalAlignment")
                MarkDirty()
            End Set
        End Property

        Private _TextSizeToFit As Boolean = False

        Public Property TextSizeToFit As Boolean
            Get
                Return _TextSizeToFit
            End Get
            Set
                _TextSizeToFit = Value
                OnPropertyChanged("TextSizeToFit")
                MarkDirty()
            End Set
        End Property

        Private _SortOrder As ListSortDirection

        ''' <summary>
        ''' There is no initializer, so this starts as the enum's zero value, Ascending.
        ''' </summary>
        Public Property SortOrder As ListSortDirection
            Get
                Return _SortOrder
            End Get
            Set
                _SortOrder = Value
                OnPropertyChanged("SortOrder")
                MarkDirty()
            End Set
        End Property

        Private _SortField As IBaseFieldDefinition

        Public Property SortField As IBaseFieldDefinition
            Get
                Return _SortField
            End Get
            Set
                _SortField = Value
                OnPropertyChanged("SortField")
                MarkDirty()
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Converts the font to a culture-invariant string, so saved settings read back the same on
        ''' any system culture. The change marks the object dirty through the FontRaw setter.
        ''' </summary>
        Public Sub SetFont(f As Font)
            Dim cvt As New FontConverter
            FontRaw = cvt.ConvertToInvariantString(f)
        End Sub

        ''' <summary>
        ''' Parses FontRaw into a new Font on every call, so the caller owns the returned Font and
        ''' should dispose it. DirectCast throws if the parsed value is not a Font.
        ''' </summary>
        Public Function GetFont() As Font
            Dim cvt As New FontConverter
            Return DirectCast(cvt.ConvertFromInvariantString(FontRaw), Font)
        End Function

        Public Overrides Function ToDisplayString() As String
            Return Name
        End Function

#End Region

    End Class

End Namespace
