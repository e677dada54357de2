<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CntActionsTree
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntActionsTree))
        Me.TreMain = New LanviRio.UI.Editor.NativeTreeView()
        Me.ImgTreeviewScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgTreeview = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainAddAction = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton()
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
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
        Me.ImgTreeviewScaled.ImageStream = CType(resources.GetObject("ImgTreeviewScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTreeviewScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTreeviewScaled.Images.SetKeyName(0, "lightning.png")
        '
        'ImgTreeview
        '
        Me.ImgTreeview.ImageStream = CType(resources.GetObject("ImgTreeview.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTreeview.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTreeview.Images.SetKeyName(0, "lightning.png")
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainAddAction, Me.TlbMainSep3, Me.TlbMainMoveUp, Me.TlbMainMoveDown, Me.TlbMainSep2, Me.TlbMainDelete})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainAddAction
        '
        resources.ApplyResources(Me.TlbMainAddAction, "TlbMainAddAction")
        Me.TlbMainAddAction.Name = "TlbMainAddAction"
        '
        'TlbMainSep3
        '
        Me.TlbMainSep3.Name = "TlbMainSep3"
        resources.ApplyResources(Me.TlbMainSep3, "TlbMainSep3")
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
        'CntActionsTree
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreMain)
        Me.Controls.Add(Me.TlbMain)
        Me.Name = "CntActionsTree"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreMain As LanviRio.UI.Editor.NativeTreeView
    Friend WithEvents TlbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbMainAddAction As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainMoveUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainMoveDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImgTreeview As System.Windows.Forms.ImageList
    Friend WithEvents ImgTreeviewScaled As System.Windows.Forms.ImageList
    Friend WithEvents TlbMainSep3 As System.Windows.Forms.ToolStripSeparator

End Class
