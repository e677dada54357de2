Imports System.Collections.Generic
Imports System.Windows.Forms
Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Public Class FieldToolStripDropDownList
    Inherits ToolStripDropDownButton

    ''' <summary>
    ''' Maps each generated menu item back to its field, so the one shared click handler knows which
    ''' field was chosen.
    ''' </summary>
    Private ReadOnly fieldToolStripItemFieldDict As New Dictionary(Of ToolStripItem, IBaseFieldDefinition)

    Public Event FieldClick(ByVal sender As Object, ByVal e As FieldEventArgs)

    Private _Manifest As IManifest

    Public Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
        Set(ByVal value As IManifest)
            _Manifest = value
        End Set
    End Property

    Public Sub LoadFieldsDropDown()
        ' Manifest must be set first; each call clears and rebuilds both the items and the map.
        If Manifest Is Nothing Then Throw New Exception("Manifest cannot be nothing")

        Dim item As ToolStripItem

        Me.DropDownItems.Clear()
        fieldToolStripItemFieldDict.Clear()

        For Each f As IBaseFieldDefinition In Manifest.EntityDefinition.Fields
            ' DropDownItems.Add(String) returns the new item, which becomes the key into the map.
            item = Me.DropDownItems.Add(f.Name)
            fieldToolStripItemFieldDict.Add(item, f)
            AddHandler item.Click, AddressOf FieldClicked
        Next
    End Sub

    ''' <summary>
    ''' Raises FieldClick with this button as the sender, not the clicked item, and carries the
    ''' mapped field.
    ''' </summary>
    Private Sub FieldClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim sendr As ToolStripItem
        sendr = CType(sender, ToolStripItem)

        Dim fld As IBaseFieldDefinition

        fld = fieldToolStripItemFieldDict(sendr)

        RaiseEvent FieldClick(Me, New FieldEventArgs(fld))
    End Sub

End Class
