Imports System.ComponentModel
Imports System.Linq
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.UI.Components.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.FilterTree
Imports LanviRio.DAL
Imports LanviRio.UI.ErrorHandling
Imports LanviRio.Export
Imports LanviRio.Printing
Imports LanviRio.UI.Clipboard


Public Class FilterTree
#Region " Events "
    ''' <summary>
    ''' Raised with the loaded entity filter when a query node becomes selected or an already
    ''' selected query node is clicked again, unless Shift is held.
    ''' </summary>
    Public Event AfterEntityFilterClick(ByVal sender As Object, ByVal e As EntityFilterEventArgs)
    ''' <summary>
    ''' Raised when the Right arrow key is pressed on a query node whose entity filter could be
    ''' loaded.
    ''' </summary>
    Public Event AfterEntityFilterRightKey(ByVal sender As Object, ByVal e As EntityFilterEventArgs)
    ''' <summary>
    ''' Raised on double-click of a query node, before OpenPropertiesClick is raised for the same
    ''' filter.
    ''' </summary>
    Public Event AfterEntityFilterDoubleClick(ByVal sender As Object, ByVal e As EntityFilterEventArgs)
    ''' <summary>
    ''' Raised from the properties menu item and from double-click, with a folder loaded from the
    ''' directory repository or a query loaded from the entity filter repository.
    ''' </summary>
    Public Event OpenPropertiesClick(ByVal sender As Object, ByVal e As FilterEventArgs)
    ''' <summary>
    ''' Raised after a new folder or query node has been saved and its parent reloaded.
    ''' </summary>
    Public Event AfterFilterTreeNodeAdded(ByVal sender As Object, ByVal e As FilterTreeNodeEventArgs)
    ''' <summary>
    ''' Raised after a renamed node has been saved; the tree reload is queued and may run after this
    ''' event.
    ''' </summary>
    Public Event AfterFilterTreeNodeRename(ByVal sender As Object, ByVal e As FilterTreeNodeEventArgs)
    ''' <summary>
    ''' Asks the host for the name and conditions of a new query; a handler that leaves Name empty
    ''' or whitespace cancels the creation.
    ''' </summary>
    Public Event CreateNewEntityFilter(ByVal sender As Object, ByVal e As NewEntityFilterEventArgs)
#End Region

#Region " Private Fields "
    ''' <summary>
    ''' Top node of the tree; it has no FilterTreeNode in its Tag, so code tells it apart by
    ''' identity or by having no Parent.
    ''' </summary>
    Private rootNode As TreeNode
    ''' <summary>
    ''' Menu text as loaded from resources, kept as a format string so {0} can be refilled with
    ''' "Folder" or "Filter" each time the menu opens.
    ''' </summary>
    Private openPropertiesRawText As String
    ''' <summary>
    ''' Created on the first Print drop-down opening and reused afterwards.
    ''' </summary>
    Private printContextMenu As PrintingContextMenu
    Private exportContextMenu As ExportContextMenu
    Private clipboardContextMenu As Clipboard.ClipboardContextMenu
#End Region

#Region " Constructor "
    ''' <summary>
    ''' The root is built here with only a placeholder child, so no repository access happens until
    ''' the root is first expanded, by which time Manifest must be set.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        CmsFilter.Font = FontSizePercentageHelper.AdjustFont(CmsFilter.Font)
        CmsFilterOpenProperties.Font = FontSizePercentageHelper.AdjustFont(CmsFilterOpenProperties.Font)

        Using gr As Graphics = CreateGraphics()
            ' The menu and both image lists are scaled with the same Graphics, so icons in the tree
            ' and in the menu match the display scaling.
            ImageScalingHelper.ScaleContextMenuStrip(CmsFilter, gr)
            ImageScalingHelper.ScaleImageList(ImgFilterMaster, ImgFilterSlave, gr)
        End Using

        ' Captured before any Opening handler overwrites the Text with a formatted value.
        openPropertiesRawText = CmsFilterOpenProperties.Text

        ' Only BeforeExpand is attached here; the AfterExpand and AfterCollapse handlers that
        ' persist expanded state are attached by the first BeforeExpand call.
        AddHandler TreFilters.BeforeExpand, AddressOf TreFilters_BeforeExpand

        LoadNodeRoot(False)
    End Sub
#End Region

#Region " Public Fields "
    ''' <summary>
    ''' Passed on to the move dialog opened from the Change Parent menu item.
    ''' </summary>
    Public Property ShowDirtyDataConfirmation As Boolean = False
    Public Property Manifest As Domain.Manifest.IManifest
    ''' <summary>
    ''' While non-zero, the tree lists only folders, leaves out the node with this Id, and the
    ''' context menu is not prepared when it opens.
    ''' </summary>
    Public Property MoveFilterNodeId As Integer

    Private _IsReadOnly As Boolean
    ''' <summary>
    ''' Set only through LoadNodeRoot; while true, labels cannot be edited, no context menu is
    ''' attached, and expanded state is not saved.
    ''' </summary>
    Public ReadOnly Property IsReadOnly As Boolean
        Get
            Return _IsReadOnly
        End Get
    End Property
