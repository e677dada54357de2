Imports System.ComponentModel
Public Class FrmBaseBrowser
    ''' <summary>
    ''' Index 0 in ImgTreeview is the root image and index 1 the category image, because
    ''' LoadCategories adds them in that order. Index 0 in ImgSmallImages is the default item image,
    ''' because LoadItems always adds it first after clearing the list.
    ''' </summary>
    Const CATEGORIES_ROOT_IMAGE_INDEX As Integer = 0
    Const CATEGORIES_NODE_IMAGE_INDEX As Integer = 1
    Const ITEMS_DEFAULT_IMAGE_INDEX As Integer = 0
    ''' <summary>
    ''' Set only by PreviewItem. A later category filter does not clear it, so it can point to an
    ''' item that is no longer listed.
    ''' </summary>
    Dim _selectedItem As BrowseItem
    ''' <summary>
    ''' Created in LoadCategories. LoadItems expands it and the tree handler compares against it, so
    ''' LoadCategories must run before either of them.
    ''' </summary>
    Dim RootNode As TreeNode
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Runs after InitializeComponent, so the adjusted font replaces the one set by the
        ' designer resources.
        Me.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)

    End Sub
    ''' <summary>
    ''' Category is used as the list group key, the group header and the tree node text. Tag is
    ''' carried through untouched for the caller.
    ''' </summary>
    Public Class BrowseItem
        Public Sub New()

        End Sub
        Public Sub New(name As String)
            Me.Name = name
        End Sub
        Public Sub New(name As String, Description As String)
            Me.Name = name
            Me.Description = Description
        End Sub
        Public Sub New(name As String, Description As String, category As String)
            Me.Name = name
            Me.Description = Description
            Me.Category = category
        End Sub
        Public Property Name As String
        Public Property Category As String
        Public Property Description As String
        Public Property Image As Image
        Public Property Tag As Object
    End Class
    ''' <summary>
    ''' Read only in OnLoad and on tree selection, so callers should fill it before the dialog is
    ''' shown.
    ''' </summary>
    Public Property BrowsableItems As IList(Of BrowseItem) = New List(Of BrowseItem)
    <Browsable(True)>
    Public Property CategoriesRootImage As Image = My.Resources.BitmapResource.folder
    <Browsable(True)>
    Public Property CategoriesNodeImage As Image = My.Resources.BitmapResource.folder
    <Browsable(True)>
    Public Property DefaultItemImage As Image = My.Resources.BitmapResource.page
    <Browsable(True)>
    Public Property View As View
        Get
            Return LstTemplates.View
        End Get
        Set(value As View)
            LstTemplates.View = value
        End Set
    End Property
    Public Overridable ReadOnly Property SelectedItem As BrowseItem
        Get
            Return _selectedItem
        End Get
    End Property
    ''' <summary>
    ''' Categories load first because LoadItems finds list groups by category name and expands
    ''' RootNode.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        LoadCategories()
        LoadItems(BrowsableItems)
    End Sub
    Private Sub LoadCategories()
        TreCategories.Nodes.Clear()
        ImgTreeview.Images.Clear()
        ImgTreeview.Images.Add(CategoriesRootImage)
        ImgTreeview.Images.Add(CategoriesNodeImage)
        Using tg As Graphics = CreateGraphics()
            Common.Helpers.ImageScalingHelper.ScaleImageList(ImgTreeview, ImgTreeviewScaled, tg)
        End Using

        ' The label text without colons becomes the root caption, so "Categories:" becomes
        ' "Categories".
        RootNode = TreCategories.Nodes.Add(LblCategories.Text.Replace(":", Nothing))
        RootNode.ImageIndex = CATEGORIES_ROOT_IMAGE_INDEX
        RootNode.SelectedImageIndex = CATEGORIES_ROOT_IMAGE_INDEX
        ' Distinct yields each category once. Every category gets one ListViewGroup, and a tree
        ' node that holds that group in its Tag.
        For Each Category In BrowsableItems.Select(Function(c) c.Category).Distinct()
            Dim grp As New ListViewGroup(Category, HorizontalAlignment.Left)
            grp.Header = Category
            grp.Name = Category
            LstTemplates.Groups.Add(grp)
            Dim node As New TreeNode(Category)
            node.Tag = grp
            node.ImageIndex = CATEGORIES_NODE_IMAGE_INDEX
            node.SelectedImageIndex = CATEGORIES_NODE_IMAGE_INDEX
            RootNode.Nodes.Add(node)
        Next
    End Sub
    Private Sub LoadItems(Items As IList(Of BrowseItem))
        Dim g As Graphics = CreateGraphics()
        LstTemplates.Items.Clear()

        ImgSmallImages.Images.Clear()
        ' The scale is relative to 96 DPI. At 144 DPI it is 1.5, so icons become 24 by 24 pixels.
        Dim scaleX As Single = g.DpiX / 96.0F
        Dim scaleY As Single = g.DpiY / 96.0F
        ImgSmallImages.ImageSize = New Size(CInt(16.0F * scaleX), CInt(16.0F * scaleY))
        ImgSmallImages.Images.Add(Common.Helpers.ImageScalingHelper.ScaleImage(DefaultItemImage, g))

        For Each item In Items
            Dim newItem As New ListViewItem(item.Name)
            ' Finds the group by its Name key, which LoadCategories set to the category string.
            newItem.Group = LstTemplates.Groups(item.Category)
            newItem.SubItems.Add(item.Description)
            newItem.Tag = item

            If item.Image IsNot Nothing Then
                ImgSmallImages.Images.Add(Common.Helpers.ImageScalingHelper.ScaleImage(item.Image, g))
                ' The image was just appended, so its index is Count - 1. With the default image
                ' at 0, the first item that has its own image gets index 1.
                newItem.ImageIndex = ImgSmallImages.Images.Count - 1
            Else
                newItem.ImageIndex = ITEMS_DEFAULT_IMAGE_INDEX
            End If
            LstTemplates.Items.Add(newItem)
        Next
        g.Dispose()
        LstTemplates.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        RootNode.Expand()
    End Sub
    Friend Overridable Sub PreviewItem(item As BrowseItem)
        _selectedItem = item
        ' The text shows "Name - Description". SelectedItem returns the item stored here.
        TxtTemplateDescription.Text = item.Name & " - " & item.Description
    End Sub
    Private Sub TreCategories_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreCategories.AfterSelect
        If e.Node Is RootNode Then
            LoadItems(BrowsableItems)
        Else

            ' A child node's text equals its category, so only items with exactly that Category
            ' are reloaded. The tree and the groups stay as they are.
            LoadItems(BrowsableItems.Where(Function(c) c.Category = e.Node.Text).ToList)
        End If
    End Sub

    Private Sub LstTemplates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstTemplates.SelectedIndexChanged
        ' Runs only while an item is selected. Clearing the selection keeps the previous item and
        ' the button state.
        If LstTemplates.SelectedItems.Count Then
            PreviewItem(LstTemplates.SelectedItems(0).Tag)
            BtnOk.Enabled = True
        End If
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub
    ''' <summary>
    ''' Handles both the OK button and a double-click on the list. Without a preview the dialog
    ''' stays open.
    ''' </summary>
    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click, LstTemplates.DoubleClick
        ' Button "Ok"
        If SelectedItem IsNot Nothing Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


End Class
