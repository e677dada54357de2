Imports LanviRio.Domain
Imports LanviRio.Domain.Summary
Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.UI.Editor.Summary

''' <summary>
''' Mirrors the manifest's summary containers as root nodes and their tab pages as child nodes,
''' writing every add, delete and move straight into the mutable lists of
''' ManifestMutable.EntityDefinition while keeping the tree and the two-way node maps in step.
''' </summary>
Public Class CntSummaryTree

#Region "constructor"

    ''' <summary>
    ''' InitializeComponent has to run first because it creates TlbMain and both image lists that
    ''' the scaling calls below work on.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The toolbar font is adjusted before the toolbar images are scaled, and both scaling
        ' calls use a Graphics object created from this control.
        Me.TlbMain.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.TlbMain.Font)
        Dim g As Graphics = Me.CreateGraphics
        Common.Helpers.ImageScalingHelper.ScaleToolStrip(Me.TlbMain, g)
        ' Both image lists go to the helper. TreMain draws its icons from ImgTreeviewScaled, which
        ' the designer assigns, and the node image indices 0 and 1 used below refer to that list.
        Common.Helpers.ImageScalingHelper.ScaleImageList(Me.ImgTreeview, Me.ImgTreeviewScaled, g)
        g.Dispose()
    End Sub
#End Region

#Region "fields and properties"

    ''' <summary>
    ''' This is the source of all containers and pages. While it is Nothing, LoadItems leaves the
    ''' tree empty and the maps are not created. The toolbar handlers dereference it, so it must be
    ''' set and loaded before they run.
    ''' </summary>
    Public Property ManifestMutable As ManifestEditor

    ''' <summary>
    ''' Every selection change passes the selected container or page to this editor. It must be
    ''' assigned before LoadItems selects a node, otherwise OpenProperties fails.
    ''' </summary>
    Public Property DynamicEditor As CntDynamicEditor

    ''' <summary>
    ''' This hides the inherited PreferredSize and reports only the toolbar's preferred size, not
    ''' the size of the tree.
    ''' </summary>
    Public ReadOnly Property PreferredSize As Size
        Get
            Return TlbMain.PreferredSize
        End Get
    End Property

    ' Mapping zwischen TreeNode und zugehörigem SummaryControl / SummaryTab.
    ' Wird als Cache verwendet, um schneller die zugehörigen Objekte zu erhalten.
    Private treenodeSummaryControlDict As Dictionary(Of TreeNode, ISummaryControlEditor)
    ''' <summary>
    ''' The maps run in both directions, so a node can be resolved to its object and an object back
    ''' to its node without searching the tree. They are created only in LoadItems when a manifest
    ''' is set, and ClearObject sets them back to Nothing.
    ''' </summary>
    Private summaryControlTreenodeDict As Dictionary(Of ISummaryControlEditor, TreeNode)
    Private treenodeSummaryTabDict As Dictionary(Of TreeNode, IBaseSummaryTabEditor)
    Private summaryTabTreenodeDict As Dictionary(Of IBaseSummaryTabEditor, TreeNode)

#End Region

