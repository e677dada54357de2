<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CntDefaultColumnsList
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntDefaultColumnsList))
        Me.TlbMain = New System.Windows.Forms.ToolStrip
        Me.TlbMainAddColumn = New System.Windows.Forms.ToolStripButton
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.TlbMainEdit = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.TlbMainMoveUp = New System.Windows.Forms.ToolStripButton
        Me.TlbMainMoveDown = New System.Windows.Forms.ToolStripButton
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton
        Me.TlbMainSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.TlbMainOpenWidthEditor = New System.Windows.Forms.ToolStripButton
        Me.LstMain = New System.Windows.Forms.ListView
        Me.ClnName = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ClnWidth = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ImgListScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgList = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainAddColumn, Me.TlbMainSep1, Me.TlbMainEdit, Me.ToolStripSeparator1, Me.TlbMainMoveUp, Me.TlbMainMoveDown, Me.TlbMainSep2, Me.TlbMainDelete, Me.TlbMainSep3, Me.TlbMainOpenWidthEditor})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainAddColumn
        '
        resources.ApplyResources(Me.TlbMainAddColumn, "TlbMainAddColumn")
        Me.TlbMainAddColumn.Name = "TlbMainAddColumn"
        '
        'TlbMainSep1
        '
        Me.TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
        '
        'TlbMainEdit
        '
        Me.TlbMainEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainEdit, "TlbMainEdit")
        Me.TlbMainEdit.Name = "TlbMainEdit"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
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
        'TlbMainSep3
        '
        Me.TlbMainSep3.Name = "TlbMainSep3"
        resources.ApplyResources(Me.TlbMainSep3, "TlbMainSep3")
        '
        'TlbMainOpenWidthEditor
        '
        resources.ApplyResources(Me.TlbMainOpenWidthEditor, "TlbMainOpenWidthEditor")
        Me.TlbMainOpenWidthEditor.Name = "TlbMainOpenWidthEditor"
        '
        'LstMain
        '
        Me.LstMain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnName, Me.ClnWidth})
        resources.ApplyResources(Me.LstMain, "LstMain")
        Me.LstMain.FullRowSelect = True
        Me.LstMain.GridLines = True
        Me.LstMain.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstMain.HideSelection = False
        Me.LstMain.MultiSelect = False
        Me.LstMain.Name = "LstMain"
        Me.LstMain.SmallImageList = Me.ImgListScaled
        Me.LstMain.UseCompatibleStateImageBehavior = False
        Me.LstMain.View = System.Windows.Forms.View.Details
        '
        'ClnName
        '
        resources.ApplyResources(Me.ClnName, "ClnName")
        '
        'ClnWidth
        '
        resources.ApplyResources(Me.ClnWidth, "ClnWidth")
        '
        'ImgListScaled
        '
        Me.ImgListScaled.ImageStream = CType(resources.GetObject("ImgListScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgListScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgListScaled.Images.SetKeyName(0, "column_single.png")
        '
        'ImgList
        '
        Me.ImgList.ImageStream = CType(resources.GetObject("ImgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgList.Images.SetKeyName(0, "column_single.png")
        '
        'CntDefaultColumnsList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LstMain)
        Me.Controls.Add(Me.TlbMain)
        Me.Name = "CntDefaultColumnsList"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TlbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbMainAddColumn As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainMoveUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainMoveDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents LstMain As System.Windows.Forms.ListView
    Friend WithEvents ClnName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImgList As System.Windows.Forms.ImageList
    Friend WithEvents ClnWidth As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImgListScaled As System.Windows.Forms.ImageList
    Friend WithEvents TlbMainSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainOpenWidthEditor As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents _sortColumnComboBox As System.Windows.Forms.ComboBox
End Class
