Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.Common.Theme
Imports LanviRio.UI.Components
Imports LanviRio.Common.Helpers

''' <summary>
''' Keeps the list view and EnumFieldList.ItemsMutable in step: every add, edit and delete changes
''' both, and listviewEnumItemDict links each row to the item it shows.
''' </summary>
Public Class CntEnumItems

    Public Sub New()
        MyBase.New()

        'This Call is required by the Windows Form Designer.
        InitializeComponent()

        ' In dark mode the list is drawn without grid lines.
        If ThemeHelper.IsDarkMode Then
            LstMain.GridLines = False
        End If

        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        Using g As Graphics = CreateGraphics()
            ImageScalingHelper.ScaleToolStrip(TlbMain, g)
            ' ImgListScaled is the list's SmallImageList, so the image index 0 on each row comes from
            ' this scaled copy of ImgList.
            ImageScalingHelper.ScaleImageList(ImgList, ImgListScaled, g)
        End Using
    End Sub

    ''' <summary>
    ''' Delete and edit find a row's item through this map, so every row must be added through
    ''' AddEnumItemToListview or those lookups throw KeyNotFoundException.
    ''' </summary>
    Private listviewEnumItemDict As New Dictionary(Of ListViewItem, EnumFieldItemEditor)

    Public Property ManifestEditor As Manifest.ManifestEditor
    ''' <summary>
    ''' Must be set before LoadList or any toolbar action runs, since every method reads it without
    ''' a null check.
    ''' </summary>
    Public Property EnumFieldList As EnumFieldListEditor

    ''' <summary>
    ''' Clears rows and map together so no stale row keeps a link to an item.
    ''' </summary>
    Public Sub LoadList()
        LstMain.Items.Clear()
        listviewEnumItemDict.Clear()

        LstMain.ListViewItemSorter = New ListviewStringSorter

        ' Rows are added in key order; later inserts rely on LstMain.Sort with the sorter set
        ' above.
        For Each enumItem In EnumFieldList.ItemsMutable.OrderBy(Function(x) x.Key)
            AddEnumItemToListview(enumItem)
        Next
    End Sub

    Private Function AddEnumItemToListview(ByVal enumItem As EnumFieldItemEditor) As ListViewItem
        ' Value goes in the first column and the key in the second, matching the ClnValue, ClnKey
        ' column order; 0 is the only image in the list.
        Dim li As New ListViewItem(enumItem.Value, 0)
        li.SubItems.Add((enumItem.Key).ToString)
        LstMain.Items.Add(li)

        listviewEnumItemDict.Add(li, enumItem)

        Return li
    End Function

    ''' <summary>
    ''' MultiSelect is off, so at most one row is selected, and edit and delete act on
    ''' SelectedItems(0).
    ''' </summary>
    Private Sub SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstMain.SelectedIndexChanged
        If LstMain.SelectedItems.Count > 0 Then
            TlbMainDelete.Enabled = True
            TlbMainEdit.Enabled = True
        Else
            TlbMainDelete.Enabled = False
            TlbMainEdit.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Also reached from the Delete key; the item leaves the data list, the view and the map only
    ''' after Yes.
    ''' </summary>
    Private Sub Delete(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainDelete.Click
        If LstMain.SelectedItems.Count > 0 Then
            Dim li As ListViewItem = LstMain.SelectedItems(0)

            If MessageBox.Show(My.Resources.LangResource.DoYouWantToDeleteTheSelectedEnumerationItemThisActionCannotBeUndone, My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                Dim enumItem As EnumFieldItemEditor = listviewEnumItemDict(li)
                EnumFieldList.ItemsMutable.Remove(enumItem)
                LstMain.Items.Remove(li)
                listviewEnumItemDict.Remove(li)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The row is refreshed from enumItem whatever the dialog returns, so it shows whatever state
    ''' the dialog leaves on the item; the re-sort keeps order if the value or key changed.
    ''' </summary>
    Private Sub LstMain_DoubleClick(sender As Object, e As EventArgs) Handles TlbMainEdit.Click, LstMain.DoubleClick
        If LstMain.SelectedItems.Count > 0 Then
            Dim li As ListViewItem = LstMain.SelectedItems(0)

            Dim enumItem As EnumFieldItemEditor = listviewEnumItemDict(li)

            Using dlgFrm As New FrmEditObject
                dlgFrm.ManifestEditor = ManifestEditor
                dlgFrm.EditObject = enumItem
                dlgFrm.HeaderText = My.Resources.LangResource.EditEnumerationItem
                dlgFrm.ShowDialog()

                li.Text = enumItem.Value
                li.SubItems(1).Text = enumItem.Key.ToString
                LstMain.Sort()
            End Using
        End If
    End Sub

    Private Sub AddNew(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainAdd.Click
        Dim enumItem As New EnumFieldItemEditor


        'Get the next number
        Dim nextNumber = 1

        ' The next key is one above the highest, so gaps are not reused: keys 3 and 7 give 8, and
        ' an empty list gives 1.
        Dim existingItemList = (From x In EnumFieldList.ItemsMutable
                              Order By x.Key).ToList

        If existingItemList.Any Then
            nextNumber = existingItemList.Last.Key + 1
        End If
        enumItem.Key = nextNumber

        Using dlgFrm As New FrmEditObject("addenum")
            dlgFrm.ManifestEditor = ManifestEditor
            dlgFrm.EditObject = enumItem
            dlgFrm.HeaderText = My.Resources.LangResource.NewEnumerationItem
            ' The new item joins the data list only on OK; on any other result it is dropped.
            If dlgFrm.ShowDialog() = DialogResult.OK Then
                EnumFieldList.ItemsMutable.Add(enumItem)


                AddEnumItemToListview(enumItem).Selected = True
                LstMain.Sort()
            End If
        End Using
    End Sub

    Private Sub AddNewBulk(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainAddBulk.Click
        Dim enumBulk As New EnumBulkAddInfo

        'Get the next number
        Dim nextNumber As Int32

        ' Each added line takes one more than the previous number, starting above the current
        ' maximum: keys 2 and 5 with lines "A", "", "B" give A = 6 and B = 7.
        If EnumFieldList.ItemsMutable.Any Then
            nextNumber = EnumFieldList.ItemsMutable.Select(Function(x) x.Key).Max()
        Else
            'Initial number
            nextNumber = 0
        End If

        Using dlgFrm As New FrmEditObject("addenumbulk")
            dlgFrm.ManifestEditor = ManifestEditor
            dlgFrm.EditObject = enumBulk
            dlgFrm.Size = New Size(600, 800)
            dlgFrm.MinimumSize = dlgFrm.Size
            dlgFrm.HeaderText = My.Resources.LangResource.NewEnumerationItemsBulk
            If dlgFrm.ShowDialog() = DialogResult.OK Then

                If Not String.IsNullOrWhiteSpace(enumBulk.ItemsRaw) Then
                    For Each enumItemStr In enumBulk.ItemsRaw.Split(Environment.NewLine)
                        ' Blank lines are skipped without using a number; other lines become the
                        ' value as they stand, without trimming.
                        If Not String.IsNullOrWhiteSpace(enumItemStr) Then

                            Dim enum2 As New EnumFieldItemEditor
                            enum2.Key = nextNumber + 1
                            nextNumber += 1

                            enum2.Value = enumItemStr
                            EnumFieldList.ItemsMutable.Add(enum2)

                            AddEnumItemToListview(enum2)
                        End If
                    Next
                    ' Sorted once after the whole batch rather than per row.
                    LstMain.Sort()
                End If
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Routes through Delete, so the Delete key asks for the same confirmation as the toolbar
    ''' button.
    ''' </summary>
    Private Sub LstMain_KeyDown(sender As Object, e As KeyEventArgs) Handles LstMain.KeyDown
        If e.KeyCode = Keys.Delete Then
            Delete(sender, e)
        End If
    End Sub
End Class