#Region "methods"

    ''' <summary>
    ''' Lädt alle Items in den Tree
    ''' </summary>
    Public Sub LoadItems()

        ' Tree leeren
        ' Under Mono, clearing the nodes while one is selected selects another one and raises
        ' AfterSelect on the maps being rebuilt; no selection, no event.
        TreMain.SelectedNode = Nothing
        TreMain.Nodes.Clear()

        ' Laden alles SummaryControls
        If ManifestMutable Is Nothing = False Then

            ' Updates are suspended while the whole tree is rebuilt, and EndUpdate below resumes
            ' them. Without the pair, the tree would repaint once for every node added.
            TreMain.BeginUpdate()

            ' The objects of the previous load are no longer watched, so a reload does not
            ' subscribe them a second time.
            DetachHandlers()

            ' Leeren der Mapping-Dictionaries
            treenodeSummaryControlDict = New Dictionary(Of TreeNode, ISummaryControlEditor)
            ' Each load starts with fresh maps, and nodes from an earlier load are no longer
            ' mapped.
            summaryControlTreenodeDict = New Dictionary(Of ISummaryControlEditor, TreeNode)
            treenodeSummaryTabDict = New Dictionary(Of TreeNode, IBaseSummaryTabEditor)
            summaryTabTreenodeDict = New Dictionary(Of IBaseSummaryTabEditor, TreeNode)

            ' Hinzufügen aller Einträge
            For Each summaryControl In ManifestMutable.EntityDefinition.SummaryControlsMutable.OrderBy(Function(x) x.Order)
                ' The container node is only created and mapped here. It is attached to the tree
                ' after the loop, once all its page nodes exist.
                Dim snode As TreeNode = AddSummaryControlToTree(summaryControl)

                ' Laden der SummaryTabs für das zugehörige SummaryControl
                For Each summaryTab In summaryControl.SummaryTabListMutable.OrderBy(Function(x) x.Order)
                    ' Pages are attached in ascending Order, so a page node's Index equals its
                    ' rank in the sorted page list. MoveItem and the button logic depend on that
                    ' match.
                    AddSummaryTabToTree(summaryTab, snode)
                Next
            Next

            ' The nodes are added as root nodes. They were created and mapped in ascending
            ' container Order by the loop above.
            For Each node In summaryControlTreenodeDict.Values
                TreMain.Nodes.Add(node)
            Next

            ' ausgewählten Node festlegen
            If summaryControlTreenodeDict.Any Then
                ' Selecting the first root node raises AfterSelect. That opens the container in
                ' DynamicEditor and sets the toolbar buttons.
                TreMain.SelectedNode = TreMain.Nodes.Item(0)
            End If

            TreMain.ExpandAll()
            TreMain.EndUpdate()

            ' EnsureVisible runs after EndUpdate so that scrolling uses the final, fully expanded
            ' layout.
            If TreMain.SelectedNode Is Nothing = False Then
                TreMain.SelectedNode.EnsureVisible()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reinitialisiert die Liste
    ''' </summary>
    Public Sub ClearObject()
        ' The handlers are detached before the maps are discarded, because the maps are the only
        ' record of which objects had UpdateNodeName attached.
        DetachHandlers()

        ' Each map is cleared and set to Nothing. Code that tests the maps for Nothing then sees
        ' the same state as before the first load.
        If treenodeSummaryControlDict Is Nothing = False Then
            treenodeSummaryControlDict.Clear()
            treenodeSummaryControlDict = Nothing
        End If

        If summaryControlTreenodeDict Is Nothing = False Then
            summaryControlTreenodeDict.Clear()
            summaryControlTreenodeDict = Nothing
        End If

        If treenodeSummaryTabDict Is Nothing = False Then
            treenodeSummaryTabDict.Clear()
            treenodeSummaryTabDict = Nothing
        End If

        If summaryTabTreenodeDict Is Nothing = False Then
            summaryTabTreenodeDict.Clear()
            summaryTabTreenodeDict = Nothing
        End If

        ' With the manifest set to Nothing, the following LoadItems only empties the tree and
        ' creates no new maps.
        Me.ManifestMutable = Nothing

        Me.LoadItems()
    End Sub

    Private Sub DetachHandlers()
        If summaryControlTreenodeDict Is Nothing = False Then
            For Each summarycontrol In summaryControlTreenodeDict.Keys
                RemoveHandler summarycontrol.PropertyChanged, AddressOf UpdateNodeName
            Next
        End If

        If summaryTabTreenodeDict Is Nothing = False Then
            For Each summaryTab In summaryTabTreenodeDict.Keys
                RemoveHandler summaryTab.PropertyChanged, AddressOf UpdateNodeName
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fügt das SummaryControl dem Tree hinzu
    ''' </summary>
    ''' <param name="summaryControl"></param>
    ''' <returns></returns>
    Private Function AddSummaryControlToTree(ByVal summaryControl As ISummaryControlEditor) As TreeNode
        ' Container nodes always carry the same fixed resource label and image 0, and
        ' UpdateNodeName never renames them.
        Dim node As New TreeNode(Common.Language.My.Resources.LangResource.Tabcontainer, 0, 0)

        ' From here on, any property change on the container calls UpdateNodeName.
        AddHandler summaryControl.PropertyChanged, AddressOf UpdateNodeName

        ' neue tree item eintragen
        Me.summaryControlTreenodeDict.Add(summaryControl, node)
        ' Dictionary.Add throws on a duplicate key. A container that appears twice in the list
        ' would therefore stop the load.
        Me.treenodeSummaryControlDict.Add(node, summaryControl)

        Return node
    End Function

    ''' <summary>
    ''' Fügt eine SummaryTab dem Tree hinzu
    ''' </summary>
    ''' <param name="summaryTab">Das SummaryTab, welches eingefügt werden soll</param>
    ''' <param name="parent">Der ParentNode (Das SummaryControl)</param>
    ''' <returns>Der neue Eintrag</returns>
    Private Function AddSummaryTabToTree(ByVal summaryTab As IBaseSummaryTabEditor,
                                         ByVal parent As TreeNode) As TreeNode

        ' The label comes from the page's ToDisplayString and uses image 1. UpdateNodeName
        ' refreshes it whenever the page raises PropertyChanged.
        Dim childNode As New TreeNode(summaryTab.ToDisplayString, 1, 1)

        AddHandler summaryTab.PropertyChanged, AddressOf UpdateNodeName

        ' Unlike a container node, a page node is attached to its parent at once, so callers never
        ' add it to the tree themselves.
        parent.Nodes.Add(childNode)

        Me.treenodeSummaryTabDict.Add(childNode, summaryTab)
        Me.summaryTabTreenodeDict.Add(summaryTab, childNode)

        Return childNode
    End Function

    ''' <summary>
    ''' Only page senders are handled. The lookup finds the page's node in summaryTabTreenodeDict
    ''' and sets its text to the current ToDisplayString, whatever property changed. Container
    ''' changes are ignored because container labels are fixed.
    ''' </summary>
    Private Sub UpdateNodeName(ByVal sender As Object, ByVal e As ComponentModel.PropertyChangedEventArgs)
        If TypeOf sender Is BaseSummaryTabEditor Then
            Dim Summarytab As BaseSummaryTabEditor = CType(sender, BaseSummaryTabEditor)
            Me.summaryTabTreenodeDict(Summarytab).Text = Summarytab.ToDisplayString
        End If
    End Sub

    ''' <summary>
    ''' Nach der Auswahl eines Tree-Eintrages
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub AfterNodeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreMain.AfterSelect
        ' Öffnen des Properties-Editors
        OpenProperties(e.Node)

        ' Proeprties anpassen
        TlbMainAddTabControl.Enabled = True
        ' A page can only be added under a container, so this button stays disabled while no
        ' container exists.
        TlbMainAddTabPage.Enabled = treenodeSummaryControlDict.Any
        TlbMainDelete.Enabled = True
        If treenodeSummaryControlDict.ContainsKey(e.Node) Then
            ' The neighbours are judged by sorted Order, not by list position. This matches the
            ' order of the root nodes built in LoadItems.
            Dim SummaryControls As IOrderedEnumerable(Of ISummaryControlEditor) = ManifestMutable.EntityDefinition.SummaryControlsMutable.OrderBy(Function(x) x.Order)
            Dim SummaryControl As ISummaryControlEditor = treenodeSummaryControlDict(e.Node)

            ' With containers of Order 1, 2 and 3, selecting Order 1 enables only Down, Order 3
            ' only Up, and Order 2 both. A single container enables neither.
            If SummaryControls.Count <= 1 Then
                TlbMainMoveUp.Enabled = False
                TlbMainMoveDown.Enabled = False
            ElseIf SummaryControls.First Is SummaryControl Then
                TlbMainMoveUp.Enabled = False
                TlbMainMoveDown.Enabled = True
            ElseIf SummaryControls.Last Is SummaryControl Then
                TlbMainMoveUp.Enabled = True
                TlbMainMoveDown.Enabled = False
            Else
                TlbMainMoveUp.Enabled = True
                TlbMainMoveDown.Enabled = True
            End If
        ElseIf treenodeSummaryTabDict.ContainsKey(e.Node) Then
            Dim SummaryTab As IBaseSummaryTabEditor = treenodeSummaryTabDict(e.Node)
            ' A page node's parent is always a container node, because AddSummaryTabToTree and
            ' MoveItem only place pages under container nodes.
            Dim SummaryControl As ISummaryControlEditor = treenodeSummaryControlDict(e.Node.Parent)

            Dim SummaryControls As IOrderedEnumerable(Of ISummaryControlEditor) = ManifestMutable.EntityDefinition.SummaryControlsMutable.OrderBy(Function(x) x.Order)
            Dim SummaryTabs As IOrderedEnumerable(Of IBaseSummaryTabEditor) = SummaryControl.SummaryTabListMutable.OrderBy(Function(x) x.Order)

            ' Up is disabled only for the first page of the first container. A first page in any
            ' later container may still move up, and MoveItem then shifts it into the previous
            ' container.
            If SummaryTabs.First Is SummaryTab And SummaryControls.First Is SummaryControl Then
                TlbMainMoveUp.Enabled = False
            Else
                TlbMainMoveUp.Enabled = True
            End If

            ' Down is disabled only for the last page of the last container. A last page in any
            ' earlier container moves down into the next container.
            If SummaryTabs.Last Is SummaryTab And SummaryControls.Last Is SummaryControl Then
                TlbMainMoveDown.Enabled = False
            Else
                TlbMainMoveDown.Enabled = True
            End If
        Else
            ' A node found in neither map gets no move buttons.
            TlbMainMoveUp.Enabled = False
            TlbMainMoveDown.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This lets outside code refresh the property editor from the current selection. It clears the
    ''' editor when nothing is selected.
    ''' </summary>
    Public Sub OpenProperties()
        If TreMain.SelectedNode Is Nothing = False Then
            OpenProperties(TreMain.SelectedNode)
        Else
            DynamicEditor.ClearObject()
        End If
    End Sub

    ''' <summary>
    ''' Abhängig vom angeklickten Eintrag werden die Properties geöffnet
    ''' </summary>
    ''' <param name="node"></param>
    Private Sub OpenProperties(ByVal node As TreeNode)
        ' A node is in at most one of the two maps, so at most one branch loads an object. A node
        ' in neither map leaves the editor showing its previous object.
        If treenodeSummaryControlDict.ContainsKey(node) Then
            ' Es wurde ein Summarycontrol angeklickt
            Dim summaryControl As ISummaryControlEditor = treenodeSummaryControlDict(node)

            DynamicEditor.EditObject = summaryControl
            DynamicEditor.LoadObject()
        End If

        If treenodeSummaryTabDict.ContainsKey(node) Then
            ' Es wurde ein Summarytab angeklickt
            Dim summaryTab As IBaseSummaryTabEditor = treenodeSummaryTabDict(node)

            DynamicEditor.EditObject = summaryTab
            DynamicEditor.LoadObject()
        End If
    End Sub

