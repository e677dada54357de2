Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Domain
Imports LanviRio.UI.Editor.EntityAction


''' <summary>
''' Shows an entity definition's actions as a flat tree sorted by Order and opens the selected
''' action in the DynamicEditor. Two dictionaries map nodes to actions and back, and each action's
''' PropertyChanged keeps its node's text current. ManifestMutable and DynamicEditor must be set
''' before LoadItems runs or a node is selected, because the handlers use both without checks. The
''' add, delete and move handlers change ActionsMutable and the tree together, so node position
''' keeps matching Order. ClearObject unsubscribes, drops both maps and reloads with no manifest,
''' which leaves the tree empty.
''' </summary>
Public Class CntActionsTree
    ''' <summary>
    ''' Holds the same pairs as actionTreenodeDict in the other direction, and the two are always
    ''' changed together; both are Nothing before a load with a manifest and after ClearObject.
    ''' </summary>
    Private treenodeActionDict As Dictionary(Of TreeNode, IEntityActionDefinitionEditor)
    Private actionTreenodeDict As Dictionary(Of IEntityActionDefinitionEditor, TreeNode)
    Dim _ManifestMutable As Manifest.ManifestEditor
    Dim _DynamicEditor As CntDynamicEditor

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The toolbar font is adjusted first, and the toolbar images are then scaled;
        ' ImgTreeviewScaled is filled from ImgTreeview, and the tree draws its icons from
        ' ImgTreeviewScaled.
        TlbMain.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        Dim gr = Me.CreateGraphics()
        Common.Helpers.ImageScalingHelper.ScaleToolStrip(TlbMain, gr)
        Common.Helpers.ImageScalingHelper.ScaleImageList(Me.ImgTreeview, Me.ImgTreeviewScaled, gr)
        gr.Dispose()
    End Sub

    Public Property ManifestMutable As Manifest.ManifestEditor
        Get
            Return _ManifestMutable

        End Get
        Set(value As Manifest.ManifestEditor)
            _ManifestMutable = value
        End Set
    End Property

    Public Property DynamicEditor As CntDynamicEditor
        Get
            Return _DynamicEditor

        End Get
        Set(value As CntDynamicEditor)

            _DynamicEditor = value

        End Set
    End Property

    Sub LoadItems()

        ' The tree is cleared before the manifest check, so a call with no manifest still leaves
        ' it empty.
        ' Under Mono, clearing the nodes while one is selected selects another one and raises
        ' AfterSelect on the maps being rebuilt; no selection, no event.
        Me.TreMain.SelectedNode = Nothing
        Me.TreMain.Nodes.Clear()

        If ManifestMutable IsNot Nothing Then

            Me.TreMain.BeginUpdate()

            ' The actions of the previous load are no longer watched, so a reload does not
            ' subscribe them a second time.
            DetachHandlers()

            treenodeActionDict = New Dictionary(Of TreeNode, IEntityActionDefinitionEditor)
            actionTreenodeDict = New Dictionary(Of IEntityActionDefinitionEditor, TreeNode)

            ' Actions are visited in ascending Order, so the nodes are created in display order.
            For Each action In ManifestMutable.EntityDefinition.ActionsMutable.OrderBy(Function(x) x.Order)
                AddActionToTree(action)
            Next

            For Each nde As TreeNode In actionTreenodeDict.Values
                Me.TreMain.Nodes.Add(nde)
            Next

            If actionTreenodeDict.Any Then
                ' Selecting here raises AfterSelect, which loads the first action into the editor
                ' and sets the toolbar button states.
                Me.TreMain.SelectedNode = Me.TreMain.Nodes(0)
            End If

            Me.TreMain.ExpandAll()

            Me.TreMain.EndUpdate()

            If Me.TreMain.SelectedNode IsNot Nothing Then
                Me.TreMain.SelectedNode.EnsureVisible()
            End If

        End If

    End Sub

    Public Sub ClearObject()

        ' Handlers are removed while the action keys are still reachable, so UpdateNodeName is not
        ' called through maps that no longer exist.
        DetachHandlers()

        If treenodeActionDict IsNot Nothing Then
            treenodeActionDict.Clear()
            treenodeActionDict = Nothing
        End If

        If actionTreenodeDict IsNot Nothing Then
            actionTreenodeDict.Clear()
            actionTreenodeDict = Nothing
        End If

        Me.ManifestMutable = Nothing

        ' With ManifestMutable now Nothing, this only clears the tree.
        Me.LoadItems()

    End Sub

    Private Sub DetachHandlers()
        If actionTreenodeDict IsNot Nothing Then
            For Each action In actionTreenodeDict.Keys
                RemoveHandler action.PropertyChanged, AddressOf UpdateNodeName
            Next
        End If
    End Sub

    ''' <summary>
    ''' Registers the action in both maps and subscribes to it, but does not add the node to the
    ''' tree; the caller does that. Passing an action that is already mapped makes Dictionary.Add
    ''' throw.
    ''' </summary>
    Private Function AddActionToTree(action As IEntityActionDefinitionEditor) As TreeNode

        Dim actionNode As New TreeNode(action.Name, 0, 0)

        AddHandler action.PropertyChanged, AddressOf UpdateNodeName

        actionTreenodeDict.Add(action, actionNode)
        treenodeActionDict.Add(actionNode, action)

        Return actionNode

    End Function

    Private Sub UpdateNodeName(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)

        Dim action As IEntityActionDefinitionEditor = DirectCast(sender, IEntityActionDefinitionEditor)
        ' The lookup runs before the property name is checked, so any change raised by an unmapped
        ' action throws KeyNotFoundException.
        Dim actionNode As TreeNode = actionTreenodeDict(action)

        If e.PropertyName = "Name" Then
            actionNode.Text = action.Name
        End If

    End Sub

    Private Sub AfterNodeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreMain.AfterSelect

        Me.OpenProperties(e.Node)
 
        Me.TlbMainAddAction.Enabled = True
        Me.TlbMainDelete.Enabled = True
        If treenodeActionDict.ContainsKey(e.Node) Then
            Dim sortedActions = ManifestMutable.EntityDefinition.ActionsMutable.OrderBy(Function(x) x.Order)
            Dim action = treenodeActionDict(e.Node)
            ' The position is found by reference in the Order-sorted list; for Orders 1, 2 and 3,
            ' selecting Order 1 disables only Move Up.
            If sortedActions.Count <= 1 Then
                'Only one action
                Me.TlbMainMoveUp.Enabled = False
                Me.TlbMainMoveDown.Enabled = False
            ElseIf sortedActions.First Is action Then
                'First action
                Me.TlbMainMoveUp.Enabled = False
                Me.TlbMainMoveDown.Enabled = True
            ElseIf sortedActions.Last Is action Then
                'Last action
                Me.TlbMainMoveUp.Enabled = True
                Me.TlbMainMoveDown.Enabled = False
            Else
                'In the middle
                Me.TlbMainMoveUp.Enabled = True
                Me.TlbMainMoveDown.Enabled = True
            End If
        End If

    End Sub

    Public Sub OpenProperties()

        If Me.TreMain.SelectedNode IsNot Nothing Then
            OpenProperties(Me.TreMain.SelectedNode)
        Else
            ' With no selection, the editor is emptied instead of keeping the last action.
            Me.DynamicEditor.ClearObject()
        End If

    End Sub

    Private Sub OpenProperties(node As TreeNode)

        ' A node with no mapped action leaves the editor unchanged.
        If treenodeActionDict.ContainsKey(node) Then
            Dim action As IEntityActionDefinitionEditor = treenodeActionDict(node)

            Me.DynamicEditor.EditObject = action
            Me.DynamicEditor.LoadObject()

        End If
    End Sub

    Private Sub MoveItem(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TlbMainMoveDown.Click, TlbMainMoveUp.Click

        Dim moveUp As Boolean = sender Is Me.TlbMainMoveUp
        Dim moveDown As Boolean = sender Is Me.TlbMainMoveDown


        'Test whether the event handler was called by the correct button
        'Because in case the button was disabled you can still click
        'thru the button to the listview below it!
        If (moveUp And Not Me.TlbMainMoveUp.Enabled) Or (moveDown And Not Me.TlbMainMoveDown.Enabled) Then
            Return
        End If

        Dim selectedNde As TreeNode = Me.TreMain.SelectedNode

        'When set to -1 the item will move one place Up by swapping position with the next higher item.
        'When set to 1 the item will move one place down by swapping position with the next lower item.
        Dim direction As Integer = 1

        If moveUp Then
            direction = -1
        End If

        If selectedNde IsNot Nothing Then

            ' List index and tree index agree because the nodes are kept in Order sequence. Only
            ' the enabled state of the buttons keeps currentActionIndex + direction inside the
            ' list.
            Dim sortedActions = ManifestMutable.EntityDefinition.ActionsMutable.OrderBy(Function(x) x.Order).ToList
            ' The cast fails with InvalidCastException for any other IEntityActionDefinitionEditor
            ' implementation.
            Dim currentAction = DirectCast(treenodeActionDict(selectedNde), EntityAction.EntityActionDefinitionEditor)

            Dim currentActionIndex = sortedActions.IndexOf(currentAction)
            Dim nextAction = DirectCast(sortedActions.Item(currentActionIndex + direction), EntityAction.EntityActionDefinitionEditor)

            ' The two actions swap Order values. For Orders 1, 2 and 3 with the middle one moving
            ' up, it gets 1 and its neighbour gets 2.
            Dim saveIndex = currentAction.Order

            currentAction.Order = nextAction.Order
            nextAction.Order = saveIndex

            'Save current position
            Dim intNewNdeIndex As Integer = selectedNde.Index + direction

            'Remove the selected item from the control
            Me.TreMain.Nodes.Remove(selectedNde)

            'Insert the selected item into the new position
            Me.TreMain.Nodes.Insert(intNewNdeIndex, selectedNde)

            'Make the moved item selected
            Me.TreMain.SelectedNode = selectedNde

        End If

    End Sub


    Private Sub TlbMainDelete_Click(sender As Object, e As EventArgs) Handles TlbMainDelete.Click

        If Me.TreMain.SelectedNode IsNot Nothing AndAlso treenodeActionDict.ContainsKey(Me.TreMain.SelectedNode) Then

            Dim action = treenodeActionDict(Me.TreMain.SelectedNode)

            If MessageBox.Show(String.Format(LangResource.DoYouWantToDeleteAction0ThisActionCannotBeUndone, action.Name), LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then

                ' The model and both maps are updated before the node is removed, so any selection
                ' change that follows sees a consistent state. The remaining Order values are not
                ' renumbered, so gaps may stay.
                ManifestMutable.EntityDefinition.ActionsMutable.Remove(action)
                RemoveHandler action.PropertyChanged, AddressOf UpdateNodeName
                treenodeActionDict.Remove(Me.TreMain.SelectedNode)
                actionTreenodeDict.Remove(action)


                Me.TreMain.SelectedNode.Remove()

                ' After the removal, the button state depends on whether the tree still has a
                ' selection.
                Me.TlbMainDelete.Enabled = (Me.TreMain.SelectedNode IsNot Nothing)

                If (Me.TreMain.SelectedNode Is Nothing) Then
                    Me.DynamicEditor.ClearObject()
                End If
            End If

        End If
    End Sub




    Private Sub TlbMainAddAction_Click(sender As Object, e As EventArgs) Handles TlbMainAddAction.Click

        Dim action As New EntityAction.EntityActionDefinitionEditor

        Dim ids = ManifestMutable.EntityDefinition.ActionsMutable.Select(Function(x) x.Id).ToList

        If ids.Any Then
            ' The new Id is the maximum plus one. With Ids 1 and 4 the new action gets 5, and it
            ' gets 1 when there are none.
            action.Id = ids.Max + 1
        Else
            action.Id = 1
        End If

        Dim sortedActions = ManifestMutable.EntityDefinition.ActionsMutable.OrderBy(Function(x) x.Order)

        If sortedActions.Any Then
            ' The new action goes after the highest Order. With Orders 1 and 3 it gets 4, which
            ' matches appending its node at the end of the tree.
            action.Order = sortedActions.Last.Order + 1
        Else
            action.Order = 1
        End If

        ManifestMutable.EntityDefinition.ActionsMutable.Add(action)

        Dim actionNode = AddActionToTree(action)

        Me.TreMain.Nodes.Add(actionNode)

        ' Selecting the new node opens it in the editor through AfterSelect.
        Me.TreMain.SelectedNode = actionNode

    End Sub

    Private Sub TreMain_KeyDown(sender As Object, e As KeyEventArgs) Handles TreMain.KeyDown

        If e.KeyCode = Keys.Delete Then
            ' The Delete key uses the same path as the toolbar button, including the confirmation
            ' dialog.
            TlbMainDelete_Click(sender, e)
        End If

    End Sub

End Class
