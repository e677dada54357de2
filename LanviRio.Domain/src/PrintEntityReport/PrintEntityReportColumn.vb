Imports System.ComponentModel
Imports LanviRio.Common.Language
Imports LanviRio.Domain.My.Resources
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.UIEditor

Namespace PrintEntityReport
''' <summary>
''' Defines how a Column is displayed on Reports and their printing.
''' </summary>
Public Class PrintEntityReportColumn
    Inherits StaticEntityBase

#Region "Fields"

    ''' <summary>
    ''' A new column has no Field, a width of 150 and an Order of 0.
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
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    <LocCategory(NameOf(ColumnGeneral))>
    <LocDescription(NameOf(ColumnFieldName))>
    <LocDisplayName(NameOf(ColumnFieldName))>
    Public ReadOnly Property FieldName As String
        Get
            ' Read-only label for the property grid, derived from Field. It is Nothing while no
            ' field is assigned.
            Return If(Me.Field IsNot Nothing, Me.Field.Name, Nothing)
        End Get
    End Property

    Private _customHeaderText As String

    <LocCategory(NameOf(ColumnAppearance))>
    <LocDescription(NameOf(ColumnCustomHeaderText))>
    <LocDisplayName(NameOf(ColumnCustomHeaderText))>
    Public Property CustomHeaderText As String
        Get
            Return Me._customHeaderText
        End Get
        Set
            Me._customHeaderText = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' A private auto-property rather than a plain field. It holds the default width of 150, and
    ''' the setter stores any value as given.
    ''' </summary>
    Private Property _width As Integer = 150

    <LocCategory(NameOf(ColumnAppearance))>
    <LocDescription(NameOf(ColumnWidthPrint))>
    <LocDisplayName(NameOf(ColumnWidth))>
    Public Property Width As Integer
        Get
            Return Me._width
        End Get
        Set
            Me._width = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid. This class does not check that Order values are unique among a
    ''' report's columns.
    ''' </summary>
    Private _order As Integer

    <Browsable(False)>
    Public Property Order As Integer
        Get
            Return Me._order
        End Get
        Set
            Me._order = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

#End Region

#Region "Methods"

    Public Overrides Function ToDisplayString() As String
        ' Returns Nothing whenever Field is Nothing, even if a custom header is set. Otherwise
        ' CustomHeaderText wins unless it is empty or whitespace, so a header of "   " falls back
        ' to the field's name.
        Return If(Field Is Nothing, Nothing, If(Not String.IsNullOrWhiteSpace(Me.CustomHeaderText), Me.CustomHeaderText, Field.Name))
    End Function

#End Region

End Class
End Namespace
