Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.Common.Helpers

Partial Public Class CntFieldsTree
#Region "Variables"
    ''' <summary>
    ''' Maps each tree node to the category it shows. It forms a two-way lookup with the next field,
    ''' and both are filled by AddCategoryToTree and emptied by DeleteCategory. It stays Nothing
    ''' until LoadItems runs with a manifest, and becomes Nothing again after ClearObject.
    ''' </summary>
    Private treenodeCategoryDict As Dictionary(Of Windows.Forms.TreeNode, IFieldCategoryDefinitionEditor)
    Private categoryTreenodeDict As Dictionary(Of IFieldCategoryDefinitionEditor, Windows.Forms.TreeNode)
    ''' <summary>
    ''' Two-way lookup between field nodes and field editors. It is kept in step by AddFieldToTree
    ''' and DeleteField in the same way as the category pair.
    ''' </summary>
    Private treenodeFieldDict As Dictionary(Of Windows.Forms.TreeNode, IBaseFieldDefinitionEditor)
    Private fieldTreenodeDict As Dictionary(Of IBaseFieldDefinitionEditor, Windows.Forms.TreeNode)
    ''' <summary>
    ''' Ids of fields deleted since the last LoadItems. New field ids are taken from the maximum
    ''' over both the live fields and this list, so an id removed in this session is not handed out
    ''' again until the tree is reloaded.
    ''' </summary>
    Private deletedFieldIds As List(Of Integer)
    ''' <summary>
    ''' Category counterpart of deletedFieldIds, used in the same way when a new category id is
    ''' computed.
    ''' </summary>
    Private deletedCategoryIds As List(Of Integer)
    Private _ManifestMutable As ManifestEditor
    Private _DynamicEditor As CntDynamicEditor
