Imports System.Drawing
Imports System.Windows.Forms
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.UI.Editor.Toolbar
Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain

''' <summary>
''' Keeps a tree of toolbar controls (root nodes) and their toolbar items (child nodes) in step with
''' the manifest's MainFormToolbarItemsMutable list, and sends the selected entry to DynamicEditor
''' for editing. Four dictionaries map each tree node to its editor object and back. LoadItems fills
''' them; the add, move and delete handlers change the manifest, the dictionaries and the tree
''' together; ClearObject empties them. Tree order mirrors ascending Order values, so every move
''' changes Order numbers and node positions in the same step. Selecting a node runs
''' AfterNodeSelect, which opens the properties and enables the move buttons from the entry's
''' position, and MoveItem relies on those enabled states to stay inside its lists.
''' </summary>
Public Class CntMainFormToolbarItems
    ''' <summary>
    ''' Node-to-control map, used to find the control behind a selected root node; its reverse below
    ''' lets a control's PropertyChanged or deletion find its node. Both are rebuilt by LoadItems
    ''' and set to Nothing by ClearObject.
    ''' </summary>
    Private treenodeToolbarControlDict As Dictionary(Of TreeNode, IToolbarControlDefinitionEditor)
    Private toolbarControlTreenodeDict As Dictionary(Of IToolbarControlDefinitionEditor, TreeNode)
    ''' <summary>
    ''' Same pairing for toolbar items, which are always child nodes; a node is a key in at most one
    ''' of the two node-keyed maps, and that is how the handlers tell a root from a child.
    ''' </summary>
    Private treenodeToolbarItemDict As Dictionary(Of TreeNode, IBaseToolbarItemDefinitionEditor)
    Private toolbarItemTreenodeDict As Dictionary(Of IBaseToolbarItemDefinitionEditor, TreeNode)
    ''' <summary>
    ''' After the designer setup, the toolbar font goes through the shared percentage helper, and a
    ''' Graphics from this control is handed to the scaling helpers for the toolbar and for the two
    ''' tree image lists.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        TlbMain.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        Dim g As Graphics = Me.CreateGraphics()
        LanviRio.Common.Helpers.ImageScalingHelper.ScaleToolStrip(TlbMain, g)
        LanviRio.Common.Helpers.ImageScalingHelper.ScaleImageList(ImgTreeview, ImgTreeviewScaled, g)
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Manifest whose MainFormToolbarItemsMutable list is shown and changed; LoadItems shows
    ''' nothing while it is Nothing.
    ''' </summary>
    Public Property ManifestMutable As ManifestEditor
    ''' <summary>
    ''' Property editor that receives the selected control or item; every selection change writes to
    ''' it, so it must be set before any node is selected, including the first one that LoadItems
    ''' selects.
    ''' </summary>
    Public Property DynamicEditor As CntDynamicEditor
    ''' <summary>
    ''' Declared without Overrides, so it hides Control.PreferredSize: read through this class it
    ''' reports the toolbar strip's preferred size, read through a Control reference it reports the
    ''' base value.
    ''' </summary>
    Public ReadOnly Property PreferredSize As Size
        Get
            Return TlbMain.PreferredSize
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the whole tree from the manifest: each control in ascending Order becomes a root
    ''' node, and its items, also in ascending Order, become its children. The image lists and the
    ''' four maps are recreated, because every node appends its own image and takes the list count
    ''' at that moment as its index.
    ''' </summary>
    Public Sub LoadItems()
        'Clear
        ' Under Mono, clearing the nodes while one is selected selects another one and raises
        ' AfterSelect on the maps being rebuilt; no selection, no event.
        TreMain.SelectedNode = Nothing
        TreMain.Nodes.Clear()
        ' With no manifest the tree stays empty and the maps keep their previous value, which is
        ' Nothing after ClearObject.
        If ManifestMutable IsNot Nothing Then
            'Begin Update
            TreMain.BeginUpdate()
            'Clear
            ImgTreeview.Images.Clear()
            ImgTreeviewScaled.Images.Clear()
            ' The objects of the previous load are no longer watched, so a reload does not
            ' subscribe them a second time.
            DetachHandlers()
            treenodeToolbarControlDict = New Dictionary(Of TreeNode, IToolbarControlDefinitionEditor)()
            toolbarControlTreenodeDict = New Dictionary(Of IToolbarControlDefinitionEditor, TreeNode)()
            treenodeToolbarItemDict = New Dictionary(Of TreeNode, IBaseToolbarItemDefinitionEditor)()
            toolbarItemTreenodeDict = New Dictionary(Of IBaseToolbarItemDefinitionEditor, TreeNode)()
            'Add the toolbar item objects
            For Each toolbarControl As IToolbarControlDefinitionEditor In ManifestMutable.MainFormToolbarItemsMutable.OrderBy(Function(x) x.Order)
                ' The control's node is only created here; it is attached as a root after the
                ' loop.
                Dim toolbarControlTreenode As TreeNode = AddToolbarControlToTree(toolbarControl)
                'Add the child toolbar item objects
                For Each toolbarItem As IBaseToolbarItemDefinitionEditor In toolbarControl.ToolbarItemListMutable.OrderBy(Function(x) x.Order)
                    AddToolbarItemToTree(toolbarItem, toolbarControlTreenode)
                Next
            Next
            'Add the root nodes
            For Each treeNode As TreeNode In toolbarControlTreenodeDict.Values
                ' Roots are attached only after all their children exist, still inside
                ' BeginUpdate, so the tree is repainted once.
                TreMain.Nodes.Add(treeNode)
            Next
            'Scale the images
            Dim g As Graphics = Me.CreateGraphics()
            ' Runs again because the image lists were refilled above.
            LanviRio.Common.Helpers.ImageScalingHelper.ScaleImageList(ImgTreeview, ImgTreeviewScaled, g)
            g.Dispose()
            'Mark the first treenode as selected
            If toolbarControlTreenodeDict.Any() Then
                ' Selecting the first root raises AfterSelect, which loads that control into
                ' DynamicEditor and sets the move button states.
                TreMain.SelectedNode = TreMain.Nodes.Item(0)
            End If
            'Expand all
            TreMain.ExpandAll()
            'End update
            TreMain.EndUpdate()
            'Scroll to the selected item
            If TreMain.SelectedNode IsNot Nothing Then
                TreMain.SelectedNode.EnsureVisible()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Detaches the control from its data. Handlers are removed first, while the maps still hold
    ''' the objects they were added to. Then the maps are dropped and ManifestMutable is set to
    ''' Nothing, so the closing LoadItems call only clears the tree.
    ''' </summary>
    Public Sub ClearObject()
        'Deregister the event listeners
        DetachHandlers()

        'Remove the dictionaries
        If treenodeToolbarControlDict IsNot Nothing Then
            treenodeToolbarControlDict.Clear()
            treenodeToolbarControlDict = Nothing
        End If

        If treenodeToolbarItemDict IsNot Nothing Then
            treenodeToolbarItemDict.Clear()
            treenodeToolbarItemDict = Nothing
        End If

        If toolbarControlTreenodeDict IsNot Nothing Then
            toolbarControlTreenodeDict.Clear()
            toolbarControlTreenodeDict = Nothing
        End If

        If toolbarItemTreenodeDict IsNot Nothing Then
            toolbarItemTreenodeDict.Clear()
            toolbarItemTreenodeDict = Nothing
        End If

        ManifestMutable = Nothing
        LoadItems()
    End Sub

    Private Sub DetachHandlers()
        If toolbarControlTreenodeDict IsNot Nothing Then
            For Each treeNode As IToolbarControlDefinitionEditor In toolbarControlTreenodeDict.Keys
                RemoveHandler treeNode.PropertyChanged, AddressOf UpdateNodeName
            Next
        End If

        If toolbarItemTreenodeDict IsNot Nothing Then
            For Each treeNode As IBaseToolbarItemDefinitionEditor In toolbarItemTreenodeDict.Keys
                RemoveHandler treeNode.PropertyChanged, AddressOf UpdateNodeName
            Next
        End If
    End Sub
    ''' <summary>
    ''' Every control node adds the same resource bitmap again, so image indexes follow creation
    ''' order; for example, the third node created in a load, control or item, gets index 2. The
    ''' node is returned unattached, and the caller adds it as a root. PropertyChanged keeps its
    ''' text equal to Name.
    ''' </summary>
    Private Function AddToolbarControlToTree(ByVal toolbarControl As IToolbarControlDefinitionEditor) As TreeNode
        'Add the image (the toolbar control icon)
        ImgTreeview.Images.Add(My.Resources.BitmapResource32x32.application_cascade)
        'The index of the added image
        Dim iconIndex As Integer = ImgTreeview.Images.Count - 1
        'Create a new treenode
        Dim node As New TreeNode(toolbarControl.Name, iconIndex, iconIndex)
        'Register the event listener
        AddHandler toolbarControl.PropertyChanged, AddressOf UpdateNodeName
        'Add to the dictionary
        toolbarControlTreenodeDict.Add(toolbarControl, node)
        ' Add throws if the control or the node is already a key, so each control can appear only
        ' once per load.
        treenodeToolbarControlDict.Add(node, toolbarControl)
        Return node
    End Function
    ''' <summary>
    ''' Unlike the control version, this attaches the node to the given parent itself; the image
    ''' comes from the item's Icon and the text from ToDisplayString, which UpdateNodeName reapplies
    ''' on every property change.
    ''' </summary>
    Private Function AddToolbarItemToTree(ByVal toolbarItem As IBaseToolbarItemDefinitionEditor, ByVal parent As TreeNode) As TreeNode
        'Add the image (use the icon in the toolbar item object)
        ImgTreeview.Images.Add(toolbarItem.Icon)
        'The index of the added image
        Dim iconIndex As Integer = ImgTreeview.Images.Count - 1
        'Create a new treenode
        Dim node As New TreeNode(toolbarItem.ToDisplayString(), iconIndex, iconIndex)
        'Register the event listener
        AddHandler toolbarItem.PropertyChanged, AddressOf UpdateNodeName
        'Add to the parent node
        parent.Nodes.Add(node)
        'Add to the dictionary
        toolbarItemTreenodeDict.Add(toolbarItem, node)
        treenodeToolbarItemDict.Add(node, toolbarItem)
        Return node
    End Function

    ''' <summary>
    ''' Handles PropertyChanged for any property, not only the name, and rewrites the node text; the
    ''' reverse maps locate the node, so the sender must still be a key in them.
    ''' </summary>
    Private Sub UpdateNodeName(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        If TypeOf sender Is IToolbarControlDefinitionEditor Then
            Dim toolbarControl As IToolbarControlDefinitionEditor = DirectCast(sender, IToolbarControlDefinitionEditor)
            'First retrieve the related treenode
            Dim treeNode As TreeNode = toolbarControlTreenodeDict(toolbarControl)
            treeNode.Text = toolbarControl.Name
        End If
        If TypeOf sender Is IBaseToolbarItemDefinitionEditor Then
            Dim toolbarItem As IBaseToolbarItemDefinitionEditor = DirectCast(sender, IBaseToolbarItemDefinitionEditor)
            'First retrieve the related treenode
            Dim treeNode As TreeNode = toolbarItemTreenodeDict(toolbarItem)
            treeNode.Text = toolbarItem.ToDisplayString()
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected entry in the property editor, then sets MoveUp and MoveDown so that
    ''' MoveItem never needs an index outside its list.
    ''' </summary>
    Private Sub AfterNodeSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreMain.AfterSelect
        OpenProperties(e.Node)
        'AddItem is enabled always
        TlbMainAddItem.Enabled = True
        'Delete is enabled always
        TlbMainDelete.Enabled = True
        'Check if moveup and movedown are active
        If treenodeToolbarControlDict.ContainsKey(e.Node) Then
            Dim orderedToolbarControlList As IOrderedEnumerable(Of IToolbarControlDefinitionEditor) = ManifestMutable.MainFormToolbarItemsMutable.OrderBy(Function(x) x.Order)
            Dim currentToolbarControl As IToolbarControlDefinitionEditor = treenodeToolbarControlDict(e.Node)
            ' With one control or none there is no neighbour to swap with.
            If orderedToolbarControlList.Count <= 1 Then
                TlbMainMoveUp.Enabled = False
                TlbMainMoveDown.Enabled = False
            Else
                ' Example: with controls of Order 1, 4 and 7, selecting Order 1 enables only down,
                ' Order 7 only up, and Order 4 both.
                If orderedToolbarControlList.First Is currentToolbarControl Then
                    TlbMainMoveUp.Enabled = False
                    TlbMainMoveDown.Enabled = True
                ElseIf orderedToolbarControlList.Last Is currentToolbarControl Then
                    TlbMainMoveUp.Enabled = True
                    TlbMainMoveDown.Enabled = False
                Else
                    TlbMainMoveUp.Enabled = True
                    TlbMainMoveDown.Enabled = True
                End If
            End If
        ElseIf treenodeToolbarItemDict.ContainsKey(e.Node) Then
            Dim currentToolbarItem As IBaseToolbarItemDefinitionEditor = treenodeToolbarItemDict(e.Node)
            ' The parent root node gives the owning control.
            Dim currentToolbarControl As IToolbarControlDefinitionEditor = treenodeToolbarControlDict(e.Node.Parent)
            Dim orderedToolbarControlList As IOrderedEnumerable(Of IToolbarControlDefinitionEditor) = ManifestMutable.MainFormToolbarItemsMutable.OrderBy(Function(x) x.Order)
            Dim orderedToolbarItemList As IOrderedEnumerable(Of IBaseToolbarItemDefinitionEditor) = currentToolbarControl.ToolbarItemListMutable.OrderBy(Function(x) x.Order)
            'MoveUp (can only be checked within the same control or when the toolbar item is the first item in the tree and the control it the first control)
            If orderedToolbarItemList.First Is currentToolbarItem And orderedToolbarControlList.First Is currentToolbarControl Then
                TlbMainMoveUp.Enabled = False
            Else
                TlbMainMoveUp.Enabled = True
            End If
            'MoveDown (can only be checked within the same control or when the toolbar item is the last item in the tree and the control is the last control)
            If orderedToolbarItemList.Last Is currentToolbarItem And orderedToolbarControlList.Last Is currentToolbarControl Then
                TlbMainMoveDown.Enabled = False
            Else
                TlbMainMoveDown.Enabled = True
            End If
        Else
            ' A node in neither map has no position to move.
            TlbMainMoveUp.Enabled = False
            TlbMainMoveDown.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads the current selection into DynamicEditor, or empties the editor when nothing is
    ''' selected.
    ''' </summary>
    Public Sub OpenProperties()
        If TreMain.SelectedNode IsNot Nothing Then
            OpenProperties(TreMain.SelectedNode)
        Else
            DynamicEditor.ClearObject()
        End If
    End Sub
    ''' <summary>
    ''' EditObject is set before LoadObject so the editor loads the new entry; a node in neither map
    ''' leaves the editor untouched.
    ''' </summary>
    Private Sub OpenProperties(ByVal node As TreeNode)
        If treenodeToolbarControlDict.ContainsKey(node) Then
            DynamicEditor.EditObject = treenodeToolbarControlDict(node)
            DynamicEditor.LoadObject()
        End If
        If treenodeToolbarItemDict.ContainsKey(node) Then
            DynamicEditor.EditObject = treenodeToolbarItemDict(node)
            DynamicEditor.LoadObject()
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for both move buttons: the sender decides the direction, and increaseValue is
    ''' -1 for up and +1 for down, used both as a step in the sorted list and as a step in tree
    ''' position.
    ''' </summary>
    Private Sub MoveItem(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainMoveUp.Click, TlbMainMoveDown.Click
        Dim moveUp As Boolean = (sender Is TlbMainMoveUp)
        Dim moveDown As Boolean = (sender Is TlbMainMoveDown)
        ' Returns when the matching button is disabled, because the list lookups below depend on
        ' the edge checks done in AfterNodeSelect.
        If moveUp And Not TlbMainMoveUp.Enabled Then Return
        If moveDown And Not TlbMainMoveDown.Enabled Then Return
        'Retrieve the selected treenode that is currently visible in the property grid
        Dim treenode As TreeNode = TreMain.SelectedNode
        Dim increaseValue As Integer = 1
        If moveUp Then increaseValue = -1
        ' Root move: swaps Order with the neighbour in the sorted list and moves the root node one
        ' place, keeping tree order equal to Order order.
        If treenodeToolbarControlDict.ContainsKey(treenode) Then
            'Retrieve the order to swap
            Dim orderedToolbarControlList As List(Of IToolbarControlDefinitionEditor) = ManifestMutable.MainFormToolbarItemsMutable.OrderBy(Function(x) x.Order).ToList()
            ' The map entry is assigned to the concrete ToolbarControlDefinitionEditor type, a
            ' narrowing conversion checked at run time, so controls in the map must be of that
            ' class.
            Dim currentToolbarControl As ToolbarControlDefinitionEditor = treenodeToolbarControlDict(treenode)
            Dim index As Integer = orderedToolbarControlList.IndexOf(currentToolbarControl)
            Dim swapTree As ToolbarControlDefinitionEditor = orderedToolbarControlList.Item(index + increaseValue)
            'Swap the order
            Dim swapOrder As Integer = currentToolbarControl.Order
            ' Example: the current control has Order 4 at index 1, and moving up swaps it with
            ' Order 1 at index 0; the current control becomes 1 and the neighbour 4.
            currentToolbarControl.Order = swapTree.Order
            swapTree.Order = swapOrder
            'Move the treenode
            Dim currentIndex As Integer = treenode.Index
            Dim newIndex As Integer = currentIndex + increaseValue
            ' The index is read before Remove; after removal, inserting at the old index + 1 lands
            ' after the next node. Example: for A, B, C with B moving down, Remove leaves A, C and
            ' inserting at 2 gives A, C, B.
            TreMain.Nodes.Remove(treenode)
            TreMain.Nodes.Insert(newIndex, treenode)
            'Reconfirm the selected treenode
            TreMain.SelectedNode = treenode
        End If
        If treenodeToolbarItemDict.ContainsKey(treenode) Then
            Dim treeNodeParent As TreeNode = treenode.Parent
            Dim treenodeCurrent As TreeNode = treenode
            Dim toolbarControlCurrent As ToolbarControlDefinitionEditor = treenodeToolbarControlDict(treeNodeParent)
            Dim toolbarItemCurrent As IBaseToolbarItemDefinitionEditor = treenodeToolbarItemDict(treenodeCurrent)
            'First retrieve the ordered lists
            Dim orderedToolbarControlList As List(Of IToolbarControlDefinitionEditor) = ManifestMutable.MainFormToolbarItemsMutable.OrderBy(Function(x) x.Order).ToList()
            Dim orderedToolbarItemList As List(Of IBaseToolbarItemDefinitionEditor) = toolbarControlCurrent.ToolbarItemListMutable.OrderBy(Function(x) x.Order).ToList()
            'In some cases we need to swap between toolbar controls instead of within the same toolbar control
            If orderedToolbarItemList.First Is toolbarItemCurrent And moveUp Then
                Dim indexControlCurrent As Integer = orderedToolbarControlList.IndexOf(toolbarControlCurrent)
                Dim toolbarControlSwap As IToolbarControlDefinitionEditor = orderedToolbarControlList.Item(indexControlCurrent - 1)
                ' Taken before the Add below, so it lists only the target control's existing
                ' items.
                Dim orderedToolbarItemListSwap As List(Of IBaseToolbarItemDefinitionEditor) = toolbarControlSwap.ToolbarItemListMutable.OrderBy(Function(x) x.Order).ToList()
                'Move the item
                toolbarControlCurrent.ToolbarItemListMutable.Remove(toolbarItemCurrent)
                toolbarControlSwap.ToolbarItemListMutable.Add(toolbarItemCurrent)
                'Update the order number
                If orderedToolbarItemListSwap.Any Then
                    ' Example: target Orders 2, 3 and 6 give the moved item Order 7; an empty
                    ' target gives 1.
                    toolbarItemCurrent.Order = orderedToolbarItemListSwap.Last.Order + 1
                Else
                    toolbarItemCurrent.Order = 1
                End If
                'Move the treenode
                Dim currentIndex As Integer = treenode.Index
                Dim newIndex As Integer = currentIndex + increaseValue
                Dim treenodeSwap As TreeNode = toolbarControlTreenodeDict(toolbarControlSwap)
                treeNodeParent.Nodes.Remove(treenodeCurrent)
                ' Appending the node matches the largest Order just assigned.
                treenodeSwap.Nodes.Add(treenodeCurrent)
                'Reconfirm the selected treenode
                TreMain.SelectedNode = treenode
            ElseIf orderedToolbarItemList.Last Is toolbarItemCurrent And moveDown Then
                Dim indexControlCurrent As Integer = orderedToolbarControlList.IndexOf(toolbarControlCurrent)
                Dim toolbarControlSwap As IToolbarControlDefinitionEditor = orderedToolbarControlList.Item(indexControlCurrent + 1)
                Dim orderedToolbarItemListSwap As List(Of IBaseToolbarItemDefinitionEditor) = toolbarControlSwap.ToolbarItemListMutable.OrderBy(Function(x) x.Order).ToList()
                'Move the item
                toolbarControlCurrent.ToolbarItemListMutable.Remove(toolbarItemCurrent)
                toolbarControlSwap.ToolbarItemListMutable.Add(toolbarItemCurrent)
                'Update the order number
                If orderedToolbarItemListSwap.Any Then
                    ' The item is placed before the target's first item by subtracting one, so
                    ' Order can reach zero or go negative; for example, a first Order of 1 gives
                    ' 0.
                    toolbarItemCurrent.Order = orderedToolbarItemListSwap.First.Order - 1
                Else
                    toolbarItemCurrent.Order = 1
                End If
                'Move the treenode
                Dim currentIndex As Integer = treenode.Index
                Dim newIndex As Integer = currentIndex + increaseValue
                Dim treenodeSwap As TreeNode = toolbarControlTreenodeDict(toolbarControlSwap)
                treeNodeParent.Nodes.Remove(treenodeCurrent)
                ' Inserting at 0 matches the smallest Order just assigned.
                treenodeSwap.Nodes.Insert(0, treenodeCurrent)
                'Reconfirm the selected treenode
                TreMain.SelectedNode = treenode
            Else
                'Swap within the same toolbar control
                'Retrieve the order to swap
                Dim currentIndex As Integer = orderedToolbarItemList.IndexOf(toolbarItemCurrent)
                ' Within one control, the neighbour in the sorted list swaps Order with this item,
                ' as in the root case.
                Dim toolbarItemSwap As IBaseToolbarItemDefinitionEditor = orderedToolbarItemList.Item(currentIndex + increaseValue)
                'Swap the order
                Dim swapOrder As Integer = toolbarItemCurrent.Order
                toolbarItemCurrent.Order = toolbarItemSwap.Order
                toolbarItemSwap.Order = swapOrder
                'Move the treenode
                currentIndex = treenode.Index
                Dim newIndex As Integer = currentIndex + increaseValue
                treeNodeParent.Nodes.Remove(treenodeCurrent)
                treeNodeParent.Nodes.Insert(newIndex, treenodeCurrent)
                'Reconfirm the selected treenode
                TreMain.SelectedNode = treenode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates an empty control whose Id is one above the largest existing Id and whose Order is
    ''' one above the largest Order; Ids 1, 2 and 5 give Id 6, and an empty manifest gives Id 1 and
    ''' Order 1.
    ''' </summary>
    Private Sub TlbMainAddControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainAddControl.Click
        Dim newToolbarControl As New ToolbarControlDefinitionEditor()
        'Generate a new id
        Dim existingIds As List(Of Integer) = ManifestMutable.MainFormToolbarItemsMutable.Select(Function(x) x.Id).ToList()
        If existingIds.Any Then
            newToolbarControl.Id = existingIds.Max() + 1
        Else
            newToolbarControl.Id = 1
        End If
        'Generate a new order
        Dim orderedToolbarControlList As IOrderedEnumerable(Of IToolbarControlDefinitionEditor) = ManifestMutable.MainFormToolbarItemsMutable.OrderBy(Function(x) x.Order)
        If orderedToolbarControlList.Any Then
            newToolbarControl.Order = orderedToolbarControlList.Last().Order + 1
        Else
            newToolbarControl.Order = 1
        End If
        ' Added to the manifest before its node is selected, so the Order checks in
        ' AfterNodeSelect already see it when the selection raises AfterSelect.
        ManifestMutable.MainFormToolbarItemsMutable.Add(newToolbarControl)
        'First add the toolbar control to the treeview
        Dim treeNode As TreeNode = AddToolbarControlToTree(newToolbarControl)
        ScaleNewTreeImage()
        'Add the root node
        TreMain.Nodes.Add(treeNode)
        'Mark the new treenode as selected
        TreMain.SelectedNode = treeNode
    End Sub

    ''' <summary>
    ''' Adds an item to the control that is selected, or to the control that owns the selected item,
    ''' after the user fills a NewToolbarItemDefinitionInfo in a modal FrmEditObject dialog; nothing
    ''' changes unless the dialog returns OK.
    ''' </summary>
    Private Sub TlbMainAddItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainAddItem.Click
        If TreMain.SelectedNode IsNot Nothing Then
            Dim addToolbarItem As New NewToolbarItemDefinitionInfo()
            Dim selParentNode As TreeNode = Nothing
            ' A root node gives its own control, and a child node gives its parent's control.
            If treenodeToolbarControlDict.ContainsKey(TreMain.SelectedNode) Then
                addToolbarItem.ToolbarControl = treenodeToolbarControlDict(TreMain.SelectedNode)
                selParentNode = TreMain.SelectedNode
            End If
            If treenodeToolbarItemDict.ContainsKey(TreMain.SelectedNode) Then
                addToolbarItem.ToolbarControl = treenodeToolbarControlDict(TreMain.SelectedNode.Parent)
                selParentNode = TreMain.SelectedNode.Parent
            End If
            If addToolbarItem.ToolbarControl IsNot Nothing AndAlso selParentNode IsNot Nothing Then
                Using frm As New FrmEditObject()
                    frm.Size = New System.Drawing.Size(1200, 750)
                    ' The minimum size equals the start size, so the dialog can grow but not
                    ' shrink.
                    frm.MinimumSize = frm.Size
                    frm.ManifestEditor = ManifestMutable
                    frm.HeaderText = My.Resources.LangResource.AddNewToolbarItem
                    frm.EditObject = addToolbarItem
                    ' After OK, ToolbarItem is read without a Nothing check, so the dialog must
                    ' leave an item in it.
                    If frm.ShowDialog = DialogResult.OK Then
                        'Generate a new id
                        Dim existingIds As List(Of Integer) = addToolbarItem.ToolbarControl.ToolbarItemListMutable.Select(Function(x) x.Id).ToList()
                        If existingIds.Any Then
                            addToolbarItem.ToolbarItem.Id = existingIds.Max() + 1
                        Else
                            addToolbarItem.ToolbarItem.Id = 1
                        End If
                        'Generate a new order
                        Dim existingOrders As List(Of Integer) = addToolbarItem.ToolbarControl.ToolbarItemListMutable.Select(Function(x) x.Order).ToList()
                        ' Both lists come from the same item list, so testing existingIds also
                        ' tells whether existingOrders has values.
                        If existingIds.Any Then
                            addToolbarItem.ToolbarItem.Order = existingOrders.Max() + 1
                        Else
                            addToolbarItem.ToolbarItem.Order = 1
                        End If
                        'Add the new toolbar item to the toolbar control
                        addToolbarItem.ToolbarControl.ToolbarItemListMutable.Add(addToolbarItem.ToolbarItem)
                        'Add the new toolbar item to the treeview
                        Dim treeNode As TreeNode = AddToolbarItemToTree(addToolbarItem.ToolbarItem, selParentNode)
                        ScaleNewTreeImage()
                        'Mark the new treenode as selected
                        TreMain.SelectedNode = treeNode
                    End If
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for Yes/No confirmation, then deletes either the selected control with its node subtree
    ''' or a single item; a No answer changes nothing except the button states below.
    ''' </summary>
    Private Sub TlbMainDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainDelete.Click
        If TreMain.SelectedNode IsNot Nothing Then
            If treenodeToolbarControlDict.ContainsKey(TreMain.SelectedNode) Then
                Dim deletedToolbarControl As IToolbarControlDefinitionEditor = treenodeToolbarControlDict(TreMain.SelectedNode)
                If MessageBox.Show(String.Format(My.Resources.LangResource.DoYouWantToDeleteCategory0AllUnderlyingFieldsWillBeDeletedAsWellThisActionCannotBeUndone, deletedToolbarControl.Name), _
                    My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                    DeleteToolbarControl(deletedToolbarControl)
                End If
            ElseIf treenodeToolbarItemDict.ContainsKey(TreMain.SelectedNode) Then
                ' The owning control comes from the parent node and is needed to remove the item
                ' from that control's list.
                Dim deletedToolbarControl As IToolbarControlDefinitionEditor = treenodeToolbarControlDict(TreMain.SelectedNode.Parent)
                Dim deletedToolbarItem As IBaseToolbarItemDefinitionEditor = treenodeToolbarItemDict(TreMain.SelectedNode)
                If MessageBox.Show(String.Format(My.Resources.LangResource.DoYouWantToDeleteTheSelectedToolbarItemThisActionCannotBeUndone, deletedToolbarItem.ToDisplayString), _
                 My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                    DeleteToolbarItem(deletedToolbarControl, deletedToolbarItem)
                End If
            End If
            'AddItem is enabled always
            TlbMainAddItem.Enabled = True
            'Delete is enabled always but only if something is selected
            TlbMainDelete.Enabled = (TreMain.SelectedNode IsNot Nothing)
            ' When removal leaves no node selected, nothing reaches AfterNodeSelect, so the editor
            ' is emptied here; Delete stays disabled until a new selection lets AfterNodeSelect
            ' enable it again.
            If TreMain.SelectedNode Is Nothing Then
                DynamicEditor.ClearObject()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the item from its control's list, then from both maps, then its node; the node is
    ''' looked up before the maps lose it.
    ''' </summary>
    Private Sub DeleteToolbarItem(ByVal toolbarControl As IToolbarControlDefinitionEditor, ByVal toolbarItem As IBaseToolbarItemDefinitionEditor)
        'Remove from the toolbar control
        toolbarControl.ToolbarItemListMutable.Remove(toolbarItem)
        'Update the treenode dictionaries and remove tree node
        Dim treeNode As TreeNode = toolbarItemTreenodeDict(toolbarItem)
        RemoveHandler toolbarItem.PropertyChanged, AddressOf UpdateNodeName
        treenodeToolbarItemDict.Remove(treeNode)
        toolbarItemTreenodeDict.Remove(toolbarItem)
        treeNode.Remove()
    End Sub
    ''' <summary>
    ''' Removes the control from the manifest and its entries from the control maps; treeNode.Remove
    ''' takes the child item nodes out of the tree with it.
    ''' </summary>
    Private Sub DeleteToolbarControl(ByVal toolbarControl As IToolbarControlDefinitionEditor)
        'Remove from the manifest
        ManifestMutable.MainFormToolbarItemsMutable.Remove(toolbarControl)
        'Update the treenode dictionaries and remove tree node
        Dim treeNode As TreeNode = toolbarControlTreenodeDict(toolbarControl)
        For Each childNode As TreeNode In treeNode.Nodes
            If treenodeToolbarItemDict.ContainsKey(childNode) Then
                Dim childItem As IBaseToolbarItemDefinitionEditor = treenodeToolbarItemDict(childNode)
                RemoveHandler childItem.PropertyChanged, AddressOf UpdateNodeName
                treenodeToolbarItemDict.Remove(childNode)
                toolbarItemTreenodeDict.Remove(childItem)
            End If
        Next
        RemoveHandler toolbarControl.PropertyChanged, AddressOf UpdateNodeName
        treenodeToolbarControlDict.Remove(treeNode)
        toolbarControlTreenodeDict.Remove(toolbarControl)
        treeNode.Remove()
    End Sub

    ''' <summary>
    ''' Appends a scaled copy of the image just added to ImgTreeview, so a node added after the load
    ''' finds its image index in ImgTreeviewScaled too. Only that image is scaled: ScaleImageList
    ''' would scale the list's ImageSize once more on every call.
    ''' </summary>
    Private Sub ScaleNewTreeImage()
        Using g As Graphics = Me.CreateGraphics()
            ImgTreeviewScaled.Images.Add(LanviRio.Common.Helpers.ImageScalingHelper.ScaleImage(ImgTreeview.Images(ImgTreeview.Images.Count - 1), g))
        End Using
    End Sub

    ''' <summary>
    ''' The Delete key goes through the same handler as the toolbar button, confirmation included;
    ''' the KeyEventArgs is passed on as plain EventArgs.
    ''' </summary>
    Private Sub TreMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreMain.KeyDown
        If e.KeyCode = Keys.Delete Then
            TlbMainDelete_Click(sender, e)
        End If
    End Sub
End Class