#End Region

#Region " Event Handlers "
    Private Sub OnAfterEntityFilterClick(ByVal filter As EntityFilter)
        RaiseEvent AfterEntityFilterClick(Me, New EntityFilterEventArgs(filter))
    End Sub

    Private Sub OnAfterEntityFilterRightKey(ByVal filter As EntityFilter)
        RaiseEvent AfterEntityFilterRightKey(Me, New EntityFilterEventArgs(filter))
    End Sub

    Private Sub OnAfterEntityFilterDoubleClick(ByVal filter As EntityFilter)
        RaiseEvent AfterEntityFilterDoubleClick(Me, New EntityFilterEventArgs(filter))
    End Sub

    Private Sub OnAfterFilterTreeNodeAdded(ByVal filter As FilterTreeNode)
        RaiseEvent AfterFilterTreeNodeAdded(Me, New FilterTreeNodeEventArgs(filter))
    End Sub

    Private Sub OnOpenPropertiesClick(ByVal filter As Domain.Filter.Filter)
        RaiseEvent OpenPropertiesClick(Me, New FilterEventArgs(filter))
    End Sub

    Private Sub OnAfterFilterTreeNodeRename(ByVal filter As FilterTreeNode)
        RaiseEvent AfterFilterTreeNodeRename(Me, New FilterTreeNodeEventArgs(filter))
    End Sub

