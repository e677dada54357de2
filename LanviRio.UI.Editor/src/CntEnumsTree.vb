Imports System.ComponentModel
Imports LanviRio.Common.Language
Imports LanviRio.UI.Editor.FieldDefinition

''' <summary>
''' The two dictionaries mirror each other: treenodeEnumDict maps a node to its list for selection
''' and delete, and enumTreenodeDict maps a list to its node for rename events, so every add and
''' delete must update both. LoadItems must run after ManifestMutable is set and before any tree or
''' toolbar event, because the handlers read these dictionaries directly.
''' </summary>
Public Class CntEnumsTree
    Private treenodeEnumDict As Dictionary(Of TreeNode, EnumFieldListEditor)
    Private enumTreenodeDict As Dictionary(Of EnumFieldListEditor, TreeNode)
    ''' <summary>
    ''' Holds the ids of lists deleted since the last load, so TlbMainAddEnum_Click also picks new
    ''' ids above these and does not hand out a deleted id again in the same session.
    ''' </summary>
    Private deletedEnumListIds As List(Of Integer)
    ''' <summary>
    ''' Set only while UpdateNodeName restores the selection after sorting, so that reselecting the
    ''' node does not reload the companion editor.
    ''' </summary>
    Private suspressPropertiesOpening As Boolean

    Public Sub New()
        InitializeComponent()

        ' Scale toolbar and treeview images
        TlbMain.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        ' The same Graphics is passed to both helpers, so the toolbar and the tree images are
        ' scaled against one surface.
        Dim grfx As Graphics = CreateGraphics()
        Common.Helpers.ImageScalingHelper.ScaleToolStrip(TlbMain, grfx)
        ' The tree displays ImgTreeviewScaled (set in the designer), so the scaled copy of
        ' ImgTreeview is what the user sees.
        Common.Helpers.ImageScalingHelper.ScaleImageList(ImgTreeview, ImgTreeviewScaled, grfx)
        grfx.Dispose()
    End Sub

    Public Property ManifestMutable As Manifest.ManifestEditor

    Public Property DynamicEditor As CntDynamicEditor

    Public Sub LoadItems()
        ' The tree is cleared before the null check, so with no manifest it stays empty;
        ' ClearObject relies on this.
        ' Under Mono, clearing the nodes while one is selected selects another one and raises
        ' AfterSelect on the maps being rebuilt; no selection, no event.
        TreMain.SelectedNode = Nothing
        TreMain.Nodes.Clear()

        If ManifestMutable Is Nothing Then
            Exit Sub
        End If

        TreMain.BeginUpdate()

        ' The lists of the previous load are no longer watched, so a reload does not subscribe
        ' them a second time.
        DetachHandlers()

        ' Each load starts a fresh deleted-id list, so ids deleted under an earlier manifest are
        ' forgotten.
        deletedEnumListIds = New List(Of Integer)

        treenodeEnumDict = New Dictionary(Of TreeNode, EnumFieldListEditor)

        enumTreenodeDict = New Dictionary(Of EnumFieldListEditor, TreeNode)

        ' Lists are added in case-insensitive name order, and the loop below adds root nodes in
        ' the order enumTreenodeDict yields them.
        For Each enumList As EnumFieldListEditor In ManifestMutable.EnumFieldListsMutable.OrderBy(Function(x) x.Name.ToLowerInvariant)
            AddEnumToTree(enumList)
        Next

        ' Add all rootnodes in given order
        For Each treenode In enumTreenodeDict.Values
            TreMain.Nodes.Add(treenode)
        Next

        ' Select the first node to provoke a node changed event (there is no groupitem here)
        If enumTreenodeDict.Any Then
            ' Selecting the first node raises AfterSelect, which opens that list in DynamicEditor
            ' and enables the toolbar buttons.
            TreMain.SelectedNode = TreMain.Nodes.Item(0)
        End If

        TreMain.ExpandAll()

        TreMain.EndUpdate()

        If TreMain.SelectedNode IsNot Nothing Then
            TreMain.SelectedNode.EnsureVisible()
        End If
    End Sub

    Public Sub ClearObject()
        ' Handlers are detached before the dictionaries are dropped; otherwise the lists would
        ' keep calling UpdateNodeName and its dictionary lookup after the panel is cleared.
        DetachHandlers()

        If treenodeEnumDict IsNot Nothing Then
            treenodeEnumDict.Clear()
            treenodeEnumDict = Nothing
        End If
        If enumTreenodeDict IsNot Nothing Then
            enumTreenodeDict.Clear()
            enumTreenodeDict = Nothing
        End If
        If deletedEnumListIds IsNot Nothing Then
            deletedEnumListIds.Clear()
            deletedEnumListIds = Nothing
        End If

        ManifestMutable = Nothing

        ' With ManifestMutable now Nothing, LoadItems only empties the tree.
        LoadItems()
    End Sub

    Private Sub DetachHandlers()
        If enumTreenodeDict IsNot Nothing Then
            For Each enumList In enumTreenodeDict.Keys
                RemoveHandler enumList.PropertyChanged, AddressOf UpdateNodeName
            Next
        End If
    End Sub

    Private Function AddEnumToTree(enumList As EnumFieldListEditor) As TreeNode
        Dim treenode As New TreeNode(enumList.Name, 0, 0)

        AddHandler enumList.PropertyChanged, AddressOf UpdateNodeName

        enumTreenodeDict.Add(enumList, treenode)
        treenodeEnumDict.Add(treenode, enumList)

        Return treenode
    End Function

    Private Sub UpdateNodeName(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        Dim enumList As EnumFieldListEditor = DirectCast(sender, EnumFieldListEditor)

        ' Any property change, not only Name, reaches the Sort below.
        Dim node As TreeNode = enumTreenodeDict(enumList)

        If e.PropertyName = "Name" Then
            node.Text = enumList.Name
        End If

        Dim selectedNode = TreMain.SelectedNode

        ' Sort reorders the nodes by text, and the saved node is then selected again so the user
        ' stays on the list being edited.
        TreMain.Sort()

        If selectedNode IsNot Nothing Then
            suspressPropertiesOpening = True
            TreMain.SelectedNode = selectedNode
            suspressPropertiesOpening = False
        End If
    End Sub

    Private Sub AfterNodeSelect(sender As Object, e As TreeViewEventArgs) Handles TreMain.AfterSelect
        If Not suspressPropertiesOpening Then
            OpenProperties(e.Node)
        End If

        ' Any selection enables both buttons; TlbMainDelete_Click turns Delete off again when a
        ' removal leaves nothing selected.
        TlbMainAddEnum.Enabled = True
        TlbMainDelete.Enabled = True
    End Sub

    Public Sub OpenProperties()
        If TreMain.SelectedNode IsNot Nothing Then
            OpenProperties(TreMain.SelectedNode)
        Else
            DynamicEditor.ClearObject()
        End If
    End Sub

    Private Sub OpenProperties(node As TreeNode)
        ' Nodes not in the map are ignored, so the editor keeps showing its current object.
        If treenodeEnumDict.ContainsKey(node) Then
            Dim enumList As EnumFieldListEditor = treenodeEnumDict(node)

            DynamicEditor.EditObject = enumList
            DynamicEditor.LoadObject()
        End If
    End Sub

    Private Sub TlbMainDelete_Click(sender As Object, e As System.EventArgs) Handles TlbMainDelete.Click
        If TreMain.SelectedNode IsNot Nothing Then
            If treenodeEnumDict.ContainsKey(TreMain.SelectedNode) Then
                Dim enumEntry As EnumFieldListEditor = treenodeEnumDict(TreMain.SelectedNode)

                If MessageBox.Show(String.Format(Common.Language.My.Resources.LangResource.DoYouWantToDeleteEnumeration0ThisActionCannotBeUndone, enumEntry.Name), Common.Language.My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                    ' The list leaves the manifest and both maps before its node is removed.
                    ' Removing the node can select another node, which fires AfterSelect and opens
                    ' that list.
                    ManifestMutable.EnumFieldListsMutable.Remove(enumEntry)
                    RemoveHandler enumEntry.PropertyChanged, AddressOf UpdateNodeName
                    treenodeEnumDict.Remove(TreMain.SelectedNode)
                    enumTreenodeDict.Remove(enumEntry)
                    TreMain.SelectedNode.Remove()
                    ' Recording the id keeps TlbMainAddEnum_Click from reusing it.
                    deletedEnumListIds.Add(enumEntry.Id)

                    TlbMainDelete.Enabled = (TreMain.SelectedNode IsNot Nothing)

                    ' The worker runs after the list has left the manifest, so it sees the
                    ' manifest without it and corrects references to the removed list.
                    Dim refIntegrityCheck As New ManifestEnumReferenceIntegrityWorker(ManifestMutable)
                    refIntegrityCheck.CheckAndCorrect()

                    ' After the last list is deleted no node is selected, so the editor is cleared
                    ' rather than left showing the removed list.
                    If TreMain.SelectedNode Is Nothing Then
                        DynamicEditor.ClearObject()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TlbMainAddEnum_Click(sender As Object, e As System.EventArgs) Handles TlbMainAddEnumAddCountryList.Click, TlbMainAddEnumAddEnum.Click
        Dim newEnumList As New EnumFieldListEditor()
        ' Example: with existing ids 1, 2 and 5 and deleted id 7, the new id is 8. With no lists
        ' and no deletions, it is 1.
        Dim allNewIds As List(Of Integer) = ManifestMutable.EnumFieldListsMutable.Select(Function(x) x.Id).ToList()

        allNewIds.AddRange(deletedEnumListIds)

        If allNewIds.Any Then
            newEnumList.Id = allNewIds.Max + 1
        Else
            newEnumList.Id = 1
        End If

        ' Both menu items share this handler, and the sender decides whether the list is
        ' prefilled.
        If sender Is TlbMainAddEnumAddCountryList Then
            InsertDataCountrylist(newEnumList)
        End If

        ' The table name comes from the id, so id 8 gives tbl_enum_8.
        newEnumList.DatabaseTable = String.Format("tbl_enum_{0}", newEnumList.Id)

        ManifestMutable.EnumFieldListsMutable.Add(newEnumList)

        Dim node As TreeNode = AddEnumToTree(newEnumList)

        ' The new node is appended at the end rather than in sorted order. Selecting it opens it
        ' in DynamicEditor.
        TreMain.Nodes.Add(node)

        TreMain.SelectedNode = node

    End Sub

    Private Sub InsertDataCountrylist(enumList As EnumFieldListEditor)
        ' Key 1 holds an empty value, and the countries follow from key 2 in the helper's order,
        ' so with N countries the keys run from 1 to N+1.
        enumList.ItemsMutable.Add(New EnumFieldItemEditor() With {.Key = 1, .Value = String.Empty})
        Dim i As Integer = 2
        For Each c As String In Common.Helpers.CountryList.GetCountryListLocalized
            enumList.ItemsMutable.Add(New EnumFieldItemEditor() With {.Key = i, .Value = c})
            i += 1
        Next
    End Sub

    Private Sub TreMain_KeyDown(sender As Object, e As KeyEventArgs) Handles TreMain.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' The Delete key calls the toolbar handler, so it asks the same confirmation.
            TlbMainDelete_Click(sender, e)
        End If
    End Sub

End Class
