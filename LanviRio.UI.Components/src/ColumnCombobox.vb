Imports LanviRio.Domain

''' <summary>
''' Combo box that lists entity columns with one shared icon; LoadColumns fills it from Columns, and
''' SelectedColumn maps between items and their column objects.
''' </summary>
Public Class ColumnCombobox
    Inherits ImageComboBox

    ''' <summary>
    ''' Maps each column to its item index so SelectedColumn can select by object; it holds data
    ''' only after LoadColumns.
    ''' </summary>
    Private ReadOnly itemDict As New Dictionary(Of EntityListColumnInfo, Integer)

    Private _Columns As IEnumerable(Of EntityListColumnInfo)
    Public Property Columns As IEnumerable(Of EntityListColumnInfo)
        Get
            Return _Columns
        End Get
        Set(value As IEnumerable(Of EntityListColumnInfo))
            ' Assigning Columns does not refresh the list; LoadColumns must be called afterwards.
            _Columns = value
        End Set
    End Property

    Public Property SelectedColumn As EntityListColumnInfo
        Get
            If SelectedItem IsNot Nothing Then
                Return CType(CType(SelectedItem, ComboBoxImageItem).Tag, EntityListColumnInfo)
            End If
            Return Nothing
        End Get
        Set(value As EntityListColumnInfo)
            ' Nothing, or a column not in the last loaded set, clears the selection.
            If value IsNot Nothing AndAlso itemDict.ContainsKey(value) Then
                SelectedIndex = itemDict(value)
            Else
                SelectedIndex = -1
            End If
        End Set
    End Property

    Public Sub New()
        ImageList.Images.Clear()
        ' Every item uses image index 0, which is this icon.
        ImageList.Images.Add(My.Resources.BitmapResource.column_single)
    End Sub

    Public Sub LoadColumns()
        SuspendLayout()
        Items.Clear()
        itemDict.Clear()

        ' Columns must be set before this runs, and a column that appears twice makes
        ' Dictionary.Add throw.
        For Each column In Columns
            Dim item As New ComboBoxImageItem(column.Field.Name, 0, String.Empty)
            item.Tag = column
            Dim itemIndex = Items.Add(item)
            itemDict.Add(column, itemIndex)
        Next

        ResumeLayout(False)
    End Sub

End Class