#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Rebuilds the tree from scratch: every loaded node is discarded and only the root with a
    ''' placeholder remains, so children are fetched again on the next expansion.
    ''' </summary>
    Public Sub LoadNodeRoot(IsReadOnly As Boolean)
        TreFilters.Nodes.Clear()
        _IsReadOnly = IsReadOnly

        UpdateReadOnlyState()

        rootNode = New TreeNode(LangResource.SearchQueries, 0, 0)
        If Not IsReadOnly Then
            rootNode.ContextMenuStrip = CmsFilter
        End If
        ' The empty placeholder gives the root an expand glyph without loading its children.
        Me.AddDummyNode(rootNode)
        TreFilters.Nodes.Add(rootNode)
    End Sub

    ''' <summary>
    ''' Expanding fires BeforeExpand, which loads the root's children from the repository.
    ''' </summary>
    Public Sub ExpandNodeRoot()
        If rootNode IsNot Nothing Then
            rootNode.Expand()
        End If
    End Sub

    Public Sub LoadNodeChilds()
        LoadNodeChilds(rootNode)
    End Sub

    ''' <summary>
    ''' Replaces the children of parentNode with the current repository content and recurses into
    ''' folders stored as expanded, keeping the selection when the selected node is among the
    ''' reloaded ones.
    ''' </summary>
    Public Sub LoadNodeChilds(parentNode As TreeNode)
        If (Me.Manifest Is Nothing) Then
            Throw New ArgumentException("Manifest cannot be nothing")
        End If

        ' Recursive calls for expanded subfolders nest further BeginUpdate/EndUpdate pairs, so the
        ' tree repaints only once at the end.
        TreFilters.BeginUpdate()

        ' remember currently selected node from treeview
        Dim selectedNodeId As Integer = 0
        Dim selectedNode As TreeNode = Nothing

        If TreFilters.SelectedNode IsNot Nothing AndAlso TreFilters.SelectedNode IsNot rootNode Then
            ' The selection is kept by Id because GetChildNodes discards the old TreeNode objects;
            ' the new node with the same Id is selected again below.
            selectedNodeId = CType(TreFilters.SelectedNode.Tag, FilterTreeNode).Id
        End If

        ' This call also clears the existing children of parentNode, placeholder included.
        Dim children As IEnumerable(Of FilterTreeNode) = Me.GetChildNodes(parentNode)

        If children IsNot Nothing AndAlso children.Any Then

            For Each node As FilterTreeNode In children
                ' And binds tighter than Or here, so a node is skipped if it is the node being
                ' moved, or if move mode is on and it is not a folder; e.g. with MoveFilterNodeId
                ' 7, node 7 and every query are left out.
                If (node.Id = Me.MoveFilterNodeId) Or (Me.MoveFilterNodeId <> 0) And Not (node.Type = Filter.FilterType.Directory) Then
                    Continue For
                End If

                Dim treeNode As New TreeNode(node.Name)

                Select Case node.Type
                    Case Filter.FilterType.Directory
                        treeNode.SelectedImageIndex = 2
                        treeNode.ImageIndex = 2
                    Case Filter.FilterType.Filter
                        treeNode.SelectedImageIndex = 1
                        treeNode.ImageIndex = 1
                End Select

                treeNode.Tag = node
                If Not IsReadOnly Then
                    treeNode.ContextMenuStrip = CmsFilter
                End If

                ' Folders stored as expanded are filled at once; others get a placeholder so they
                ' can be expanded later, and childless nodes get no expand glyph.
                If node.HasChilds Then
                    If node.IsExpanded Then
                        Me.LoadNodeChilds(treeNode)
                    Else
                        Me.AddDummyNode(treeNode)
                    End If
                End If

                parentNode.Nodes.Add(treeNode)

                If node.Id = selectedNodeId Then
                    selectedNode = treeNode
                End If
            Next

            ' Even when only a placeholder existed, the parent ends up open after its children
            ' have been loaded.
            parentNode.Expand()

            ' set selected node to previously selected node
            If selectedNodeId <> 0 AndAlso selectedNode IsNot Nothing Then
                TreFilters.SelectedNode = selectedNode
            End If
        End If

        TreFilters.EndUpdate()
    End Sub

    ''' <summary>
    ''' Finds the tree node showing this filter and reloads its parent so the name and icon shown
    ''' match the repository; a filter whose node has not been loaded yet is not found and nothing
    ''' happens.
    ''' </summary>
    Sub RefreshFilter(filter As Filter)
        Dim containsNode As TreeNode = Nothing
        For Each i As TreeNode In TreFilters.Nodes
            containsNode = Me.TreenodeContainsFilter(i, filter)
        Next
        If containsNode IsNot Nothing Then
            If containsNode.Parent IsNot Nothing Then
                Me.LoadNodeChilds(containsNode.Parent)
            End If
        End If
    End Sub

    Private Sub UpdateReadOnlyState()
        If _IsReadOnly Then
            TreFilters.LabelEdit = False
        Else
            TreFilters.LabelEdit = True
        End If
    End Sub

    ''' <summary>
    ''' Depth-first search by Id that returns the first match; placeholders and the root are skipped
    ''' because their Tag is not a FilterTreeNode.
    ''' </summary>
    Private Function TreenodeContainsFilter(treeNode As TreeNode, filter As Filter) As TreeNode
        Dim containsNode As TreeNode = Nothing
        If TypeOf treeNode.Tag Is FilterTreeNode Then
            If CType(treeNode.Tag, FilterTreeNode).Id = filter.Id Then
                containsNode = treeNode
            End If
        End If

        If (containsNode Is Nothing) And (treeNode.Nodes.Count > 0) Then
            For Each i As TreeNode In treeNode.Nodes
                containsNode = TreenodeContainsFilter(i, filter)
                If containsNode IsNot Nothing Then
                    Exit For
                End If
            Next
        End If

        Return containsNode
    End Function
#End Region

#Region " Private Methods "
    ''' <summary>
    ''' The root loads top-level nodes with GetByRoot; any other node loads the children of the
    ''' FilterTreeNode in its Tag with GetByParent.
    ''' </summary>
    Private Function GetChildNodes(parentNode As TreeNode) As IEnumerable(Of FilterTreeNode)
        If parentNode Is rootNode Then
            Me.rootNode.Nodes.Clear()
            Return Factory.GetFilterTreeNodeRepositoryInstance(Manifest).GetByRoot()
        Else
            parentNode.Nodes.Clear()
            Return Factory.GetFilterTreeNodeRepositoryInstance(Manifest).GetByParent(CType(parentNode.Tag, FilterTreeNode))
        End If
    End Function

    Private Sub AddDummyNode(ByVal parent As TreeNode)
        ' add an empty TreeNode to the parent.. to mark parent as expandable
        parent.Nodes.Add(New TreeNode())
    End Sub

    ''' <summary>
    ''' Runs on every expansion, so a folder's children are reloaded each time it is opened, not
    ''' only when a placeholder is present.
    ''' </summary>
    Private Sub TreFilters_BeforeExpand(sender As Object, e As System.Windows.Forms.TreeViewCancelEventArgs)
        ' Remove the BeforeExpand event handler
        RemoveHandler TreFilters.BeforeExpand, AddressOf TreFilters_BeforeExpand

        ' Remove the AfterExpand and AfterCollapse event handlers
        RemoveHandler TreFilters.AfterExpand, AddressOf TreFilters_AfterExpand
        ' LoadNodeChilds expands nodes itself; with these handlers detached, those expansions
        ' neither re-enter this handler nor save expanded state for folders that are only being
        ' rebuilt.
        RemoveHandler TreFilters.AfterCollapse, AddressOf TreFilters_AfterCollapse

        Try
            ' Load child nodes
            LoadNodeChilds(e.Node)
        Finally
            ' Re-attach the BeforeExpand event handler
            AddHandler TreFilters.BeforeExpand, AddressOf TreFilters_BeforeExpand

            ' Re-attach the AfterExpand and AfterCollapse event handlers
            AddHandler TreFilters.AfterExpand, AddressOf TreFilters_AfterExpand
            ' RemoveHandler of a delegate that was never added does nothing, so the first expansion is
            ' what turns on expanded-state saving.
            AddHandler TreFilters.AfterCollapse, AddressOf TreFilters_AfterCollapse
        End Try
    End Sub
#End Region

#Region " Treeview Events "
    Private Sub AfterLabelEdit(sender As Object, e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreFilters.AfterLabelEdit
        ' Label is Nothing when the user cancels or leaves the text unchanged; the root has no
        ' FilterTreeNode and can never be renamed.
        If String.IsNullOrEmpty(e.Label) Or e.Node.Parent Is Nothing Then
            e.CancelEdit = True
        Else
            Dim newName As String = e.Label

            ' Names are capped at 259 characters: a 300-character label is saved as its first 259
            ' characters.
            If e.Label.Length > 259 Then
                newName = e.Label.Substring(0, 259)
            End If

            Dim n As FilterTreeNode = CType(e.Node.Tag, FilterTreeNode)

            n.Name = newName

            Factory.GetFilterTreeNodeRepositoryInstance(Manifest).Save(n)
            e.CancelEdit = False

            ' The reload is queued to run after this handler returns and the TreeView has applied
            ' the label; reloading now would clear the very node being edited.
            TreFilters.BeginInvoke(New MethodInvoker(Sub() LoadNodeChilds(e.Node.Parent)))
            OnAfterFilterTreeNodeRename(n)
        End If
    End Sub

    ''' <summary>
    ''' Blocks editing of the root and of query nodes whose entity filter can no longer be loaded;
    ''' folders can always be renamed.
    ''' </summary>
    Private Sub BeforeLabelEdit(sender As Object, e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreFilters.BeforeLabelEdit
        If e.Node.Parent Is Nothing Then
            e.CancelEdit = True
        Else
            ' Check if the node being edited still exists in the database
            If TypeOf e.Node.Tag Is FilterTreeNode Then
                Dim filterNode = CType(e.Node.Tag, FilterTreeNode)
                ' Check whether filter node is a filter (not a directs folder)
                If filterNode.Type = Filter.FilterType.Filter Then
                    Dim filterRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(Manifest)
                    Dim ex As Exception = Nothing
                    Dim myFilter = filterRepo.TryGetBy(filterNode.Id, ex)
                    If myFilter Is Nothing Then
                        e.CancelEdit = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking the node that is already selected raises no AfterSelect, so it is called here to
    ''' raise AfterEntityFilterClick again.
    ''' </summary>
    Private Sub TreFilters_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreFilters.MouseDown
        Dim n As TreeNode = TreFilters.GetNodeAt(e.X, e.Y)
        If n IsNot Nothing Then
            If n Is TreFilters.SelectedNode Then
                TreFilters_AfterSelect(Me, New TreeViewEventArgs(n))
            End If

            ' Right-clicking moves the selection first, because the context menu's Opening handler
            ' works on SelectedNode.
            If ((e.Button = Windows.Forms.MouseButtons.Right)) And (Not (n Is TreFilters.SelectedNode)) Then
                TreFilters.SelectedNode = n
            End If
        End If
    End Sub
#End Region

#Region " ContextMenu Events "
    Private Sub CmsFilterDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmsFilterDelete.Click
        ' CmsFilter.Tag holds the node that was selected when the menu opened.
        Dim treeNode As TreeNode = CType(CmsFilter.Tag, TreeNode)
        If (treeNode.Parent IsNot Nothing) AndAlso (Not IsReadOnly) Then
            Dim filterNode = CType(treeNode.Tag, FilterTreeNode)
            If MessageBox.Show(String.Format(LangResource.DoYouWantToDeleteFilter0, filterNode.Name), LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' The parent is taken before deleting so it can be reloaded without the removed
                ' node.
                Dim parent As TreeNode = treeNode.Parent
                Factory.GetFilterTreeNodeRepositoryInstance(Manifest).Delete(filterNode)
                LoadNodeChilds(parent)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Before each opening, shows or hides and enables the items for the selected node: the root
    ''' offers only the add items, a folder adds folders and queries, and a query offers export,
    ''' print and clipboard.
    ''' </summary>
    Private Sub CmsFilter_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CmsFilter.Opening
        Dim activeNode As TreeNode = TreFilters.SelectedNode
        ' In move mode nothing is adjusted and Tag keeps its previous value.
        If activeNode IsNot Nothing AndAlso Me.MoveFilterNodeId = 0 Then
            Dim isRootNode As Boolean = (activeNode.Parent Is Nothing)

            Dim filterNode As FilterTreeNode

            CmsFilterDelete.Visible = Not isRootNode
            CmsFilterRename.Visible = Not isRootNode
            CmsFilterChangeParent.Visible = Not isRootNode

            If isRootNode Then
                CmsFilterOpenProperties.Enabled = False
                CmsFilterSep2.Visible = False
                CmsFiltersAddFolder.Visible = True
                CmsFiltersAddFilter.Visible = True
                CmsFilterSep3.Visible = False
                CmsFilterExport.Visible = False
                CmsFilterPrint.Visible = False
                CmsFilterClipboard.Visible = False

                CmsFilterOpenProperties.Text = String.Format(openPropertiesRawText, LangResource.Folder)
                CmsFilterOpenProperties.Image = My.Resources.BitmapResource.folder
            Else
                filterNode = CType(activeNode.Tag, FilterTreeNode)
                CmsFilterOpenProperties.Enabled = True

                If filterNode.Type = Filter.FilterType.Directory Then
                    CmsFilterOpenProperties.Text = String.Format(openPropertiesRawText, LangResource.Folder)
                    CmsFilterOpenProperties.Image = My.Resources.BitmapResource.folder
                Else
                    CmsFilterOpenProperties.Text = String.Format(openPropertiesRawText, LangResource.Filter)
                    CmsFilterOpenProperties.Image = My.Resources.BitmapResource.filter
                End If

                CmsFilterSep2.Visible = filterNode.Type = Filter.FilterType.Directory
                CmsFiltersAddFolder.Visible = filterNode.Type = Filter.FilterType.Directory
                CmsFiltersAddFilter.Visible = filterNode.Type = Filter.FilterType.Directory
                CmsFilterSep3.Visible = filterNode.Type = Filter.FilterType.Filter
                CmsFilterExport.Visible = filterNode.Type = Filter.FilterType.Filter
                CmsFilterPrint.Visible = filterNode.Type = Filter.FilterType.Filter
                CmsFilterClipboard.Visible = filterNode.Type = Filter.FilterType.Filter

                If filterNode.Type = Filter.FilterType.Filter Then
                    Dim filterRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(Manifest)
                    Dim ex As Exception = Nothing
                    ' The repository lookup decides whether a query can still be opened, exported,
                    ' printed, copied, renamed or moved.
                    Dim myFilter As EntityFilter = filterRepo.TryGetBy(filterNode.Id, ex)
                    Dim filterExists As Boolean = (myFilter IsNot Nothing)
                    CmsFilterOpenProperties.Enabled = filterExists
                    CmsFilterExport.Enabled = filterExists
                    CmsFilterPrint.Enabled = filterExists
                    CmsFilterClipboard.Enabled = filterExists
                    CmsFilterRename.Enabled = filterExists
                    CmsFilterChangeParent.Enabled = filterExists
                Else
                    CmsFilterOpenProperties.Enabled = True
                    CmsFilterExport.Enabled = True
                    CmsFilterPrint.Enabled = True
                    CmsFilterClipboard.Enabled = True
                    CmsFilterRename.Enabled = True
                    CmsFilterChangeParent.Enabled = True
                End If
            End If

            ' Stored so click handlers act on this node even if the selection changes while the
            ' menu is open.
            CmsFilter.Tag = activeNode
        End If
    End Sub

    Public Sub AddNewFolderAtRoot()
        AddNewTreeNode(rootNode, Filter.FilterType.Directory)
    End Sub

    Public Sub AddNewFilterAtRoot()
        AddNewTreeNode(rootNode, Filter.FilterType.Filter)
    End Sub

    Private Sub CmsFiltersAddFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmsFiltersAddFolder.Click
        Dim treeNode As TreeNode = TreFilters.SelectedNode
        AddNewTreeNode(treeNode, Filter.FilterType.Directory)
    End Sub

    Private Sub CmsFiltersAddFilter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmsFiltersAddFilter.Click
        Dim treeNode As TreeNode = TreFilters.SelectedNode
        AddNewTreeNode(treeNode, Filter.FilterType.Filter)
    End Sub

    ''' <summary>
    ''' Creates a folder or query under treeNode, which must be the root or a folder; a name that is
    ''' empty or only whitespace cancels without saving.
    ''' </summary>
    Private Sub AddNewTreeNode(treeNode As TreeNode, type As Filter.FilterType)
        If (treeNode IsNot Nothing) AndAlso (Not IsReadOnly) Then
            Dim isRootNode As Boolean = treeNode.Parent Is Nothing
            Dim filterNode As FilterTreeNode
            ' The root's Tag holds no FilterTreeNode, so filterNode is Nothing there; OrElse below
            ' keeps its Type from being read in that case.
            filterNode = CType(treeNode.Tag, FilterTreeNode)
            If isRootNode OrElse (filterNode.Type = Filter.FilterType.Directory) Then
                Dim name As String = Nothing

                Dim conditionContainer As ConditionContainer = Nothing

                Select Case type
                    Case Filter.FilterType.Directory
                        ' InputBox returns an empty string when cancelled, which the name check
                        ' below treats as cancellation.
                        name = InputBox(LangResource.EnterNameOfNewFolder, LangResource.NewFolderTitle, LangResource.NewFolderDefaultName)
                    Case Filter.FilterType.Filter
                        Dim e2 = New NewEntityFilterEventArgs()
                        RaiseEvent CreateNewEntityFilter(Me, e2)
                        name = e2.Name
                        conditionContainer = e2.ConditionContainer
                    Case Else
                        Throw New Exception("FilterType unhandled")
                End Select

                If name <> String.Empty And Not String.IsNullOrWhiteSpace(name) Then

                    ' Same 259-character cap as for renaming.
                    If name.Length > 259 Then
                        name = name.Substring(0, 259)
                    End If

                    Dim n As New FilterTreeNode(type, 0)
                    n.Name = name
                    If isRootNode Then
                        ' Parent Id 0 places the node at the top level, under the root.
                        n.ParentId = 0
                    Else
                        filterNode = CType(treeNode.Tag, FilterTreeNode)
                        n.ParentId = filterNode.Id
                    End If

                    Factory.GetFilterTreeNodeRepositoryInstance(Manifest).Save(n)
                    If type = Filter.FilterType.Filter Then
                        Dim filterRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(Manifest)
                        ' Relies on Save having given n its stored Id; the matching entity filter
                        ' is loaded only to attach the conditions supplied by the
                        ' CreateNewEntityFilter handler.
                        Dim myFilter As EntityFilter = filterRepo.GetBy(n.Id)
                        If conditionContainer IsNot Nothing Then
                            myFilter.ConditionRoot = conditionContainer
                            filterRepo.Save(myFilter)
                        End If
                    End If

                    ' Expanding fires BeforeExpand, which loads the children, and AfterExpand,
                    ' which saves the folder as expanded, so the parent reload below rebuilds this
                    ' folder open with the new node.
                    If treeNode.Nodes.Count = 0 Then
                        Me.AddDummyNode(treeNode)
                        treeNode.Expand()
                    ElseIf treeNode.Nodes.Count > 0 And Not treeNode.IsExpanded Then
                        treeNode.Expand()
                    End If

                    If isRootNode Then
                        Me.LoadNodeChilds(rootNode)
                    Else
                        Me.LoadNodeChilds(treeNode.Parent)
                    End If

                    OnAfterFilterTreeNodeAdded(n)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' With Shift held, selecting a node raises no click event.
    ''' </summary>
    Private Sub TreFilters_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreFilters.AfterSelect
        If Not My.Computer.Keyboard.ShiftKeyDown Then
            Dim f As EntityFilter = GetSelectedEntityFilter(TreFilters.SelectedNode)

            If f IsNot Nothing Then
                OnAfterEntityFilterClick(f)
            End If
        End If
    End Sub

    Function GetSelectedEntityFilter() As EntityFilter
        Return GetSelectedEntityFilter(TreFilters.SelectedNode)
    End Function

    ''' <summary>
    ''' Returns the entity filter behind a query node, or Nothing for the root, folders and
    ''' placeholders; if loading fails, an error is shown, deleting the broken query is offered, and
    ''' the result of the failed load is still returned.
    ''' </summary>
    Function GetSelectedEntityFilter(n As TreeNode) As EntityFilter
        If n.Parent IsNot Nothing AndAlso TypeOf n.Tag Is FilterTreeNode Then
            Dim filterNode As FilterTreeNode
            filterNode = CType(n.Tag, FilterTreeNode)

            If filterNode.Type = Filter.FilterType.Filter Then
                Dim filterRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(Manifest)
                Dim ex As Exception = Nothing
                Dim myFilter = filterRepo.TryGetBy(filterNode.Id, ex)
                If ex IsNot Nothing Then
                    ErrorLogging.ShowDialogNonCritical(ex)
                    Dim result As DialogResult = MessageBox.Show(String.Format(LangResource.AnErrorOccuredDuringLoadingOfFilter0DoYouWantToDeleteTheBrokenFilter, filterNode.Name), LangResource._Error, MessageBoxButtons.YesNo, MessageBoxIcon.Error)
                    If result = Windows.Forms.DialogResult.Yes Then
                        Factory.GetFilterTreeNodeRepositoryInstance(Manifest).Delete(filterNode)
                        ' The parent is reloaded so the deleted node disappears.
                        Me.LoadNodeChilds(n.Parent)
                    End If
                End If
                Return myFilter
            End If

        End If

        Return Nothing
    End Function

    Private Sub TreFilters_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        UpdateExpandedState(e.Node, True)
    End Sub

    Private Sub TreFilters_AfterCollapse(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        UpdateExpandedState(e.Node, False)
    End Sub

    ''' <summary>
    ''' Saves the expanded flag of folders only, so LoadNodeChilds can reopen them the next time the
    ''' tree is built.
    ''' </summary>
    Private Sub UpdateExpandedState(node As TreeNode, isExpanded As Boolean)
        'only update expanded state if we are not readonly
        If (Not IsReadOnly) AndAlso (node.Parent IsNot Nothing) AndAlso (TypeOf node.Tag Is FilterTreeNode) Then
            'also only update expanded state, if the filter is a directory
            Dim filterNode As FilterTreeNode = CType(node.Tag, FilterTreeNode)
            If filterNode.Type = Filter.FilterType.Directory Then
                filterNode.IsExpanded = isExpanded
                Factory.GetFilterTreeNodeRepositoryInstance(Manifest).Save(filterNode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the node stored in CmsFilter.Tag when the menu opened; nothing is raised for the root
    ''' or when the filter cannot be loaded.
    ''' </summary>
    Private Sub CmsFilterOpenProperties_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmsFilterOpenProperties.Click
        Dim treeNode As TreeNode = CType(CmsFilter.Tag, TreeNode)

        If (treeNode.Parent IsNot Nothing) AndAlso (TypeOf treeNode.Tag Is FilterTreeNode) Then
            Dim filterNode As FilterTreeNode = CType(treeNode.Tag, FilterTreeNode)

            Dim filter As Filter = Nothing
            If filterNode.Type = Filter.FilterType.Directory Then
                filter = Factory.GetFilterDirectoryRepositoryInstance(Manifest).GetBy(filterNode.Id)
            ElseIf filterNode.Type = Filter.FilterType.Filter Then
                Dim filterRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(Manifest)
                Dim ex As Exception = Nothing
                filter = filterRepo.TryGetBy(filterNode.Id, ex)
            End If

            If filter IsNot Nothing Then
                OnOpenPropertiesClick(filter)
            End If
        End If

    End Sub

    ''' <summary>
    ''' A double-clicked query raises AfterEntityFilterDoubleClick and then OpenPropertiesClick; a
    ''' folder raises only OpenPropertiesClick.
    ''' </summary>
    Private Sub TreFilters_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles TreFilters.DoubleClick
        Dim filterNode As FilterTreeNode = GetSelectedFilterNodeOrDefault()

        If (filterNode IsNot Nothing) Then

            Dim filter As Filter = Nothing
            If filterNode.Type = Filter.FilterType.Directory Then
                filter = Factory.GetFilterDirectoryRepositoryInstance(Manifest).GetBy(filterNode.Id)
            ElseIf filterNode.Type = Filter.FilterType.Filter Then
                Dim filterRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(Manifest)
                Dim ex As Exception = Nothing
                filter = filterRepo.TryGetBy(filterNode.Id, ex)
                If filter IsNot Nothing Then
                    Me.OnAfterEntityFilterDoubleClick(CType(filter, EntityFilter))
                End If
            End If

            If filter IsNot Nothing Then
                OnOpenPropertiesClick(filter)
            End If
        End If
    End Sub

    ''' <summary>
    ''' BeginEdit goes through BeforeLabelEdit and AfterLabelEdit, which check and save the name.
    ''' </summary>
    Private Sub CmsFilterRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmsFilterRename.Click
        If TreFilters.SelectedNode IsNot Nothing Then
            TreFilters.SelectedNode.BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for no selection, for the root, and for nodes without a FilterTreeNode.
    ''' </summary>
    Private Function GetSelectedFilterNodeOrDefault() As FilterTreeNode
        Dim filterNode As FilterTreeNode = Nothing
        If TreFilters.SelectedNode IsNot Nothing AndAlso TreFilters.SelectedNode.Parent IsNot Nothing Then
            If TypeOf TreFilters.SelectedNode.Tag Is FilterTreeNode Then
                filterNode = CType(TreFilters.SelectedNode.Tag, FilterTreeNode)
            End If
        End If
        Return filterNode
    End Function

    Private Sub CmsFilterChangeParent_Click(sender As Object, e As EventArgs) Handles CmsFilterChangeParent.Click
        Dim filterNode As FilterTreeNode = GetSelectedFilterNodeOrDefault()

        If filterNode IsNot Nothing Then
            Using f As New FrmFilterTreeMove(Manifest, filterNode)
                f.ShowDirtyDataConfirmation = ShowDirtyDataConfirmation
                Dim dlg As DialogResult = f.ShowDialog()
                If dlg = Windows.Forms.DialogResult.OK Then
                    Dim filterNodeRepository = Factory.GetFilterTreeNodeRepositoryInstance(Manifest)
                    filterNode.ParentId = f.NewParentId
                    filterNodeRepository.Save(filterNode)
                    ' The whole tree is rebuilt because the node may have moved to any folder;
                    ' folders saved as expanded open again as the root is expanded.
                    Me.LoadNodeRoot(Me.IsReadOnly)
                    Me.ExpandNodeRoot()
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Shared by the Export, Print and Clipboard drop-downs, with sender picking which menu to
    ''' prepare; each menu is built once, and its EntitiesAction is replaced on every opening so it
    ''' reads the entities of the query selected now.
    ''' </summary>
    Private Sub CmsFilterPrint_DropDownOpening(sender As Object, e As EventArgs) Handles CmsFilterPrint.DropDownOpening, CmsFilterExport.DropDownOpening, CmsFilterClipboard.DropDownOpening
        Dim filterNode As FilterTreeNode = GetSelectedFilterNodeOrDefault()
        If filterNode IsNot Nothing AndAlso filterNode.Type = Filter.FilterType.Filter Then
            Dim filterRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(Manifest)
            Dim ex As Exception = Nothing
            Dim dbFilter As EntityFilter = filterRepo.TryGetBy(filterNode.Id, ex)
            Dim db As IEntityRepository = Factory.GetEntityRepositoryInstance(Manifest, Manifest.EntityType)

            If sender Is CmsFilterExport Then
                If exportContextMenu Is Nothing Then
                    exportContextMenu = New ExportContextMenu(Manifest)
                    exportContextMenu.DefaultColumns = Me.Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection().ToStaticColumnCollection()
                    CmsFilterExport.SetDropDownWithScaling(exportContextMenu)
                End If

                exportContextMenu.EntitiesAction = Function()
                                                       ' The query runs only when the menu needs the
                                                       ' entities, not when the drop-down opens.
                                                       Return db.GetBy(dbFilter, -1).Entities
                                                   End Function
            End If

            If sender Is CmsFilterPrint Then
                If printContextMenu Is Nothing Then
                    printContextMenu = New PrintingContextMenu(Manifest)
                    printContextMenu.DefaultColumns = Me.Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection().ToStaticColumnCollection()
                    CmsFilterPrint.SetDropDownWithScaling(printContextMenu)
                End If

                printContextMenu.EntitiesAction = Function()
                                                      Return db.GetBy(dbFilter, -1).Entities
                                                  End Function
            End If

            If sender Is CmsFilterClipboard Then
                If clipboardContextMenu Is Nothing Then
                    clipboardContextMenu = New ClipboardContextMenu(Manifest)
                    clipboardContextMenu.EnableSummaryButtons = False
                    CmsFilterClipboard.SetDropDownWithScaling(clipboardContextMenu)
                End If

                ' The clipboard menu takes its columns from the saved query, whereas export and
                ' print use the default entity columns set when they are created.
                clipboardContextMenu.ViewColumns = dbFilter.Columns.ColumnsList
                clipboardContextMenu.EntitiesAction = Function()
                                                      Return db.GetBy(dbFilter, -1).Entities
                                                      End Function

            End If
        End If
    End Sub

    ''' <summary>
    ''' GetSelectedEntityFilter may show the load-error dialog and offer to delete a broken query
    ''' before the event is raised.
    ''' </summary>
    Private Sub TreFilters_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreFilters.KeyDown
        If (e.KeyCode = System.Windows.Forms.Keys.Right) Then
            Dim q = GetSelectedEntityFilter()
            If (q IsNot Nothing) Then
                OnAfterEntityFilterRightKey(q)
            End If
        End If
    End Sub
#End Region
End Class
