Imports LanviRio.UI.Editor.Summary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CntSummaryTree
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntSummaryTree))
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainAddTabControl = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainAddTabPage = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TlbMainAddTabPageFieldCategory = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainAddTabPagePictureField = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainAddTabPageTextField = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainAddTabPageTags = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton()
        Me.TreMain = New LanviRio.UI.Editor.NativeTreeView()
        Me.ImgTreeviewScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgTreeview = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMainAddTabPageSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainAddTabPageSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainAddTabControl, Me.TlbMainAddTabPage, Me.TlbMainSep1, Me.TlbMainMoveUp, Me.TlbMainMoveDown, Me.TlbMainSep2, Me.TlbMainDelete})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainAddTabControl
        '
        resources.ApplyResources(Me.TlbMainAddTabControl, "TlbMainAddTabControl")
        Me.TlbMainAddTabControl.Name = "TlbMainAddTabControl"
        '
        'TlbMainAddTabPage
        '
        Me.TlbMainAddTabPage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainAddTabPageFieldCategory, Me.TlbMainAddTabPageSep1, Me.TlbMainAddTabPagePictureField, Me.TlbMainAddTabPageTextField, Me.TlbMainAddTabPageSep2, Me.TlbMainAddTabPageTags})
        resources.ApplyResources(Me.TlbMainAddTabPage, "TlbMainAddTabPage")
        Me.TlbMainAddTabPage.Name = "TlbMainAddTabPage"
        '
        'TlbMainAddTabPageFieldCategory
        '
        Me.TlbMainAddTabPageFieldCategory.Name = "TlbMainAddTabPageFieldCategory"
        resources.ApplyResources(Me.TlbMainAddTabPageFieldCategory, "TlbMainAddTabPageFieldCategory")
        '
        'TlbMainAddTabPagePictureField
        '
        Me.TlbMainAddTabPagePictureField.Name = "TlbMainAddTabPagePictureField"
        resources.ApplyResources(Me.TlbMainAddTabPagePictureField, "TlbMainAddTabPagePictureField")
        '
        'TlbMainAddTabPageTextField
        '
        Me.TlbMainAddTabPageTextField.Name = "TlbMainAddTabPageTextField"
        resources.ApplyResources(Me.TlbMainAddTabPageTextField, "TlbMainAddTabPageTextField")
        '
        'TlbMainAddTabPageTags
        '
        Me.TlbMainAddTabPageTags.Name = "TlbMainAddTabPageTags"
        resources.ApplyResources(Me.TlbMainAddTabPageTags, "TlbMainAddTabPageTags")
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
        'ImgTreeview
        '
        Me.ImgTreeview.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgTreeview.ImageStream = CType(resources.GetObject("ImgTreeview.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTreeview.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTreeview.Images.SetKeyName(0, "tab_content.png")
        Me.ImgTreeview.Images.SetKeyName(1, "tab_content_page.png")
        '
        'TlbMainAddTabPageSep2
        '
        Me.TlbMainAddTabPageSep2.Name = "TlbMainAddTabPageSep2"
        resources.ApplyResources(Me.TlbMainAddTabPageSep2, "TlbMainAddTabPageSep2")
        '
        'TlbMainAddTabPageSep1
        '
        Me.TlbMainAddTabPageSep1.Name = "TlbMainAddTabPageSep1"
        resources.ApplyResources(Me.TlbMainAddTabPageSep1, "TlbMainAddTabPageSep1")
        '
        'CntSummaryTree
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreMain)
        Me.Controls.Add(Me.TlbMain)
        Me.DoubleBuffered = True
        Me.Name = "CntSummaryTree"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainAddTabControl As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainMoveUp As ToolStripButton
    Friend WithEvents TlbMainMoveDown As ToolStripButton
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainDelete As ToolStripButton
    Friend WithEvents TreMain As NativeTreeView
    Friend WithEvents TlbMainAddTabPage As ToolStripDropDownButton
    Friend WithEvents ImgTreeview As System.Windows.Forms.ImageList
    Friend WithEvents ImgTreeviewScaled As System.Windows.Forms.ImageList
    Friend WithEvents TlbMainAddTabPageFieldCategory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TlbMainAddTabPagePictureField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TlbMainAddTabPageTextField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TlbMainAddTabPageTags As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TlbMainAddTabPageSep1 As ToolStripSeparator
    Friend WithEvents TlbMainAddTabPageSep2 As ToolStripSeparator
End Class
