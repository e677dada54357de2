Imports LanviRio.Common

''' <summary>
''' A combo box with two image items, tagged ascending and descending, that keeps SortOrder and the
''' selected item in step in both directions. InitializeItems builds the items and the
''' direction-to-index map, and it must run before selection changes have any effect. Until then the
''' SortOrder setter only stores its value.
''' </summary>
Public Class SortOrderCombobox
    Inherits ImageComboBox

    ''' <summary>
    ''' Maps each direction to the index that Items.Add actually returned, so the lookup does not
    ''' depend on item positions.
    ''' </summary>
    Private ReadOnly sortOrderEnumComboboxDict As New Dictionary(Of ComponentModel.ListSortDirection, Integer)
    Private IsInitialized As Boolean = False

    Public Sub New()
        ' The items created in InitializeItems refer to these images by index, with 0 for
        ' ascending and 1 for descending.
        Me.ImageList.Images.Clear()
        Me.ImageList.Images.Add(My.Resources.BitmapResource.sort_asc_az)
        Me.ImageList.Images.Add(My.Resources.BitmapResource.sort_desc_az)
    End Sub

    Private _sortOrder As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending
    Public Property SortOrder As ComponentModel.ListSortDirection
        Get
            Return _sortOrder
        End Get
        Set(value As ComponentModel.ListSortDirection)
            _sortOrder = value
            ' The selection follows only once IsInitialized has been set at the end of
            ' InitializeItems.
            SetComboboxItem()
        End Set
    End Property

    Public Sub InitializeItems()
        Me.SuspendLayout()

        Dim sortOrderItemAsc = New ComboBoxImageItem(Language.My.Resources.LangResource.Ascending, 0, Language.My.Resources.LangResource.SortOrderAscending)
        sortOrderItemAsc.Tag = ComponentModel.ListSortDirection.Ascending

        Dim sortOrderItemDesc = New ComboBoxImageItem(Language.My.Resources.LangResource.Descending, 1, Language.My.Resources.LangResource.SortOrderDescending)
        sortOrderItemDesc.Tag = ComponentModel.ListSortDirection.Descending

        Me.Items.Clear()

        Dim indexAsc As Integer = Me.Items.Add(sortOrderItemAsc)
        Dim indexDesc As Integer = Me.Items.Add(sortOrderItemDesc)

        sortOrderEnumComboboxDict.Clear()
        sortOrderEnumComboboxDict.Add(ComponentModel.ListSortDirection.Ascending, indexAsc)
        sortOrderEnumComboboxDict.Add(ComponentModel.ListSortDirection.Descending, indexDesc)

        SetComboboxItem()
        IsInitialized = True

        Me.ResumeLayout(False)
    End Sub

    Private Sub SetComboboxItem()
        If IsInitialized Then
            Me.SelectedIndex = sortOrderEnumComboboxDict.Item(Me.SortOrder)
        End If
    End Sub

    Private Sub SortOrderCombobox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Me.SelectedIndexChanged
        If IsInitialized Then
            ' Writes the choice back through the property, so SortOrder follows the user. The cast
            ' relies on every item being a ComboBoxImageItem tagged with a direction, as
            ' InitializeItems builds them.
            Me.SortOrder = CType(CType(Me.SelectedItem, ComboBoxImageItem).Tag, ComponentModel.ListSortDirection)
        End If
    End Sub
End Class
