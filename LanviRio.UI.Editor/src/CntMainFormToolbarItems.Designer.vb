<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CntMainFormToolbarItems
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntMainFormToolbarItems))
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainAddControl = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainAddItem = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton()
        Me.TreMain = New LanviRio.UI.Editor.NativeTreeView()
        Me.ImgTreeview = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgTreeviewScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainAddControl, Me.TlbMainAddItem, Me.TlbMainSep1, Me.TlbMainMoveUp, Me.TlbMainMoveDown, Me.TlbMainSep2, Me.TlbMainDelete})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainAddControl
        '
        resources.ApplyResources(Me.TlbMainAddControl, "TlbMainAddControl")
        Me.TlbMainAddControl.Name = "TlbMainAddControl"
        '
        'TlbMainAddItem
        '
        resources.ApplyResources(Me.TlbMainAddItem, "TlbMainAddItem")
        Me.TlbMainAddItem.Name = "TlbMainAddItem"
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
        'TreMain
        '
        resources.ApplyResources(Me.TreMain, "TreMain")
        Me.TreMain.FullRowSelect = True
        Me.TreMain.HideSelection = False
        Me.TreMain.ImageList = Me.ImgTreeview
        Me.TreMain.Name = "TreMain"
        Me.TreMain.ShowPlusMinus = False
        Me.TreMain.ShowRootLines = False
        '
        'ImgTreeview
        '
        Me.ImgTreeview.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImgTreeview, "ImgTreeview")
        Me.ImgTreeview.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgTreeviewScaled
        '
        Me.ImgTreeviewScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImgTreeviewScaled, "ImgTreeviewScaled")
        Me.ImgTreeviewScaled.TransparentColor = System.Drawing.Color.Transparent
        '
        'CntMainFormToolbarItems
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreMain)
        Me.Controls.Add(Me.TlbMain)
        Me.DoubleBuffered = True
        Me.Name = "CntMainFormToolbarItems"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainAddItem As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainMoveUp As ToolStripButton
    Friend WithEvents TlbMainMoveDown As ToolStripButton
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainDelete As ToolStripButton
    Friend WithEvents TreMain As NativeTreeView
    Friend WithEvents ImgTreeview As ImageList
    Friend WithEvents ImgTreeviewScaled As ImageList
    Friend WithEvents TlbMainAddControl As ToolStripButton
End Class
