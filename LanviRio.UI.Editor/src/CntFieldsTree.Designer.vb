<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CntFieldsTree
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                Me.components?.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try

        'Other
        Me.ClearObject()
        Me.ManifestMutable = Nothing
        Me.DynamicEditor = Nothing
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntFieldsTree))
        Me.TlbMain = New System.Windows.Forms.ToolStrip
        Me.TlbMainAddCategory = New System.Windows.Forms.ToolStripButton
        Me.TlbMainAddField = New System.Windows.Forms.ToolStripButton
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.TlbMainMoveUp = New System.Windows.Forms.ToolStripButton
        Me.TlbMainMoveDown = New System.Windows.Forms.ToolStripButton
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton
        Me.ImgTreeview = New System.Windows.Forms.ImageList(Me.components)
        Me.TreMain = New LanviRio.UI.Editor.NativeTreeView
        Me.ImgTreeviewScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainAddCategory, Me.TlbMainAddField, Me.TlbMainSep1, Me.TlbMainMoveUp, Me.TlbMainMoveDown, Me.TlbMainSep2, Me.TlbMainDelete})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainAddCategory
        '
        resources.ApplyResources(Me.TlbMainAddCategory, "TlbMainAddCategory")
        Me.TlbMainAddCategory.Name = "TlbMainAddCategory"
        '
        'TlbMainAddField
        '
        resources.ApplyResources(Me.TlbMainAddField, "TlbMainAddField")
        Me.TlbMainAddField.Name = "TlbMainAddField"
        '
        'TlbMainSep1
        '
        Me.TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
        '
        'TlbMainMoveUp
        '
        Me.TlbMainMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainMoveUp, "TlbMainMoveUp")
        Me.TlbMainMoveUp.Name = "TlbMainMoveUp"
        '
        'TlbMainMoveDown
        '
        Me.TlbMainMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainMoveDown, "TlbMainMoveDown")
        Me.TlbMainMoveDown.Name = "TlbMainMoveDown"
        '
        'TlbMainSep2
        '
        Me.TlbMainSep2.Name = "TlbMainSep2"
        resources.ApplyResources(Me.TlbMainSep2, "TlbMainSep2")
        '
        'TlbMainDelete
        '
        Me.TlbMainDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainDelete, "TlbMainDelete")
        Me.TlbMainDelete.Name = "TlbMainDelete"
        '
        'ImgTreeview
        '
        Me.ImgTreeview.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgTreeview.ImageStream = CType(resources.GetObject("ImgTreeview.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTreeview.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTreeview.Images.SetKeyName(0, "books_infront.png")
        Me.ImgTreeview.Images.SetKeyName(1, "text_dropcaps.png")
        Me.ImgTreeview.Images.SetKeyName(2, "text_dropcaps_system.png")
        '
        'TreMain
        '
        resources.ApplyResources(Me.TreMain, "TreMain")
        Me.TreMain.FullRowSelect = True
        Me.TreMain.HideSelection = False
        Me.TreMain.ImageList = Me.ImgTreeviewScaled
        Me.TreMain.Name = "TreMain"
        Me.TreMain.ShowPlusMinus = False
        Me.TreMain.ShowRootLines = False
        '
        'ImgTreeviewScaled
        '
        Me.ImgTreeviewScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgTreeviewScaled.ImageStream = CType(resources.GetObject("ImgTreeviewScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTreeviewScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTreeviewScaled.Images.SetKeyName(0, "books_infront.png")
        Me.ImgTreeviewScaled.Images.SetKeyName(1, "text_dropcaps.png")
        Me.ImgTreeviewScaled.Images.SetKeyName(2, "text_dropcaps_system.png")
        '
        'CntFieldsTree
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreMain)
        Me.Controls.Add(Me.TlbMain)
        Me.DoubleBuffered = True
        Me.Name = "CntFieldsTree"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreMain As LanviRio.UI.Editor.NativeTreeView
    Friend WithEvents TlbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbMainAddCategory As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainAddField As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainMoveUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainMoveDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImgTreeview As System.Windows.Forms.ImageList
    Friend WithEvents ImgTreeviewScaled As System.Windows.Forms.ImageList
End Class
