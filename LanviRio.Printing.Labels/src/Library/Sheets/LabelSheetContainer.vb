Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.PrintEntityLabelsheet

Namespace Library.Sheets
''' <summary>
''' Holds the label sheets of one XML file together with that file's path, and tracks unsaved
''' changes through DirtyBase.
''' </summary>
Public Class LabelSheetContainer
    Inherits DirtyBase

    Private _Path As String
    Private WithEvents _LabelSheets As EntityCollection(Of LabelSheet)

    Public Sub New()
        _LabelSheets = New EntityCollection(Of LabelSheet)
    End Sub

    Public Sub New(path As String)
        _LabelSheets = New EntityCollection(Of LabelSheet)
        _Path = path
    End Sub

    Public ReadOnly Property Path As String
        Get
            Return _Path
        End Get
    End Property

    Public ReadOnly Property LabelSheets As IEntityCollection(Of LabelSheet)
        Get
            Return Me._LabelSheets
        End Get
    End Property

    ''' <summary>
    ''' Clears both this object's flags and the collection's flags, as done after reading or saving.
    ''' </summary>
    Public Overrides Sub MarkClean()
        MyBase.MarkClean()
        Me._LabelSheets.MarkClean()
    End Sub

    ''' <summary>
    ''' This is wired to the collection's CollectionChanged and ItemPropertyChanged events, so any
    ''' change to the sheet list or to a sheet marks the container dirty.
    ''' </summary>
    Public Overrides Sub MarkDirty() Handles _LabelSheets.CollectionChanged, _LabelSheets.ItemPropertyChanged
        MyBase.MarkDirty()

    End Sub

End Class
End Namespace