#End Region

    Public Sub New()
        Me.InitializeComponent()

        ' The toolbar font is adjusted before scaling so that the toolbar images are sized against
        ' the final font.
        Me.TlbMain.Font = FontSizePercentageHelper.AdjustFont(Me.TlbMain.Font)
        ' One Graphics from this control serves all three scaling calls. ImgTreeviewScaled is
        ' filled from ImgTreeview, and TreMain draws from the scaled list. Indexes 0, 1 and 2 are
        ' used for category, field and system field nodes.
        Dim g As Drawing.Graphics = Me.CreateGraphics()
        ImageScalingHelper.ScaleToolStrip(Me.TlbMain, g)
        ImageScalingHelper.ScaleImageList(Me.ImgTreeview, Me.ImgTreeviewScaled, g)
        g.Dispose()
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Source of the categories and fields that are shown and edited. Setting it does not rebuild
    ''' the tree, so LoadItems must be called afterwards.
    ''' </summary>
    Public Property ManifestMutable As ManifestEditor
        Get
            Return Me._ManifestMutable
        End Get
        Set(value As ManifestEditor)
            Me._ManifestMutable = value
        End Set
    End Property

    ''' <summary>
    ''' Receives the selected category or field in OpenProperties. It is used without a null check
    ''' whenever a node becomes selected, so it must be set before LoadItems selects the first node.
    ''' </summary>
    Public Property DynamicEditor As CntDynamicEditor
        Get
            Return Me._DynamicEditor
        End Get
        Set(value As CntDynamicEditor)
            Me._DynamicEditor = value
        End Set
    End Property

    ''' <summary>
    ''' Reports the toolbar's preferred size, not the size of the whole control with its tree.
    ''' </summary>
    Public ReadOnly Property PreferredSize As Drawing.Size
        Get
            Return Me.TlbMain.PreferredSize
        End Get
    End Property
#End Region

#Region "Load treeview"
    ''' <summary>
    ''' Rebuilds the tree from ManifestMutable. Without a manifest it only empties the tree and
    ''' leaves the lookup dictionaries untouched. Categories are registered before fields because
    ''' AddFieldToTree finds each field's parent node through categoryTreenodeDict.
    ''' </summary>
    Public Sub LoadItems()
        ' Under Mono, clearing the nodes while one is selected selects another one and raises
        ' AfterSelect on the maps being rebuilt; no selection, no event.
        Me.TreMain.SelectedNode = Nothing
        Me.TreMain.Nodes.Clear()

        If Not Me.ManifestMutable Is Nothing Then
            ' Redrawing is suspended while every node is created. It resumes at EndUpdate below.
            Me.TreMain.BeginUpdate()
            ' The objects of the previous load are no longer watched, so a reload does not
            ' subscribe them a second time.
            Me.DetachHandlers()
            ' Deleted-id lists restart empty, so ids deleted before a reload may be assigned again
            ' afterwards.
            Me.deletedFieldIds = New List(Of Integer)
            Me.deletedCategoryIds = New List(Of Integer)
            Me.treenodeCategoryDict = New Dictionary(Of Windows.Forms.TreeNode, IFieldCategoryDefinitionEditor)
            Me.categoryTreenodeDict = New Dictionary(Of IFieldCategoryDefinitionEditor, Windows.Forms.TreeNode)
            ' Category nodes are only created and registered here. They are not attached to the
            ' tree until every field has been hung under its category.
            For Each cat As IFieldCategoryDefinitionEditor In Me.ManifestMutable.EntityDefinition.CategoriesMutable.OrderBy(Function(x) x.Order)
                Me.AddCategoryToTree(cat)
            Next

            Me.treenodeFieldDict = New Dictionary(Of Windows.Forms.TreeNode, IBaseFieldDefinitionEditor)
            Me.fieldTreenodeDict = New Dictionary(Of IBaseFieldDefinitionEditor, Windows.Forms.TreeNode)
            ' Fields are sorted by Order across all categories. Each one is appended to its own
            ' category node, so within a category the nodes end up in ascending Order. Every
            ' field's CategoryMutable must be one of the categories loaded above, or the
            ' dictionary lookup throws KeyNotFoundException.
            For Each field As IBaseFieldDefinitionEditor In Me.ManifestMutable.EntityDefinition.FieldsMutable.OrderBy(Function(x) x.Order)
                Me.AddFieldToTree(field)
            Next

            'Add all categories to treeview (they are ordered together with the fields by the order property)
            For Each treenode As Windows.Forms.TreeNode In Me.categoryTreenodeDict.Values
                ' Whole branches are attached at once while updates are still suspended.
                Me.TreMain.Nodes.Add(treenode)
            Next

            'Select the first node
            If Me.categoryTreenodeDict.Any Then
                ' Selecting a node raises AfterSelect, which loads that category into
                ' DynamicEditor and sets the toolbar button states.
                Me.TreMain.SelectedNode = Me.TreMain.Nodes(0)
            End If

            Me.TreMain.ExpandAll()
            Me.TreMain.EndUpdate()

            'Scroll the selected field into view 
            'Bug in .Net 1.1: when using ExpandAll() on a tree with a lot of nodes the selected node is scrolled out of view
            If Me.TreMain.SelectedNode IsNot Nothing Then
                Me.TreMain.SelectedNode.EnsureVisible()
            End If
        End If
    End Sub
#End Region

