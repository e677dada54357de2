Imports System.Reflection
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Editor.Attributes

Public Class CntNewMainFormToolbarItem
    Public Event ToolbarItemChanged(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Pairs each attribute instance with the node built for its type, so the nodes can be sorted
    ''' by the attribute's Order before they are shown. A list, not a dictionary: attributes compare
    ''' equal by value, so two types with the same Order would be one key.
    ''' </summary>
    Private ReadOnly attributeTreeviewList As New List(Of KeyValuePair(Of NewToolbarItemOrderAttribute, TreeNode))
    Private _SelectedToolbarItem As IBaseToolbarItemDefinitionEditor
    Public Sub New()
        InitializeComponent()
        ' This runs once, at construction, so the list reflects only the types found then.
        AddFields()
        Height = 350
    End Sub

    Public Property SelectedToolbarItem As IBaseToolbarItemDefinitionEditor
        Get
            Return _SelectedToolbarItem
        End Get
        Set(value As IBaseToolbarItemDefinitionEditor)
            _SelectedToolbarItem = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one node per type in the executing assembly that carries
    ''' NewToolbarItemOrderAttribute, creating an instance through its parameterless constructor; a
    ''' type without one, or one not implementing IBaseToolbarItemDefinitionEditor, throws here.
    ''' </summary>
    Private Sub AddFields()
        ' Clear the list and dictionary
        TreMain.Nodes.Clear()
        attributeTreeviewList.Clear()

        TreMain.BeginUpdate()

        ImgTreeview.Images.Clear()
        ImgTreeviewScaled.Images.Clear()

        For Each t As Type In Assembly.GetExecutingAssembly().GetTypes()
            Dim attribute = t.GetCustomAttribute(Of NewToolbarItemOrderAttribute)
            If attribute Is Nothing Then Continue For
            Dim toolbarItem As IBaseToolbarItemDefinitionEditor = DirectCast(Activator.CreateInstance(t), IBaseToolbarItemDefinitionEditor)
            ImgTreeview.Images.Add(toolbarItem.Icon)
            ' The icon was just appended, so its index is the last one; for example, the third
            ' matching type gets image 2, keeping node and icon paired.
            Dim index = ImgTreeview.Images.Count - 1
            Dim treeNode = New TreeNode(toolbarItem.ToDisplayString(), index, index)
            treeNode.Tag = toolbarItem
            attributeTreeviewList.Add(New KeyValuePair(Of NewToolbarItemOrderAttribute, TreeNode)(attribute, treeNode))
        Next


        ' GetTypes returns types in no set order, so sorting by Order fixes the display order;
        ' OrderBy is stable, so ties keep discovery order.
        For Each kvp As KeyValuePair(Of NewToolbarItemOrderAttribute, TreeNode) In attributeTreeviewList.OrderBy(Function(x) x.Key.Order)
            TreMain.Nodes.Add(kvp.Value)
        Next
  
        Using graphics = CreateGraphics()
            ImageScalingHelper.ScaleImageList(ImgTreeview, ImgTreeviewScaled, graphics)
        End Using

        TreMain.ExpandAll()
        TreMain.EndUpdate()
    End Sub

    Private Sub TreMain_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreMain.AfterSelect
        If TreMain.SelectedNode IsNot Nothing Then
            ' Every node's Tag holds the instance made in AddFields, so selecting a node again
            ' returns that same object.
            SelectedToolbarItem = DirectCast((TreMain.SelectedNode.Tag), IBaseToolbarItemDefinitionEditor)
            RaiseEvent ToolbarItemChanged(Me, New EventArgs())
        End If
    End Sub
End Class
