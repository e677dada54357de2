Imports System.ComponentModel
Imports LanviRio.Common.Language
Imports LanviRio.Domain.My.Resources
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.UIEditor

Namespace PrintEntitySummary
''' <summary>
''' Defines how a IBaseEntityDefinition is displayed in a Summary or in it's printing.
''' </summary>
Public Class PrintEntitySummaryRow
    Inherits StaticEntityBase

#Region "Fields"

    ''' <summary>
    ''' A new row has no Field, an Order of 0 and the computed minimum height.
    ''' </summary>
    Public Sub New()
    End Sub

    Private _field As IBaseFieldDefinition

    <Browsable(False)>
    Public Property Field As IBaseFieldDefinition
        Get
            Return Me._field
        End Get
        Set
            Me._field = Value
            Me.MarkDirty()
            Me.OnPropertyChanged()
        End Set
    End Property

    <LocCategory(NameOf(RowGeneral))>
    <LocDescription(NameOf(RowFieldName))>
    <LocDisplayName(NameOf(RowFieldName))>
    Public ReadOnly Property FieldName As String
        Get
            ' Read-only grid label derived from Field. It is Nothing while no field is assigned.
            Return If(Me.Field IsNot Nothing, Me.Field.Name, Nothing)
        End Get
    End Property

    Private _customHeaderText As String

    <LocCategory(NameOf(RowGeneral))>
    <LocDescription(NameOf(RowCustomHeaderText))>
    <LocDisplayName(NameOf(RowCustomHeaderText))>
    Public Property CustomHeaderText As String
        Get
            Return Me._customHeaderText
        End Get
        Set
            Me._customHeaderText = Value
            Me.MarkDirty()
            Me.OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Computed for each instance from the Windows Forms default font. CInt rounds to the nearest
    ''' integer, sending halves to the even neighbour, so a font height of 15 gives 16.5 and then
    ''' 16.
    ''' </summary>
    Private minRowHeight As Integer = CInt(Windows.Forms.Control.DefaultFont.Height * 1.1)
    ''' <summary>
    ''' Initializers run in declaration order, so minRowHeight is already computed when this line
    ''' copies it.
    ''' </summary>
    Private _rowHeight As Integer = minRowHeight

    <LocCategory(NameOf(RowGeneral))>
    <LocDescription(NameOf(RowHeight))>
    <LocDisplayName(NameOf(RowHeight))>
    Public Property RowHeight As Integer
        Get
            Return Me._rowHeight
        End Get
        Set
            Me._rowHeight = Value
            Me.MarkDirty()
            Me.OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid. This class does not check that Order values are unique among a
    ''' summary's rows.
    ''' </summary>
    Private _order As Integer

    <Browsable(False)>
    Public Property Order As Integer
        Get
            Return Me._order
        End Get
        Set
            Me._order = Value
            Me.MarkDirty()
            Me.OnPropertyChanged()
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Sets RowHeight through its setter, so the row is marked dirty and notified even when the
    ''' height does not change. Picture and text fields get 200; any other field, or no field at
    ''' all, gets the font-based minimum.
    ''' </summary>
    Public Sub AutoSizeHeight()
        If Me.Field IsNot Nothing Then
            If TypeOf Field Is PictureFieldDefinition Or TypeOf Field Is TextFieldDefinition Then
                Me.RowHeight = 200
            Else
                Me.RowHeight = minRowHeight
            End If
        Else
            Me.RowHeight = minRowHeight
        End If
    End Sub

    Public Overrides Function ToDisplayString() As String
        ' Same rule as the report column: Nothing without a Field, then a non-blank
        ' CustomHeaderText, then the field's name.
        Return If(Field Is Nothing, Nothing, If(Not String.IsNullOrWhiteSpace(Me.CustomHeaderText), Me.CustomHeaderText, Me.Field.Name))
    End Function

#End Region

End Class
End Namespace