#Region "moveItem"

    Private Sub MoveItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainMoveDown.Click, TlbMainMoveUp.Click

        ' The direction comes from the identity of the clicked button, because both buttons share
        ' this handler.
        Dim tagIsUp As Boolean = sender Is TlbMainMoveUp
        Dim tagIsDown As Boolean = sender Is TlbMainMoveDown

        ' prüfen ob der Button noch aktiv war
        If (tagIsUp And TlbMainMoveUp.Enabled = False) OrElse (tagIsDown And TlbMainMoveDown.Enabled = False) Then Exit Sub

        Dim nodeToMove As TreeNode = TreMain.SelectedNode
        ' This is +1 for Down and -1 for Up, used as the offset into the sorted lists and into the
        ' tree's node collection.
        Dim direction As Integer = 1

        If tagIsUp Then
            direction = -1
        End If

        ' The two checks are separate Ifs, but a node lives in only one map, so only one branch
        ' runs.
        If treenodeSummaryControlDict.ContainsKey(nodeToMove) Then
            ' Es wurde ein Summarycontrol verschoben
            Dim SummaryControls As List(Of ISummaryControlEditor) = ManifestMutable.EntityDefinition.SummaryControlsMutable.OrderBy(Function(x) x.Order).ToList
            Dim SummaryControlToMove As SummaryControlEditor = CType(treenodeSummaryControlDict(nodeToMove), SummaryControlEditor)
            Dim CurrentSummaryControlIndex As Integer = SummaryControls.IndexOf(SummaryControlToMove)
            ' The neighbour is the adjacent container in sorted Order. Swapping the two Order
            ' values swaps their rank and leaves every other container unchanged.
            Dim OtherSummaryControl As SummaryControlEditor = CType(SummaryControls(CurrentSummaryControlIndex + direction), SummaryControlEditor)
            Dim srcOrder As Integer = SummaryControlToMove.Order
            SummaryControlToMove.Order = OtherSummaryControl.Order
            OtherSummaryControl.Order = srcOrder

            ' The target index is taken before the removal. For a node at index 2, Up gives 1.
            ' Down gives 3, which after the removal places the node just after its former
            ' neighbour, now at index 2.
            Dim destPos As Integer = nodeToMove.Index + direction

            TreMain.Nodes.Remove(nodeToMove)
            TreMain.Nodes.Insert(destPos, nodeToMove)
            ' The moved node is selected again, and AfterNodeSelect recomputes the move buttons
            ' for its new position.
            TreMain.SelectedNode = nodeToMove
        End If

        If treenodeSummaryTabDict.ContainsKey(nodeToMove) Then
            ' Es wurde ein Summarytab verschoben
            ' 1. Parent (Summarycontrol) aktualisieren
            Dim ParentNode As TreeNode = nodeToMove.Parent
            Dim SummaryTabNode As TreeNode = nodeToMove
            ' Contols sind schon nach Order sortiert
            Dim ParentSummaryControl As SummaryControlEditor = CType(treenodeSummaryControlDict(ParentNode), SummaryControlEditor)
            Dim SummaryTabToMove As BaseSummaryTabEditor = CType(treenodeSummaryTabDict(SummaryTabNode), BaseSummaryTabEditor)
            ' The sorted container list is needed to find the neighbouring container when a page
            ' crosses a container boundary.
            Dim SummaryControls As List(Of ISummaryControlEditor) = ManifestMutable.EntityDefinition.SummaryControlsMutable.OrderBy(Function(x) x.Order).ToList
            ' Tabs muss sortiert werden
            Dim SummaryTabs As List(Of IBaseSummaryTabEditor) = ParentSummaryControl.SummaryTabListMutable.OrderBy(Function(x) x.Order).ToList

            ' Prüfen ob ganz oben - gilt nur für Up
            If SummaryTabs.First Is SummaryTabToMove And tagIsUp Then
                ' Das Item soll ganz nach oben, d.h. aus dem 2. Control in das erste Control verschoben werden
                Dim CurrentSummaryControlIndex As Integer = SummaryControls.IndexOf(ParentSummaryControl)
                ' AfterNodeSelect enables Up for a first page only when its container is not the
                ' first, so index minus one is valid here.
                Dim CurrentSummaryControl As ISummaryControlEditor = SummaryControls(CurrentSummaryControlIndex - 1)
                ' The target's pages are captured before the moved page is added, so the new Order
                ' is computed only from the pages already there.
                Dim OtherSummaryTabs As List(Of IBaseSummaryTabEditor) = CurrentSummaryControl.SummaryTabListMutable.OrderBy(Function(x) x.Order).ToList

                ' 1. Summarytab aus Original-Control löschen
                ParentSummaryControl.SummaryTabListMutable.Remove(SummaryTabToMove)
                ' 2. Summarytab in erstes Control schieben
                CurrentSummaryControl.SummaryTabListMutable.Add(SummaryTabToMove)
                ' 3. neue Order anpassen
                If OtherSummaryTabs.Any Then
                    ' The page goes to the end of the previous container. If that container's
                    ' pages have Order 1, 2 and 3, the moved page gets 4, which matches the node
                    ' being appended with Nodes.Add.
                    SummaryTabToMove.Order = OtherSummaryTabs.Last.Order + 1
                Else
                    SummaryTabToMove.Order = 1
                End If

                ' 3. UI anpassen
                Dim DestNode As TreeNode = summaryControlTreenodeDict(CurrentSummaryControl)

                ParentNode.Nodes.Remove(nodeToMove)
                ' The page keeps its entries in both page maps. Later lookups reach its new
                ' container through nodeToMove.Parent, which now returns DestNode.
                DestNode.Nodes.Add(nodeToMove)

                TreMain.SelectedNode = nodeToMove

            ElseIf SummaryTabs.Last Is SummaryTabToMove And tagIsDown Then

                ' Prüfen ob ganz unten - gild nur für Down
                ' Das Item soll ganz nach unten, d.h. aus dem ersten Control in das 2. Control verschoben werden
                Dim CurrentSummaryControlIndex As Integer = SummaryControls.IndexOf(ParentSummaryControl)
                ' AfterNodeSelect enables Down for a last page only when its container is not the
                ' last, so index plus one is valid here.
                Dim CurrentSummaryControl As ISummaryControlEditor = SummaryControls(CurrentSummaryControlIndex + 1)
                Dim OtherSummaryTabs As List(Of IBaseSummaryTabEditor) = CurrentSummaryControl.SummaryTabListMutable.OrderBy(Function(x) x.Order).ToList

                ' 1. Summarytab aus Original-Control löschen
                ParentSummaryControl.SummaryTabListMutable.Remove(SummaryTabToMove)
                ' 2. Summarytab in nächstes Control schieben
                CurrentSummaryControl.SummaryTabListMutable.Add(SummaryTabToMove)
                ' 3. neue Order anpassen
                If OtherSummaryTabs.Any Then
                    ' The page goes to the front of the next container. If that container's first
                    ' page has Order 1, the moved page gets 0 and sorts first, which matches the
                    ' insertion at index 0.
                    SummaryTabToMove.Order = OtherSummaryTabs.First.Order - 1
                Else
                    SummaryTabToMove.Order = 1
                End If

                ' 3. UI anpassen
                Dim DestNode As TreeNode = summaryControlTreenodeDict(CurrentSummaryControl)

                ParentNode.Nodes.Remove(nodeToMove)
                ' Inserting at index 0 keeps the node order equal to the new sorted Order in the
                ' target container.
                DestNode.Nodes.Insert(0, nodeToMove)

                TreMain.SelectedNode = nodeToMove

            Else
                ' Kein Wechsel des SummaryControls
                Dim CurrentIndex As Integer = SummaryTabs.IndexOf(SummaryTabToMove)
                ' Within one container, the page swaps its Order with the adjacent page in sorted
                ' order, and its node moves the same way as a container node does above.
                Dim OtherTab As BaseSummaryTabEditor = CType(SummaryTabs(CurrentIndex + direction), BaseSummaryTabEditor)
                Dim srcOrder As Integer = SummaryTabToMove.Order
                SummaryTabToMove.Order = OtherTab.Order
                OtherTab.Order = srcOrder

                Dim destPos As Integer = nodeToMove.Index + direction

                ParentNode.Nodes.Remove(nodeToMove)
                ParentNode.Nodes.Insert(destPos, nodeToMove)

                TreMain.SelectedNode = nodeToMove

            End If

        End If

    End Sub

