Imports LanviRio.Common
Imports LanviRio.UI.Components.My.Resources
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain

''' <summary>
''' Dialog in which the user picks a new parent folder for a filter tree node. Selecting a folder or
''' the root in the tree stores its id in NewParentId and enables OK. OK and Cancel set
''' DialogResult, after which the caller can read NewParentId.
''' </summary>
Public Class FrmFilterTreeMove

    ''' <summary>
    ''' Set to True by SetDirty. Both buttons clear it before setting DialogResult, so closing
    ''' through them never triggers the confirmation in FormClosing.
    ''' </summary>
    Private isDirty As Boolean = False
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.LanviRio)

#Region "Ctor"

    Public Sub New(manifest As Domain.Manifest.IManifest, node As Domain.FilterTree.FilterTreeNode)
        ' This call is required by the Windows Form Designer.
        MyBase.Font = FontSizePercentageHelper.AdjustFont(MyBase.Font)
        InitializeComponent()

        ' The form's Graphics supplies the display metrics used to scale the status strip images.
        Using g = CreateGraphics()
            ImageScalingHelper.ScaleStatusStrip(StaMain, g)
        End Using

        ' Manifest and MoveFilterNodeId must be set on the tree before LoadFilter calls
        ' ExpandNodeRoot on it.
        CntFilterTreeNewParent.Manifest = manifest
        CntFilterTreeNewParent.MoveFilterNodeId = node.Id

        _Manifest = manifest
        _FilterNode = node
        ' OK stays disabled until a tree selection calls SetDirty. Until then NewParentId holds 0,
        ' the same value a root selection stores.
        BtnOk.Enabled = False

        LoadFilter()
    End Sub

#End Region

#Region "Private"

    Private _Manifest As Manifest.IManifest

    Public ReadOnly Property Manifest As Manifest.IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private _FilterNode As Domain.FilterTree.FilterTreeNode

    Public ReadOnly Property FilterNode As Domain.FilterTree.FilterTreeNode
        Get
            Return _FilterNode
        End Get
    End Property

    ''' <summary>
    ''' 0 stands for the root, as set by the root-selection handler.
    ''' </summary>
    Private _NewParentId As Integer = 0

    Public ReadOnly Property NewParentId As Integer
        Get
            Return _NewParentId
        End Get
    End Property

    Private _ShowDirtyDataConfirmation As Boolean = False
    Public Property ShowDirtyDataConfirmation As Boolean
        Get
            Return _ShowDirtyDataConfirmation
        End Get
        Set(value As Boolean)
            _ShowDirtyDataConfirmation = value
        End Set
    End Property

    Private Sub LoadFilter()
        ' The parent is looked up even when ParentId is 0, but the result is only used when
        ' ParentId is not 0.
        Dim rep = DAL.Factory.GetFilterTreeNodeRepositoryInstance(Manifest)
        Dim parentNode = rep.GetBy(FilterNode.ParentId)

        TxtNodeName.Text = FilterNode.Name
        ' A ParentId of 0 means the node sits at the root, which has no node name, so the resource
        ' text is shown instead.
        If FilterNode.ParentId = 0 Then
            TxtCurrentParentName.Text = LangResource.SearchQueriesRoot
        Else
            TxtCurrentParentName.Text = parentNode.Name
        End If

        CntFilterTreeNewParent.ExpandNodeRoot()

    End Sub

#End Region

#Region "Event Handlers"

    Private Sub CntFilterTreeNewParent_AfterFilterTreeNodeSelect(sender As Object, e As FilterTreeNodeEventArgs) Handles CntFilterTreeNewParent.AfterFilterTreeNodeSelect

        _NewParentId = e.Node.Id
        SetDirty(e.Node.Name)

    End Sub

    Private Sub CntFilterTreeNewParent_AfterRootNodeSelect(sender As Object, e As EventArgs) Handles CntFilterTreeNewParent.AfterRootNodeSelect
        _NewParentId = 0

        SetDirty(LangResource.SearchQueriesRoot)
    End Sub

    ''' <summary>
    ''' Both selection handlers funnel through here to show the chosen name, enable the status
    ''' indicator and OK, and mark the form dirty.
    ''' </summary>
    Private Sub SetDirty(newNodeName As String)
        TxtNewParentName.Text = newNodeName
        StaMainIsDirty.Enabled = True
        BtnOk.Enabled = True
        isDirty = True
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        isDirty = False
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        isDirty = False
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub FrmFilterTreeMove_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If isDirty And ShowDirtyDataConfirmation Then

            Dim formClosingHelper As New FormClosingHelper(Me)
            ' Wiring SaveChanges to BtnOk_Click makes a save raised by the helper take the same
            ' path as pressing OK.
            AddHandler formClosingHelper.SaveChanges, AddressOf BtnOk_Click
            formClosingHelper.OnClosing(sender, e)
        End If

    End Sub

#End Region


End Class