#Region "Clear objects"
    ''' <summary>
    ''' Unsubscribes from every category and field that was being watched and drops all lookups, the
    ''' deleted-id lists and the manifest. It then calls LoadItems, which with no manifest just
    ''' empties the tree. Dispose also calls this.
    ''' </summary>
    Public Sub ClearObject()
        Me.DetachHandlers()

        If Me.treenodeCategoryDict IsNot Nothing Then
            Me.treenodeCategoryDict.Clear()
            Me.treenodeCategoryDict = Nothing
        End If
        If Me.categoryTreenodeDict IsNot Nothing Then
            Me.categoryTreenodeDict.Clear()
            Me.categoryTreenodeDict = Nothing
        End If
        If Me.treenodeFieldDict IsNot Nothing Then
            Me.treenodeFieldDict.Clear()
            Me.treenodeFieldDict = Nothing
        End If
        If Me.fieldTreenodeDict IsNot Nothing Then
            Me.fieldTreenodeDict.Clear()
            Me.fieldTreenodeDict = Nothing
        End If
        If Me.deletedFieldIds IsNot Nothing Then
            Me.deletedFieldIds.Clear()
            Me.deletedFieldIds = Nothing
        End If
        If Me.deletedCategoryIds IsNot Nothing Then
            Me.deletedCategoryIds.Clear()
            Me.deletedCategoryIds = Nothing
        End If
        ' ManifestMutable is cleared before LoadItems so that the reload takes the empty-tree
        ' path.
        Me.ManifestMutable = Nothing

        Me.LoadItems()
    End Sub

    Private Sub DetachHandlers()
        If Me.categoryTreenodeDict IsNot Nothing Then
            For Each cat As IFieldCategoryDefinitionEditor In Me.categoryTreenodeDict.Keys
                ' Handlers have to be removed before the dictionaries are cleared or replaced,
                ' because their keys are the only record of which objects were subscribed.
                ' Otherwise a later rename would call UpdateNodeName on a control with no lookups.
                RemoveHandler cat.PropertyChanged, AddressOf Me.UpdateNodeName
            Next
        End If
        If Me.fieldTreenodeDict IsNot Nothing Then
            For Each field As IBaseFieldDefinitionEditor In Me.fieldTreenodeDict.Keys
                RemoveHandler field.PropertyChanged, AddressOf Me.UpdateNodeName
            Next
        End If
    End Sub
#End Region

#Region "Treeview item arrangement"
    ''' <summary>
    ''' Creates a category node with image 0, subscribes to its renames and registers it both ways.
    ''' The node is returned unattached, so the caller decides where it goes in TreMain.Nodes.
    ''' Adding the same category twice makes Dictionary.Add throw ArgumentException.
    ''' </summary>
    Private Function AddCategoryToTree(ByVal cat As IFieldCategoryDefinitionEditor) As Windows.Forms.TreeNode
        Dim treenode As New Windows.Forms.TreeNode(cat.Name, 0, 0)

        AddHandler cat.PropertyChanged, AddressOf Me.UpdateNodeName
        Me.categoryTreenodeDict.Add(cat, treenode)
        Me.treenodeCategoryDict.Add(treenode, cat)

        Return treenode
    End Function

    ''' <summary>
    ''' Uses image 2 for system fields and 1 for all others. Unlike the category version, it
    ''' attaches the node right away by appending it to the end of its category node. Callers must
    ''' therefore add fields in ascending Order, or call it only for a field that sorts last.
    ''' </summary>
    Private Function AddFieldToTree(ByVal field As IBaseFieldDefinitionEditor) As Windows.Forms.TreeNode
        Dim imageIndex As Integer = 1
        If field.IsSystem Then imageIndex = 2
        Dim treenode As New Windows.Forms.TreeNode(field.Name, imageIndex, imageIndex)

        AddHandler field.PropertyChanged, AddressOf Me.UpdateNodeName
        Me.categoryTreenodeDict.Item(field.CategoryMutable).Nodes.Add(treenode)
        Me.treenodeFieldDict.Add(treenode, field)
        Me.fieldTreenodeDict.Add(field, treenode)

        Return treenode
    End Function

    ''' <summary>
    ''' Keeps node text in step with renames and ignores every other property. Senders are matched
    ''' by concrete type, so the category and field branches are independent. A sender not
    ''' registered in the matching dictionary makes the lookup throw.
    ''' </summary>
    Private Sub UpdateNodeName(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        If TypeOf sender Is FieldCategoryDefinitionEditor Then
            Dim cat As FieldCategoryDefinitionEditor = CType(sender, FieldCategoryDefinitionEditor)
            Dim category As Windows.Forms.TreeNode = Me.categoryTreenodeDict.Item(cat)
            If e.PropertyName = "Name" Then
                category.Text = cat.Name
            End If
        End If

        If TypeOf sender Is BaseFieldDefinitionEditor Then
            Dim field As BaseFieldDefinitionEditor = CType(sender, BaseFieldDefinitionEditor)
            Dim category As Windows.Forms.TreeNode = Me.fieldTreenodeDict.Item(field)
            If e.PropertyName = "Name" Then
                category.Text = field.Name
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the node's object for editing, then derives the toolbar state from the node's
    ''' position. Add field needs at least one category. Move up and down are set so that MoveItem
    ''' never steps past either end of the ordered lists.
    ''' </summary>
    Private Sub AfterNodeSelect(ByVal sender As Object, ByVal e As Windows.Forms.TreeViewEventArgs) Handles TreMain.AfterSelect
        Me.OpenProperties(e.Node)

        Me.TlbMainAddCategory.Enabled = True
        Me.TlbMainAddField.Enabled = Me.treenodeCategoryDict.Any
        Me.TlbMainDelete.Enabled = True

        If Me.treenodeCategoryDict.ContainsKey(e.Node) Then
            ' Positions are compared by reference with Is against the categories sorted by Order,
            ' not by node index.
            Dim ordCategories As IOrderedEnumerable(Of IFieldCategoryDefinitionEditor) = Me.ManifestMutable.EntityDefinition.CategoriesMutable.OrderBy(Function(x) x.Order)
            Dim cat As IFieldCategoryDefinitionEditor = Me.treenodeCategoryDict.Item(e.Node)
            ' With zero or one category there is nowhere to move, so both buttons are disabled.
            If ordCategories.Count <= 1 Then
                Me.TlbMainMoveUp.Enabled = False
                Me.TlbMainMoveDown.Enabled = False
            Else
                If ordCategories.First Is cat Then
                    'First category
                    Me.TlbMainMoveUp.Enabled = False
                    Me.TlbMainMoveDown.Enabled = True
                ElseIf ordCategories.Last Is cat Then
                    'Last category
                    Me.TlbMainMoveUp.Enabled = True
                    Me.TlbMainMoveDown.Enabled = False
                Else
                    Me.TlbMainMoveUp.Enabled = True
                    Me.TlbMainMoveDown.Enabled = True
                End If
            End If
        ElseIf Me.treenodeFieldDict.ContainsKey(e.Node) Then
            ' For a field, move up is blocked only when the field is first in the first category,
            ' and move down only when it is last in the last category. For example, with
            ' categories A (Order 1) and B (Order 2), the first field of B can still move up, and
            ' MoveItem then transfers it to the end of A.
            Dim baseField As IBaseFieldDefinitionEditor = Me.treenodeFieldDict.Item(e.Node)

            Dim ordCategories As IOrderedEnumerable(Of IFieldCategoryDefinitionEditor) = Me.ManifestMutable.EntityDefinition.CategoriesMutable.OrderBy(Function(x) x.Order)
            Dim ordFields As IOrderedEnumerable(Of IBaseFieldDefinitionEditor) = From field As IBaseFieldDefinitionEditor In Me.ManifestMutable.EntityDefinition.FieldsMutable
                                                                                    Where field.Category Is baseField.Category
                                                                                    Order By field.Order

            'Field move up enabled
            If ordFields.First Is baseField And ordCategories.First Is baseField.Category Then
                Me.TlbMainMoveUp.Enabled = False
            Else
                Me.TlbMainMoveUp.Enabled = True
            End If

            'Field move down enabled
            If ordFields.Last Is baseField And ordCategories.Last Is baseField.Category Then
                Me.TlbMainMoveDown.Enabled = False
            Else
                Me.TlbMainMoveDown.Enabled = True
            End If
        Else
            ' A node in neither dictionary cannot be moved.
            Me.TlbMainMoveUp.Enabled = False
            Me.TlbMainMoveDown.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads the editor from the current selection, or clears the editor when nothing is
    ''' selected.
    ''' </summary>
    Public Sub OpenProperties()
        If Me.TreMain.SelectedNode IsNot Nothing Then
            Me.OpenProperties(Me.TreMain.SelectedNode)
        Else
            Me.DynamicEditor.ClearObject()
        End If
    End Sub
    ''' <summary>
    ''' EditObject is assigned before LoadObject so that the editor loads the new object. A node
    ''' found in neither dictionary leaves the editor showing its previous object.
    ''' </summary>
    Private Sub OpenProperties(ByVal node As Windows.Forms.TreeNode)
        If Me.treenodeCategoryDict.ContainsKey(node) Then
            Me.DynamicEditor.EditObject = Me.treenodeCategoryDict.Item(node)
            Me.DynamicEditor.LoadObject()
        End If

        If Me.treenodeFieldDict.ContainsKey(node) Then
            Me.DynamicEditor.EditObject = Me.treenodeFieldDict.Item(node)
            Me.DynamicEditor.LoadObject()
        End If
    End Sub

    ''' <summary>
    ''' Handles both move buttons, where diff is -1 for up and +1 for down. The Enabled check reuses
    ''' the bounds worked out in AfterNodeSelect, so the neighbour index computed below stays inside
    ''' the list. A node is assumed to be selected.
    ''' </summary>
    Private Sub MoveItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainMoveUp.Click, TlbMainMoveDown.Click
        Dim up As Boolean = sender Is Me.TlbMainMoveUp
        Dim down As Boolean = sender Is Me.TlbMainMoveDown
        If (up And Not Me.TlbMainMoveUp.Enabled) OrElse (down And Not Me.TlbMainMoveDown.Enabled) Then Exit Sub

        Dim selectedNode As Windows.Forms.TreeNode = Me.TreMain.SelectedNode

        Dim diff As Integer = 1
        If up Then diff = -1

        'Move category
        If Me.treenodeCategoryDict.ContainsKey(selectedNode) Then
            'Get the order tables with the new situation and all items on their place
            Dim ordCategories As List(Of IFieldCategoryDefinitionEditor) = Me.ManifestMutable.EntityDefinition.CategoriesMutable.OrderBy(Function(x) x.Order).ToList
            ' Categories trade Order values with their neighbour in the sorted list, so gaps are
            ' kept. For example, with Orders 1, 3 and 7, moving the category with 3 down gives it
            ' 7 and gives the other one 3.
            Dim category1 As FieldCategoryDefinitionEditor = CType(Me.treenodeCategoryDict.Item(selectedNode), FieldCategoryDefinitionEditor)
            ' The neighbour is found by position in the Order-sorted list, which is the same
            ' sequence as the top-level nodes.
            Dim category2 As FieldCategoryDefinitionEditor = CType(ordCategories.Item(ordCategories.IndexOf(category1) + diff), FieldCategoryDefinitionEditor)

            'Switch orders
            Dim bckOrder As Integer = category1.Order
            category1.Order = category2.Order
            category2.Order = bckOrder

            'Switch treeview nodes
            Dim itemIndex As Integer = selectedNode.Index + diff
            ' Index is taken before removal. Moving a node at index 1 of 3 down removes it,
            ' leaving 2 nodes, and inserts it at 2, which places it after its former next sibling.
            ' Moving it up inserts it at 0.
            Me.TreMain.Nodes.Remove(selectedNode)
            Me.TreMain.Nodes.Insert(itemIndex, selectedNode)

            'Select the category
            Me.TreMain.SelectedNode = selectedNode
        End If

        'Move field
        If Me.treenodeFieldDict.ContainsKey(selectedNode) Then

            'Get some objects
            Dim treeparent As Windows.Forms.TreeNode = selectedNode.Parent
            ' Cast to the concrete editor so that CategoryMutable and Order can be written.
            Dim field1 As BaseFieldDefinitionEditor = CType(Me.treenodeFieldDict.Item(selectedNode), BaseFieldDefinitionEditor)
            ' Sorted categories are used to find the previous or next category when a field
            ' crosses a boundary.
            Dim ordCategories As List(Of IFieldCategoryDefinitionEditor) = Me.ManifestMutable.EntityDefinition.CategoriesMutable.OrderBy(Function(x) x.Order).ToList

            'Get ordered fields within the category
            Dim ordFields As List(Of IBaseFieldDefinitionEditor) = Me.ManifestMutable.EntityDefinition.FieldsMutable.Where(Function(y) y.Category Is field1.Category).OrderBy(Function(x) x.Order).ToList

            'Move up
            If ordFields.First Is field1 And up Then
                'Set new (previous) category and (last+1) order
                Dim ordFields2 As List(Of IBaseFieldDefinitionEditor) = (From field As IBaseFieldDefinitionEditor In Me.ManifestMutable.EntityDefinition.FieldsMutable
                                                                         Where field.Category Is ordCategories(ordCategories.IndexOf(field1.CategoryMutable) - 1)
                                                                         Order By field.Order).ToList
                ' The field leaves the top of its category and takes the end of the previous one.
                ' ordFields2 was built with ToList while field1 still had its old category, so it
                ' lists only the target's own fields. For example, target Orders 2 and 5 give the
                ' field 6, and an empty target gives 1. Add appends the node to match.
                field1.CategoryMutable = ordCategories(ordCategories.IndexOf(field1.CategoryMutable) - 1)
                If ordFields2.Any Then
                    field1.Order = ordFields2.Last.Order + 1
                Else
                    field1.Order = 1
                End If

                'Switch treeview nodes
                Dim itemIndex2 As Integer = selectedNode.Index + diff
                Dim treeparent2 As Windows.Forms.TreeNode = Me.categoryTreenodeDict.Item(field1.CategoryMutable)
                treeparent.Nodes.Remove(selectedNode)
                treeparent2.Nodes.Add(selectedNode)

                'Select the field
                Me.TreMain.SelectedNode = selectedNode
                ' Leaving here keeps the within-category swap below from running with the field's
                ' old neighbours.
                Exit Sub
            End If

            'Move down
            If ordFields.Last Is field1 And down Then
                'Set new (next) category and (first-1) order
                Dim ordFields2 As List(Of IBaseFieldDefinitionEditor) = (From field As IBaseFieldDefinitionEditor In Me.ManifestMutable.EntityDefinition.FieldsMutable
                                                                         Where field.Category Is ordCategories(ordCategories.IndexOf(field1.CategoryMutable) + 1)
                                                                         Order By field.Order).ToList
                ' The field leaves the bottom of its category and takes the top of the next one
                ' with first Order minus 1. For example, target Orders 1 and 4 give 0, so Order
                ' can become zero or negative. An empty target gives 1. The node is inserted at
                ' index 0 to match.
                field1.CategoryMutable = ordCategories(ordCategories.IndexOf(field1.CategoryMutable) + 1)
                If ordFields2.Any Then
                    field1.Order = ordFields2.First.Order - 1
                Else
                    field1.Order = 1
                End If

                'Switch treeview nodes
                Dim itemIndex2 As Integer = selectedNode.Index + diff
                Dim treeparent2 As Windows.Forms.TreeNode = Me.categoryTreenodeDict.Item(field1.CategoryMutable)
                treeparent.Nodes.Remove(selectedNode)
                treeparent2.Nodes.Insert(0, selectedNode)

                'Select the field
                Me.TreMain.SelectedNode = selectedNode
                ' Leaving here keeps the regular swap from running after the category change.
                Exit Sub
            End If

            'Move field regular
            Dim currentOrder As Integer = ordFields.IndexOf(field1)
            ' Regular case: the field trades Order values with the adjacent field in its category.
            ' For example, Orders 2 and 9 become 9 and 2. The node then moves one place using the
            ' same remove and insert index rule as categories.
            Dim field2 As BaseFieldDefinitionEditor = CType(ordFields(currentOrder + diff), BaseFieldDefinitionEditor)

            'Switch orders
            Dim bckOrder As Integer = field1.Order
            field1.Order = field2.Order
            field2.Order = bckOrder

            'Switch treeview nodes
            Dim itemIndex As Integer = selectedNode.Index + diff
            treeparent.Nodes.Remove(selectedNode)
            treeparent.Nodes.Insert(itemIndex, selectedNode)

            'Select the field
            Me.TreMain.SelectedNode = selectedNode
        End If
    End Sub
#End Region

#Region "Toolbar"
    ''' <summary>
    ''' Appends a new category. Its id is one above the largest live or deleted id, so with live ids
    ''' 1 and 2 and deleted id 3 the new id is 4. Its Order is one above the current last, which
    ''' places it at the bottom.
    ''' </summary>
    Private Sub TlbMainAddCategory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainAddCategory.Click
        'Create new category
        Dim cat As FieldCategoryDefinitionEditor = New FieldCategoryDefinitionEditor

        'Set new ID
        Dim fieldIds As List(Of Integer) = (From x As IFieldCategoryDefinitionEditor In Me.ManifestMutable.EntityDefinition.CategoriesMutable Select x.Id).ToList
        ' Including deleted ids keeps an id removed in this session from being reused.
        fieldIds.AddRange(Me.deletedCategoryIds)
        If fieldIds.Any Then
            cat.Id = fieldIds.Max + 1
        Else
            cat.Id = 1
        End If

        'Set new order
        Dim ordCategories As IOrderedEnumerable(Of IFieldCategoryDefinitionEditor) = Me.ManifestMutable.EntityDefinition.CategoriesMutable.OrderBy(Function(x) x.Order)
        If ordCategories.Any Then
            cat.Order = ordCategories.Last.Order + 1
        Else
            cat.Order = 1
        End If

        'Add to manifest
        Me.ManifestMutable.EntityDefinition.CategoriesMutable.Add(cat)

        'Add to treeview
        Dim treenode As Windows.Forms.TreeNode = Me.AddCategoryToTree(cat)
        ' AddCategoryToTree returns an unattached node, so it is appended here, matching its
        ' last-place Order. Selecting it opens it in the editor through AfterSelect.
        Me.TreMain.Nodes.Add(treenode)

        'Select item
        Me.TreMain.SelectedNode = treenode
    End Sub

    ''' <summary>
    ''' Picks the target category from the selection: the selected category, or the category of the
    ''' selected field. With nothing selected it takes the first category in collection order, and
    ''' First throws InvalidOperationException if there are none. A field is created only when the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub TlbMainAddField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainAddField.Click
        'Create new field definition info and set category
        Dim info As NewFieldDefinitionInfo = New NewFieldDefinitionInfo
        If Me.TreMain.SelectedNode Is Nothing Then
            info.Category = Me.ManifestMutable.EntityDefinition.CategoriesMutable.First
        Else
            If Me.treenodeCategoryDict.ContainsKey(Me.TreMain.SelectedNode) Then info.Category = Me.treenodeCategoryDict.Item(Me.TreMain.SelectedNode)
            If Me.treenodeFieldDict.ContainsKey(Me.TreMain.SelectedNode) Then info.Category = Me.treenodeFieldDict.Item(Me.TreMain.SelectedNode).CategoryMutable
        End If

        'Create field and let the user edit it
        Using frm As FrmEditObject = New FrmEditObject
            ' The dialog edits a NewFieldDefinitionInfo and not a field. Name, type and category
            ' are copied into a real field afterwards.
            frm.Size = New Drawing.Size(1200, 750)
            frm.MinimumSize = frm.Size
            frm.ManifestEditor = Me.ManifestMutable
            frm.HeaderText = LangResource.AddNewField
            frm.EditObject = info

            'Save the field
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The field is built through the parameterless constructor of the chosen type.
                ' That type must derive from BaseFieldDefinitionEditor, or the cast throws
                ' InvalidCastException.
                Dim field As FieldDefinition.BaseFieldDefinitionEditor = CType(Activator.CreateInstance(info.FieldType), FieldDefinition.BaseFieldDefinitionEditor)
                field.Name = info.Name
                field.CategoryMutable = info.Category

                'Set new ID
                Dim fieldIds As List(Of Integer) = (From x As IBaseFieldDefinitionEditor In Me.ManifestMutable.EntityDefinition.FieldsMutable Select x.Id).ToList
                fieldIds.AddRange(Me.deletedFieldIds)
                If fieldIds.Any Then
                    ' Same id rule as for categories. The id also names the database column, so id
                    ' 7 gives "Field_7". Because deleted ids are not reused, the new column never
                    ' repeats the column of a field deleted in this session.
                    field.Id = fieldIds.Max + 1
                Else
                    field.Id = 1
                End If

                'Set new order
                Dim ordFields As IOrderedEnumerable(Of IBaseFieldDefinitionEditor) = From x As IBaseFieldDefinitionEditor In Me.ManifestMutable.EntityDefinition.FieldsMutable
                                                                                                           Where x.Category Is field.Category
                                                                                                           Order By x.Order
                ' The query runs here, before the field joins FieldsMutable, so it counts only
                ' existing fields of the category. The new Order puts the field last, which
                ' matches AddFieldToTree appending its node at the end.
                If ordFields.Any Then
                    field.Order = ordFields.Last.Order + 1
                Else
                    field.Order = 1
                End If

                'Set new database column name
                field.DatabaseColumn = String.Format("Field_{0}", field.Id)

                'Add to manifest
                Me.ManifestMutable.EntityDefinition.FieldsMutable.Add(field)

                'Add to treeview
                Dim treenode As Windows.Forms.TreeNode = Me.AddFieldToTree(field)
                ' AddFieldToTree already attached the node to its category, so it only needs to be
                ' selected to open it in the editor.
                Me.TreMain.SelectedNode = treenode
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Removes the selected category or field after confirmation. A category holding any system
    ''' field is refused, and system fields can never be deleted. Button states are recomputed
    ''' afterwards, and the editor is cleared if no node remains selected.
    ''' </summary>
    Private Sub TlbMainDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainDelete.Click
        If Not Me.TreMain.SelectedNode Is Nothing Then
            'Delete category
            If Me.treenodeCategoryDict.ContainsKey(Me.TreMain.SelectedNode) Then
                Dim cat As IFieldCategoryDefinitionEditor = Me.treenodeCategoryDict.Item(Me.TreMain.SelectedNode)

                'If there is a system field in the category, don't delete the category
                For Each field As IBaseFieldDefinition In Me.ManifestMutable.EntityDefinition.Fields
                    ' Fields are checked through the read-only Fields view, matching categories by
                    ' reference.
                    If field.Category Is cat AndAlso field.IsSystem Then
                        MessageBox.Show(LangResource.CannotDeleteThisCategoryBecauseItContainsASystemFieldFirstMoveThoseFieldsToAnotherCategoryAndTryAgain, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                Next

                'Delete the category
                If MessageBox.Show(String.Format(LangResource.DoYouWantToDeleteCategory0AllUnderlyingFieldsWillBeDeletedAsWellThisActionCannotBeUndone, cat.Name), LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    Me.DeleteCategory(cat)
                End If

            'Delete field
            ElseIf Me.treenodeFieldDict.ContainsKey(Me.TreMain.SelectedNode) Then
                Dim field As IBaseFieldDefinitionEditor = Me.treenodeFieldDict.Item(Me.TreMain.SelectedNode)
                Dim fieldItem As FieldDefinition.BaseFieldDefinitionEditor = CType(field, FieldDefinition.BaseFieldDefinitionEditor)

                'Don't delete system fields
                If field.IsSystem Then
                    ' The message shows the concrete editor's FieldType.
                    MessageBox.Show(String.Format(LangResource.FieldOfType0CannotBeDeleted, fieldItem.FieldType), LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                'Delete
                If MessageBox.Show(String.Format(LangResource.DoYouWantToDeleteField0ThisActionCannotBeUndone, field.Name), LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    Me.DeleteField(field)
                End If
            End If

            'Enable disable
            Me.TlbMainAddCategory.Enabled = True
            ' Recomputed here whether or not the removal moved the selection, because categories
            ' or nodes may have disappeared.
            Me.TlbMainAddField.Enabled = Me.treenodeCategoryDict.Any
            Me.TlbMainDelete.Enabled = Not Me.TreMain.SelectedNode Is Nothing

            'Clear edited object
            If Me.TreMain.SelectedNode Is Nothing Then
                Me.DynamicEditor.ClearObject()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the field from the manifest and records its id. It then drops both lookups and
    ''' detaches the node. The integrity worker runs last, on the manifest without the field, so
    ''' references to the removed field can be corrected.
    ''' </summary>
    Private Sub DeleteField(ByVal field As IBaseFieldDefinitionEditor)
        'Remove from manifest and mark as deleted
        Me.ManifestMutable.EntityDefinition.FieldsMutable.Remove(field)
        Me.deletedFieldIds.Add(field.Id)

        'Remove from treeview
        Dim treenode As Windows.Forms.TreeNode = Me.fieldTreenodeDict.Item(field)
        RemoveHandler field.PropertyChanged, AddressOf Me.UpdateNodeName
        Me.treenodeFieldDict.Remove(treenode)
        Me.fieldTreenodeDict.Remove(field)
        treenode.Remove()

        'Correct field references
        Dim integrityWorker As ManifestFieldReferenceIntegrityWorker = New ManifestFieldReferenceIntegrityWorker(Me.ManifestMutable)
        integrityWorker.CheckAndCorrect()
    End Sub

    ''' <summary>
    ''' Deletes every field of the category through DeleteField, then the category itself, recording
    ''' each id. The integrity worker runs once per field and once more at the end.
    ''' </summary>
    Private Sub DeleteCategory(ByVal cat As IFieldCategoryDefinitionEditor)
        'Delete all fields under this category
        Dim fields As IBaseFieldDefinitionEditor() = (From field As IBaseFieldDefinitionEditor In Me.ManifestMutable.EntityDefinition.FieldsMutable Where field.Category Is cat).ToArray
        For Each field As IBaseFieldDefinitionEditor In fields
            Me.DeleteField(field)
        Next

        'Remove from manifest and add to deleted list
        Me.ManifestMutable.EntityDefinition.CategoriesMutable.Remove(cat)
        Me.deletedCategoryIds.Add(cat.Id)

        'Remove from treeview
        Dim treenode As Windows.Forms.TreeNode = Me.categoryTreenodeDict.Item(cat)
        RemoveHandler cat.PropertyChanged, AddressOf Me.UpdateNodeName
        Me.treenodeCategoryDict.Remove(treenode)
        Me.categoryTreenodeDict.Remove(cat)
        treenode.Remove()

        'Correct field references
        Dim integrityWorker As ManifestFieldReferenceIntegrityWorker = New ManifestFieldReferenceIntegrityWorker(Me.ManifestMutable)
        integrityWorker.CheckAndCorrect()
    End Sub

    Private Sub TreMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreMain.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Delete Then
            ' The Delete key runs the same path as the toolbar button, including its refusals and
            ' confirmation dialogs.
            Me.TlbMainDelete_Click(sender, e)
        End If
    End Sub
#End Region

End Class
