Imports System.Collections.Generic
Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Entity

#Disable Warning CA1706
''' <summary>
''' Fields must be assigned before LoadFields; itemDict lets the SelectedField setter find an item's
''' index, while the getter reads the field from the item's Tag.
''' </summary>
Public Class FieldCombobox
    Inherits ImageComboBox

    Private ReadOnly itemDict As Dictionary(Of IBaseFieldDefinition, Integer) 'Maps the Fields to the Index of the Combobox item

    Public Sub New()
        MyBase.New()
        itemDict = New Dictionary(Of IBaseFieldDefinition, Integer)
        MyBase.ImageList.Images.Clear()
        ' A single image is loaded at index 0 and shared by every item through the ImageIndex 0
        ' given in LoadFields.
        MyBase.ImageList.Images.Add(My.Resources.BitmapResource.column_single)
    End Sub

    Public Property Fields() As IEnumerable(Of IBaseFieldDefinition)

    Public Property SelectedField() As Domain.FieldDefinition.IBaseFieldDefinition
        Get
            If Me.SelectedItem IsNot Nothing Then
                Return CType(CType(Me.SelectedItem, ComboBoxImageItem).Tag, IBaseFieldDefinition)
            Else
                Return Nothing
            End If
        End Get
        Set(value As Domain.FieldDefinition.IBaseFieldDefinition)
            ' A Nothing or unknown field clears the selection to -1 instead of throwing.
            If value IsNot Nothing AndAlso itemDict.ContainsKey(value) = True Then
                Me.SelectedIndex = itemDict(value)
            Else
                Me.SelectedIndex = -1
            End If
        End Set
    End Property

    Public Sub LoadFields()
        Dim cbItem As ComboBoxImageItem
        Dim index As Integer

        ' Layout is suspended while the list is rebuilt, and old items and index mappings are
        ' dropped first so indexes start at 0 again.
        Me.SuspendLayout()
        MyBase.Items.Clear()
        itemDict.Clear()

        For Each f As IBaseFieldDefinition In Fields
            cbItem = New ComboBoxImageItem(f.Name, 0, String.Empty)
            cbItem.Tag = f
            index = MyBase.Items.Add(cbItem)
            ' A field that appears twice in Fields makes Dictionary.Add throw ArgumentException.
            itemDict.Add(f, index)
        Next

        Me.ResumeLayout(False)

    End Sub
End Class
#Enable Warning CA1706
