Imports LanviRio.Common.Attributes
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components

Namespace EntityFormField

    ''' <summary>
    ''' Field that picks one item of a manifest enum list from a drop-down-only combo box and
    ''' reports the selected IEnumFieldItem through ValueChanged.
    ''' </summary>
    Public Class EnumEntityFormField

        Inherits BaseEntityFormField(Of IEnumFieldItem)

        Private ReadOnly cmbEnumList As CustomComboboxContainer
        ''' <summary>
        ''' Enum list from the manifest whose Id matches info.EnumListId; it stays Nothing when no
        ''' list matches, and the combo box is then given Nothing as its list.
        ''' </summary>
        Private ReadOnly enumListField As EnumFieldList

        <InfoConstructor>
        Public Sub New(manifest As IManifest, tbl As TableLayoutPanel, info As EnumEntityFormFieldInfo, changedEvent As ValueChangedEventHandler)

            MyBase.New(manifest)

            ' Associated EnumListdefinition
            For Each list In manifest.EnumLists
                If list.Id = info.EnumListId Then
                    enumListField = list
                    Exit For
                End If
            Next

            ' The field fills the table's last row and then grows RowCount so the next field gets
            ' a fresh row; e.g. RowCount 3 puts label and combo in row 2 and leaves RowCount at 4.
            Dim row = tbl.RowCount - 1
            Dim lbl = GetNewFieldLabel(info.Name)
            cmbEnumList = New CustomComboboxContainer With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(2, 4, 2, 5)
            }
            cmbEnumList.CmbEnums.EnumList = enumListField
            ' DropDownList lets the user pick only listed items, never typed text.
            cmbEnumList.CmbEnums.DropDownStyle = ComboBoxStyle.DropDownList
            tbl.Controls.Add(lbl, 0, row)
            tbl.Controls.Add(cmbEnumList, 1, row)
            tbl.RowCount += 1
            AddHandler cmbEnumList.CmbEnums.SelectedEnumChanged, AddressOf EnumValueChanged
            AddHandler ValueChanged, changedEvent 'AddHandlerCall

        End Sub

        Public Overrides ReadOnly Property EditControl As Control
            Get
                Return cmbEnumList
            End Get
        End Property

        Private Sub EnumValueChanged(sender As Object, e As EventArgs)
            ' SetEntityFieldValue also raises SelectedEnumChanged; the flag it sets keeps that
            ' programmatic change from reaching ValueChanged.
            If SuspressChangedEvents Then Return
            OnValueChanged(GetEntityFieldValue)
        End Sub

        Public Overrides Function GetEntityFieldValue() As IEnumFieldItem
            Dim value = cmbEnumList.CmbEnums.GetSelectedEnumItem
            ' Throws when nothing is selected, so a change event that fires with no selection also
            ' ends here.
            If value Is Nothing Then Throw New KeyNotFoundException("EnumEntityFormField: EnumFieldItem not found during GetEntityFieldValue")
            Return value
        End Function

        Public Overrides Sub SetEntityFieldValue(value As IEnumFieldItem)
            SuspressChangedEvents = True
            cmbEnumList.CmbEnums.SetSelectedEnumItem(value)
            SuspressChangedEvents = False
        End Sub

    End Class

End Namespace
