Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.FilterTree
Imports LanviRio.DAL
''' <summary>
''' Carries the data-store folder behind a selected tree node to AfterFilterTreeNodeSelect handlers.
''' </summary>
Public Class FilterTreeNodeEventArgs
    Inherits EventArgs
    Private _Node As LanviRio.Domain.FilterTree.FilterTreeNode
    Public Sub New(ByVal node As LanviRio.Domain.FilterTree.FilterTreeNode)
        _Node = node
    End Sub
    Public ReadOnly Property Node() As LanviRio.Domain.FilterTree.FilterTreeNode
        Get
            Return _Node
        End Get
    End Property
End Class
Public Class FilterTreeDirectoryOnly
    Public Event AfterFilterTreeNodeSelect(ByVal sender As Object, ByVal e As FilterTreeNodeEventArgs)
    Public Event AfterRootNodeSelect(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Replaced on every LoadNodeRoot. GetChildNodes compares by reference against this node to
    ''' choose the root query over the parent query.
    ''' </summary>
    Private rootNode As TreeNode
    Private _Manifest As IManifest
    ''' <summary>
    ''' Must be greater than 0 before any children load. The folder with this Id is left out of the
    ''' tree, and so are all the folders under it.
    ''' </summary>
    Private _MoveFilterNodeId As Integer
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        Dim dpiX As Single
        Dim dpiY As Single

        ' The scale factor is the screen DPI over 96. For example, at 144 DPI the factor is 1.5,
        ' so a 16x16 icon becomes 24x24.
        Using g As Graphics = CreateGraphics()
            dpiX = g.DpiX / 96
            dpiY = g.DpiY / 96
        End Using
        ImgFilterSlave.ImageSize = New Size(ImgFilterSlave.ImageSize.Width * dpiX, ImgFilterSlave.ImageSize.Height * dpiY)
        ' Scaled copies of the master icons are added in the same order. The root uses index 0 and
        ' folders use index 2.
        For Each img As Image In ImgFilterMaster.Images
            Dim bmp As Bitmap

            bmp = New Bitmap(img, New Size(img.Width * dpiX, img.Height * dpiY))
            ImgFilterSlave.Images.Add(bmp)
        Next

        ' The handler is wired by hand rather than with Handles. This lets TreFilters_BeforeExpand
        ' detach it while it loads.
        AddHandler TreFilters.BeforeExpand, AddressOf TreFilters_BeforeExpand
        ' The root gets a placeholder child, so it shows an expand glyph before Manifest is set.
        LoadNodeRoot()

    End Sub
    Public Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
        Set(ByVal value As IManifest)
            _Manifest = value
        End Set
    End Property
    Public Property MoveFilterNodeId() As Integer
        Get
            Return _MoveFilterNodeId
        End Get
        Set(ByVal value As Integer)
            _MoveFilterNodeId = value
        End Set
    End Property
    Private Sub OnAfterFilterTreeNodeSelect(ByVal node As FilterTreeNode)
        RaiseEvent AfterFilterTreeNodeSelect(Me, New FilterTreeNodeEventArgs(node))
    End Sub
    Private Sub OnAfterRootNodeSelect()
        RaiseEvent AfterRootNodeSelect(Me, New EventArgs)
    End Sub
    Public Sub LoadNodeRoot()
        Me.TreFilters.Nodes.Clear()
        ' The root has no Tag. TreFilters_AfterSelect recognises it by its missing Parent.
        rootNode = New TreeNode(My.Resources.LangResource.SearchQueries, 0, 0)
        AddDummyNode(rootNode)
        Me.TreFilters.Nodes.Add(rootNode)
    End Sub
    Public Sub ExpandNodeRoot()
        If rootNode IsNot Nothing Then
            rootNode.Expand()
        End If
    End Sub

    Public Sub LoadNodeChilds()
        LoadNodeChilds(rootNode)
    End Sub
    ''' <summary>
    ''' Clears parentNode's current children, queries the store, and adds only folder nodes. It
    ''' recurses right away into every folder that reports children, so the whole folder subtree
    ''' under parentNode is built in one call.
    ''' </summary>
    Public Sub LoadNodeChilds(ByVal parentNode As TreeNode)

        Dim childNodes As IEnumerable(Of FilterTreeNode)

        If Manifest Is Nothing Then
            Throw New ArgumentException("Manifest cannot be nothing")
        End If

        If MoveFilterNodeId <= 0 Then
            Throw New ArgumentException("MoveFilterNodeId cannot be equal or less than 0")
        End If

        Me.TreFilters.BeginUpdate()
        childNodes = GetChildNodes(parentNode)
        If childNodes IsNot Nothing AndAlso childNodes.Any Then
            For Each child In childNodes
                'Add the exception here to avoid error loop condition in filter
                If Not (child.Id = MoveFilterNodeId Or (Not child.Type = Domain.Filter.Filter.FilterType.Directory)) Then
                    Dim node As New TreeNode(child.Name)
                    node.SelectedImageIndex = 2
                    node.ImageIndex = 2
                    node.Tag = child
                    If child.HasChilds Then
                        LoadNodeChilds(node)
                    End If
                    ' The node is attached only after its own subtree is filled.
                    parentNode.Nodes.Add(node)
                End If

            Next
            ' Runs whenever the query returned anything, even if every item was filtered out.
            parentNode.Expand()
        End If
        Me.TreFilters.EndUpdate()
    End Sub
    ''' <summary>
    ''' Clearing first removes the placeholder or any earlier load, so repeated expansion never
    ''' duplicates nodes.
    ''' </summary>
    Private Function GetChildNodes(ByVal parentNode As TreeNode) As IEnumerable(Of FilterTreeNode)
        Dim childNodes As IEnumerable(Of FilterTreeNode)

        If parentNode Is rootNode Then
            rootNode.Nodes.Clear()
            childNodes = Factory.GetFilterTreeNodeRepositoryInstance(Manifest).GetByRoot
        Else
            parentNode.Nodes.Clear()
            childNodes = Factory.GetFilterTreeNodeRepositoryInstance(Manifest).GetByParent(DirectCast(parentNode.Tag, FilterTreeNode))
        End If
        Return childNodes
    End Function
    Private Sub AddDummyNode(ByVal parent As TreeNode)
        ' The empty node has no Tag. Selecting it raises no event.
        parent.Nodes.Add(New TreeNode)
    End Sub
    ''' <summary>
    ''' Reloads the children on every expansion. The handler is detached because LoadNodeChilds
    ''' calls Expand, which would raise this event again.
    ''' </summary>
    Private Sub TreFilters_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        RemoveHandler TreFilters.BeforeExpand, AddressOf TreFilters_BeforeExpand
        Try
            LoadNodeChilds(e.Node)
        Finally
            AddHandler TreFilters.BeforeExpand, AddressOf TreFilters_BeforeExpand
        End Try
    End Sub
    ''' <summary>
    ''' A right-click moves the selection to the node under the pointer, which raises AfterSelect
    ''' for it.
    ''' </summary>
    Private Sub TreFilters_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreFilters.MouseDown
        Dim currentNode As TreeNode

        currentNode = TreFilters.GetNodeAt(e.X, e.Y)
        If currentNode IsNot Nothing Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                TreFilters.SelectedNode = currentNode
            End If
        End If

    End Sub
    Private Sub TreFilters_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreFilters.AfterSelect
        ' The root raises AfterRootNodeSelect. Other nodes raise AfterFilterTreeNodeSelect only
        ' when their Tag is a directory FilterTreeNode.
        If e.Node.Parent IsNot Nothing Then
            If TypeOf e.Node.Tag Is FilterTreeNode Then
                Dim nodeFilterTree As FilterTreeNode = CType(e.Node.Tag, FilterTreeNode)
                If nodeFilterTree.Type = Domain.Filter.Filter.FilterType.Directory Then
                    OnAfterFilterTreeNodeSelect(CType(e.Node.Tag, FilterTreeNode))
                End If
            End If
        Else
            OnAfterRootNodeSelect()
        End If
    End Sub
End Class