#End Region

    ''' <summary>
    ''' SummaryControl hinzufügen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TlbMainAddTabControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainAddTabControl.Click
        ' Einen neuen SummaryControl in die Liste aufnehmen
        Dim summaryControl As New SummaryControlEditor

        ' Vergabe der Id, Order
        Dim OtherIds As List(Of Integer) = ManifestMutable.EntityDefinition.SummaryControlsMutable.Select(Function(x) x.Id).ToList
        ' The new Id is one more than the largest existing Id, whatever the order. Ids 1 and 4
        ' give 5, and no containers give 1.
        If OtherIds.Any Then
            summaryControl.Id = OtherIds.Max + 1
        Else
            summaryControl.Id = 1
        End If

        Dim SummaryControls As IOrderedEnumerable(Of ISummaryControlEditor) = ManifestMutable.EntityDefinition.SummaryControlsMutable.OrderBy(Function(x) x.Order)

        If SummaryControls.Any Then
            ' The new container is ranked last. If the highest Order is 3, it gets 4, which
            ' matches appending its node at the end of the root nodes.
            summaryControl.Order = SummaryControls.Last.Order + 1
        Else
            summaryControl.Order = 1
        End If
        ManifestMutable.EntityDefinition.SummaryControlsMutable.Add(summaryControl)

        Dim snode As TreeNode = AddSummaryControlToTree(summaryControl)

        TreMain.Nodes.Add(snode)
        ' Selecting the new node opens it in DynamicEditor and enables the page-add button through
        ' AfterNodeSelect.
        TreMain.SelectedNode = snode

    End Sub

    ''' <summary>
    ''' SummaryTab hinzufügen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TlbMainAddTabPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainAddTabPageFieldCategory.Click, TlbMainAddTabPagePictureField.Click, TlbMainAddTabPageTags.Click, TlbMainAddTabPageTextField.Click
        ' The target container is either the selected container or the parent container of a
        ' selected page. A new page therefore always lands in the container being looked at.
        Dim nodeSummaryControl As TreeNode = TreMain.SelectedNode
        If nodeSummaryControl Is Nothing = False Then
            Dim summaryControl As ISummaryControlEditor = Nothing
            Dim parent As TreeNode = Nothing
            If treenodeSummaryControlDict.ContainsKey(nodeSummaryControl) Then
                summaryControl = treenodeSummaryControlDict(nodeSummaryControl)
                parent = nodeSummaryControl
            End If

            If treenodeSummaryTabDict.ContainsKey(nodeSummaryControl) Then
                summaryControl = treenodeSummaryControlDict(nodeSummaryControl.Parent)
                parent = nodeSummaryControl.Parent
            End If

            If summaryControl Is Nothing = False AndAlso parent Is Nothing = False Then
                ' Einen neuen SummaryTab in die Liste aufnehmen
                Dim summaryTab As BaseSummaryTabEditor = Nothing

                ' Only these four menu items are wired to this handler, so one branch always sets
                ' summaryTab.
                If sender Is TlbMainAddTabPageFieldCategory Then
                    summaryTab = New FieldCategorySummaryTabEditor
                ElseIf sender Is TlbMainAddTabPagePictureField Then
                    summaryTab = New PictureFieldSummaryTabEditor
                ElseIf sender Is TlbMainAddTabPageTextField Then
                    summaryTab = New TextFieldSummaryTabEditor
                ElseIf sender Is TlbMainAddTabPageTags Then
                    summaryTab = New TagsSummaryTabEditor
                End If

                ' Vergabe der Id, Order
                Dim OtherIds As List(Of Integer) = summaryControl.SummaryTabListMutable.Select(Function(x) x.Id).ToList

                If OtherIds.Any Then
                    summaryTab.Id = OtherIds.Max + 1
                Else
                    summaryTab.Id = 1
                End If

                Dim SummaryTabs As IOrderedEnumerable(Of IBaseSummaryTabEditor) = summaryControl.SummaryTabListMutable.OrderBy(Function(x) x.Order)

                If SummaryTabs.Any Then
                    ' The page is ranked after the container's existing pages. AddSummaryTabToTree
                    ' appends its node, so the node position matches this Order.
                    summaryTab.Order = SummaryTabs.Last.Order + 1
                Else
                    summaryTab.Order = 1
                End If
                summaryControl.SummaryTabListMutable.Add(summaryTab)

                Dim snode As TreeNode = AddSummaryTabToTree(summaryTab, parent)
                TreMain.SelectedNode = snode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Eintrag löschen. Baum aktualisieren.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TlbMainDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainDelete.Click
        If TreMain.SelectedNode Is Nothing = False Then
            ' A container is deleted together with all its pages, which the confirmation message
            ' states. A page is deleted on its own. If the user answers No, nothing changes.
            If treenodeSummaryControlDict.ContainsKey(TreMain.SelectedNode) Then
                ' Es wurde ein Summarycontrol zum löschen ausgewählt
                Dim summaryControl As ISummaryControlEditor = treenodeSummaryControlDict(TreMain.SelectedNode)

                If MessageBox.Show(Common.Language.My.Resources.LangResource.DoYouWantToDeleteTabcontrolAllUnderlyingTabsWillBeDeletedAsWellThisActionCannotBeUndone, Common.Language.My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Yes Then
                    ' Löschen des Controls
                    DeleteSummaryControl(summaryControl)
                End If
            ElseIf treenodeSummaryTabDict.ContainsKey(TreMain.SelectedNode) Then
                ' Es wurde ein Summarytab zum löschen ausgewählt
                Dim summaryControl As ISummaryControlEditor = treenodeSummaryControlDict(TreMain.SelectedNode.Parent)
                Dim summaryTab As IBaseSummaryTabEditor = treenodeSummaryTabDict(TreMain.SelectedNode)
                If MessageBox.Show(String.Format(Common.Language.My.Resources.LangResource.DoYouWantToDeleteTab0ThisActionCannotBeUndone, summaryTab.ToDisplayString), Common.Language.My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Yes Then
                    ' Löschen des Tabs
                    DeleteSummaryTab(summaryControl, summaryTab)
                End If
            End If

            ' UI Aktualisierung
            TlbMainAddTabControl.Enabled = True
            TlbMainAddTabPage.Enabled = treenodeSummaryControlDict.Any
            ' After the removal, the buttons reflect whatever node the tree now has selected, if
            ' any. The move buttons are left for AfterNodeSelect to set.
            TlbMainDelete.Enabled = TreMain.SelectedNode Is Nothing = False

            ' Wenn kein Node vorhanden -> Properties leeren
            If TreMain.SelectedNode Is Nothing Then
                ' When no node remains selected, the editor would still show the deleted object,
                ' so it is cleared here.
                DynamicEditor.ClearObject()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Löscht den SummaryTab
    ''' </summary>
    ''' <param name="summaryControl">Zu welchem SummaryControl gehört das Tab</param>
    ''' <param name="summaryTab">Das SummaryTab zum löschen</param>
    Private Sub DeleteSummaryTab(ByVal summaryControl As ISummaryControlEditor, ByVal summaryTab As IBaseSummaryTabEditor)
        ' The page is removed from its container's list first. Then both map entries go, and
        ' finally the node, so the data, the maps and the tree stay in agreement.
        summaryControl.SummaryTabListMutable.Remove(summaryTab)

        ' Anpassen von treetab
        Dim SummaryTabNode As TreeNode = summaryTabTreenodeDict(summaryTab)
        RemoveHandler summaryTab.PropertyChanged, AddressOf UpdateNodeName
        treenodeSummaryTabDict.Remove(SummaryTabNode)
        summaryTabTreenodeDict.Remove(summaryTab)

        ' Tree Aktualisieren
        SummaryTabNode.Remove()
    End Sub

    ''' <summary>
    ''' Löschen des SummaryControls
    ''' </summary>
    ''' <param name="summaryControl">Das summarycontrol zum löschen</param>
    Private Sub DeleteSummaryControl(ByVal summaryControl As ISummaryControlEditor)
        ' Löschen von summaryControls
        ManifestMutable.EntityDefinition.SummaryControlsMutable.Remove(summaryControl)

        ' Tree aktualisieren
        Dim SummaryControlNode As TreeNode = summaryControlTreenodeDict(summaryControl)

        ' The container and its pages leave the maps and are no longer watched. Removing the node
        ' also removes its child page nodes from the tree.
        For Each SummaryTabNode As TreeNode In SummaryControlNode.Nodes
            Dim summaryTab As IBaseSummaryTabEditor = treenodeSummaryTabDict(SummaryTabNode)
            RemoveHandler summaryTab.PropertyChanged, AddressOf UpdateNodeName
            treenodeSummaryTabDict.Remove(SummaryTabNode)
            summaryTabTreenodeDict.Remove(summaryTab)
        Next
        RemoveHandler summaryControl.PropertyChanged, AddressOf UpdateNodeName
        treenodeSummaryControlDict.Remove(SummaryControlNode)
        summaryControlTreenodeDict.Remove(summaryControl)
        SummaryControlNode.Remove()
    End Sub

#End Region

#Region "key down"
    Private Sub TreMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreMain.KeyDown
        ' The Delete key goes through the same handler, and so through the same confirmation, as
        ' the toolbar button.
        If e.KeyCode = Keys.Delete Then
            TlbMainDelete_Click(sender, e)
        End If
    End Sub
#End Region

End Class
