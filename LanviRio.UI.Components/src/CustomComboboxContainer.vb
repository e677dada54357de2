Imports LanviRio.Domain.FieldDefinition

''' <summary>
''' Holds an EnumCombobox (CmbEnums) that fills it from left to right, so that the combo box
''' keeps its own height when the container is docked into a table cell. The entity form's enum
''' field sets CmbEnums' list and style and listens to its SelectedEnumChanged.
''' </summary>
Public Class CustomComboboxContainer
    Inherits UserControl

    Private ReadOnly _CmbEnums As New EnumCombobox With {.Dock = DockStyle.Top}
    Public ReadOnly Property CmbEnums As EnumCombobox
        Get
            Return _CmbEnums
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Controls.Add(_CmbEnums)
        Height = _CmbEnums.Height
        AddHandler _CmbEnums.SizeChanged, Sub(sender, e) Height = _CmbEnums.Height
    End Sub

End Class

''' <summary>
''' Combo box listing the items of one enum list (shown by their Value). SelectedEnumChanged is
''' raised whenever the selected item changes, by the user or by SetSelectedEnumItem.
''' </summary>
Public Class EnumCombobox
    Inherits ComboBox

    Public Event SelectedEnumChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private _EnumList As IEnumFieldList
    ''' <summary>
    ''' The list whose items are offered; setting it reloads the items and clears the selection.
    ''' Nothing leaves the combo box empty.
    ''' </summary>
    Public Property EnumList As IEnumFieldList
        Get
            Return _EnumList
        End Get
        Set(value As IEnumFieldList)
            _EnumList = value
            Items.Clear()
            If value IsNot Nothing Then
                For Each item In value.Items
                    Items.Add(item)
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' The selected item, or Nothing when none is selected.
    ''' </summary>
    Public Function GetSelectedEnumItem() As IEnumFieldItem
        Return TryCast(SelectedItem, IEnumFieldItem)
    End Function

    ''' <summary>
    ''' Selects the list's item with the key of value; Nothing or an unknown key clears the
    ''' selection.
    ''' </summary>
    Public Sub SetSelectedEnumItem(ByVal value As IEnumFieldItem)
        Dim index = -1
        If value IsNot Nothing Then
            For i = 0 To Items.Count - 1
                If CType(Items(i), IEnumFieldItem).Key = value.Key Then
                    index = i
                    Exit For
                End If
            Next
        End If
        SelectedIndex = index
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        RaiseEvent SelectedEnumChanged(Me, EventArgs.Empty)
    End Sub

End Class
