<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExcelTableDesigner
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmExcelTableDesigner))
		Me.TlbMain = New System.Windows.Forms.ToolStrip()
		Me.TlbMainNew = New System.Windows.Forms.ToolStripButton()
		Me.TlbMainSave = New System.Windows.Forms.ToolStripButton()
		Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton()
		Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
		Me.TlbMainRefresh = New System.Windows.Forms.ToolStripButton()
		Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
		Me.TlbMainExport = New System.Windows.Forms.ToolStripButton()
		Me.StaMain = New System.Windows.Forms.StatusStrip()
		Me.StaMainSep1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.StaMainIsDirty = New System.Windows.Forms.ToolStripStatusLabel()
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
		Me.GbxTable = New System.Windows.Forms.GroupBox()
		Me.PrgTable = New System.Windows.Forms.PropertyGrid()
		Me.GbxSorting = New System.Windows.Forms.GroupBox()
		Me.TlpSorting = New System.Windows.Forms.TableLayoutPanel()
		Me.CmbSortField = New LanviRio.UI.Components.FieldCombobox()
		Me.CmbSortOrder = New LanviRio.UI.Components.SortOrderCombobox()
		Me.GbxColumns = New System.Windows.Forms.GroupBox()
		Me.TlpColumns = New System.Windows.Forms.TableLayoutPanel()
		Me.PrgColumn = New System.Windows.Forms.PropertyGrid()
		Me.LstColumns = New System.Windows.Forms.ListView()
		Me.ClnFieldName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.ClnHeaderText = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.ClnWidth = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.ImgImagesScaled = New System.Windows.Forms.ImageList(Me.components)
		Me.TlbColumns = New System.Windows.Forms.ToolStrip()
		Me.TlbColumnsAdd = New LanviRio.UI.Components.FieldToolStripDropDownList()
		Me.TlbColumnsSep1 = New System.Windows.Forms.ToolStripSeparator()
		Me.TlbColumnsDelete = New System.Windows.Forms.ToolStripButton()
		Me.TlbColumnsSep2 = New System.Windows.Forms.ToolStripSeparator()
		Me.TlbColumnsMoveUp = New System.Windows.Forms.ToolStripButton()
		Me.TlbColumnsMoveDown = New System.Windows.Forms.ToolStripButton()
		Me.ImgImages = New System.Windows.Forms.ImageList(Me.components)
		Me.TlbMain.SuspendLayout()
		Me.StaMain.SuspendLayout()
		CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainer1.Panel1.SuspendLayout()
		Me.SplitContainer1.Panel2.SuspendLayout()
		Me.SplitContainer1.SuspendLayout()
		Me.GbxTable.SuspendLayout()
		Me.GbxSorting.SuspendLayout()
		Me.TlpSorting.SuspendLayout()
		Me.GbxColumns.SuspendLayout()
		Me.TlpColumns.SuspendLayout()
		Me.TlbColumns.SuspendLayout()
		Me.SuspendLayout()
		'
		'TlbMain
		'
		Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainNew, Me.TlbMainSave, Me.TlbMainDelete, Me.TlbMainSep1, Me.TlbMainRefresh, Me.TlbMainSep2, Me.TlbMainExport})
		resources.ApplyResources(Me.TlbMain, "TlbMain")
		Me.TlbMain.Name = "TlbMain"
		'
		'TlbMainNew
		'
		resources.ApplyResources(Me.TlbMainNew, "TlbMainNew")
		Me.TlbMainNew.Name = "TlbMainNew"
		'
		'TlbMainSave
		'
		resources.ApplyResources(Me.TlbMainSave, "TlbMainSave")
		Me.TlbMainSave.Name = "TlbMainSave"
		'
		'TlbMainDelete
		'
		resources.ApplyResources(Me.TlbMainDelete, "TlbMainDelete")
		Me.TlbMainDelete.Name = "TlbMainDelete"
		'
		'TlbMainSep1
		'
		Me.TlbMainSep1.Name = "TlbMainSep1"
		resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
		'
		'TlbMainRefresh
		'
		resources.ApplyResources(Me.TlbMainRefresh, "TlbMainRefresh")
		Me.TlbMainRefresh.Name = "TlbMainRefresh"
		'
		'TlbMainSep2
		'
		Me.TlbMainSep2.Name = "TlbMainSep2"
		resources.ApplyResources(Me.TlbMainSep2, "TlbMainSep2")
		'
		'TlbMainExport
		'
		resources.ApplyResources(Me.TlbMainExport, "TlbMainExport")
		Me.TlbMainExport.Name = "TlbMainExport"
		'
		'StaMain
		'
		Me.StaMain.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.StaMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StaMainSep1, Me.StaMainIsDirty})
		resources.ApplyResources(Me.StaMain, "StaMain")
		Me.StaMain.Name = "StaMain"
		Me.StaMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
		Me.StaMain.ShowItemToolTips = True
		'
		'StaMainSep1
		'
		Me.StaMainSep1.Name = "StaMainSep1"
		resources.ApplyResources(Me.StaMainSep1, "StaMainSep1")
		Me.StaMainSep1.Spring = True
		'
		'StaMainIsDirty
		'
		resources.ApplyResources(Me.StaMainIsDirty, "StaMainIsDirty")
		Me.StaMainIsDirty.Name = "StaMainIsDirty"
		'
		'SplitContainer1
		'
		resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
		Me.SplitContainer1.Name = "SplitContainer1"
		'
		'SplitContainer1.Panel1
		'
		Me.SplitContainer1.Panel1.Controls.Add(Me.GbxTable)
		Me.SplitContainer1.Panel1.Controls.Add(Me.GbxSorting)
		'
		'SplitContainer1.Panel2
		'
		Me.SplitContainer1.Panel2.Controls.Add(Me.GbxColumns)
		'
		'GbxTable
		'
		Me.GbxTable.Controls.Add(Me.PrgTable)
		resources.ApplyResources(Me.GbxTable, "GbxTable")
		Me.GbxTable.Name = "GbxTable"
		Me.GbxTable.TabStop = False
		'
		'PrgTable
		'
		Me.PrgTable.BackColor = System.Drawing.SystemColors.Control
		resources.ApplyResources(Me.PrgTable, "PrgTable")
		Me.PrgTable.Name = "PrgTable"
		Me.PrgTable.PropertySort = System.Windows.Forms.PropertySort.Categorized
		'
		'GbxSorting
		'
		Me.GbxSorting.Controls.Add(Me.TlpSorting)
		resources.ApplyResources(Me.GbxSorting, "GbxSorting")
		Me.GbxSorting.Name = "GbxSorting"
		Me.GbxSorting.TabStop = False
		'
		'TlpSorting
		'
		resources.ApplyResources(Me.TlpSorting, "TlpSorting")
		Me.TlpSorting.Controls.Add(Me.CmbSortField, 0, 0)
		Me.TlpSorting.Controls.Add(Me.CmbSortOrder, 0, 1)
		Me.TlpSorting.Name = "TlpSorting"
		'
		'CmbSortField
		'
		resources.ApplyResources(Me.CmbSortField, "CmbSortField")
		Me.CmbSortField.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.CmbSortField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbSortField.Fields = Nothing
		Me.CmbSortField.FormattingEnabled = True
		Me.CmbSortField.Name = "CmbSortField"
		Me.CmbSortField.SelectedField = Nothing
		'
		'CmbSortOrder
		'
		resources.ApplyResources(Me.CmbSortOrder, "CmbSortOrder")
		Me.CmbSortOrder.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.CmbSortOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbSortOrder.FormattingEnabled = True
		Me.CmbSortOrder.Name = "CmbSortOrder"
		Me.CmbSortOrder.SortOrder = System.ComponentModel.ListSortDirection.Ascending
		'
		'GbxColumns
		'
		Me.GbxColumns.Controls.Add(Me.TlpColumns)
		Me.GbxColumns.Controls.Add(Me.TlbColumns)
		resources.ApplyResources(Me.GbxColumns, "GbxColumns")
		Me.GbxColumns.Name = "GbxColumns"
		Me.GbxColumns.TabStop = False
		'
		'TlpColumns
		'
		resources.ApplyResources(Me.TlpColumns, "TlpColumns")
		Me.TlpColumns.Controls.Add(Me.PrgColumn, 0, 1)
		Me.TlpColumns.Controls.Add(Me.LstColumns, 0, 0)
		Me.TlpColumns.Name = "TlpColumns"
		'
		'PrgColumn
		'
		Me.PrgColumn.BackColor = System.Drawing.SystemColors.Control
		resources.ApplyResources(Me.PrgColumn, "PrgColumn")
		Me.PrgColumn.Name = "PrgColumn"
		Me.PrgColumn.PropertySort = System.Windows.Forms.PropertySort.Categorized
		'
		'LstColumns
		'
		Me.LstColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnFieldName, Me.ClnHeaderText, Me.ClnWidth})
		resources.ApplyResources(Me.LstColumns, "LstColumns")
		Me.LstColumns.FullRowSelect = True
		Me.LstColumns.GridLines = True
		Me.LstColumns.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.LstColumns.MultiSelect = False
		Me.LstColumns.Name = "LstColumns"
		Me.LstColumns.SmallImageList = Me.ImgImagesScaled
		Me.LstColumns.UseCompatibleStateImageBehavior = False
		Me.LstColumns.View = System.Windows.Forms.View.Details
		'
		'ClnFieldName
		'
		resources.ApplyResources(Me.ClnFieldName, "ClnFieldName")
		'
		'ClnHeaderText
		'
		resources.ApplyResources(Me.ClnHeaderText, "ClnHeaderText")
		'
		'ClnWidth
		'
		resources.ApplyResources(Me.ClnWidth, "ClnWidth")
		'
		'ImgImagesScaled
		'
		Me.ImgImagesScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
		Me.ImgImagesScaled.ImageStream = CType(resources.GetObject("ImgImagesScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImgImagesScaled.TransparentColor = System.Drawing.Color.Transparent
		Me.ImgImagesScaled.Images.SetKeyName(0, "column_single.png")
		'
		'TlbColumns
		'
		Me.TlbColumns.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.TlbColumns.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.TlbColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbColumnsAdd, Me.TlbColumnsSep1, Me.TlbColumnsDelete, Me.TlbColumnsSep2, Me.TlbColumnsMoveUp, Me.TlbColumnsMoveDown})
		resources.ApplyResources(Me.TlbColumns, "TlbColumns")
		Me.TlbColumns.Name = "TlbColumns"
		'
		'TlbColumnsAdd
		'
		Me.TlbColumnsAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		resources.ApplyResources(Me.TlbColumnsAdd, "TlbColumnsAdd")
		Me.TlbColumnsAdd.Manifest = Nothing
		Me.TlbColumnsAdd.Name = "TlbColumnsAdd"
		'
		'TlbColumnsSep1
		'
		Me.TlbColumnsSep1.Name = "TlbColumnsSep1"
		resources.ApplyResources(Me.TlbColumnsSep1, "TlbColumnsSep1")
		'
		'TlbColumnsDelete
		'
		Me.TlbColumnsDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		resources.ApplyResources(Me.TlbColumnsDelete, "TlbColumnsDelete")
		Me.TlbColumnsDelete.Name = "TlbColumnsDelete"
		'
		'TlbColumnsSep2
		'
		Me.TlbColumnsSep2.Name = "TlbColumnsSep2"
		resources.ApplyResources(Me.TlbColumnsSep2, "TlbColumnsSep2")
		'
		'TlbColumnsMoveUp
		'
		Me.TlbColumnsMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		resources.ApplyResources(Me.TlbColumnsMoveUp, "TlbColumnsMoveUp")
		Me.TlbColumnsMoveUp.Name = "TlbColumnsMoveUp"
		'
		'TlbColumnsMoveDown
		'
		Me.TlbColumnsMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		resources.ApplyResources(Me.TlbColumnsMoveDown, "TlbColumnsMoveDown")
		Me.TlbColumnsMoveDown.Name = "TlbColumnsMoveDown"
		'
		'ImgImages
		'
		Me.ImgImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
		Me.ImgImages.ImageStream = CType(resources.GetObject("ImgImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImgImages.TransparentColor = System.Drawing.Color.Transparent
		Me.ImgImages.Images.SetKeyName(0, "column_single.png")
		'
		'FrmExcelTableDesigner
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.SplitContainer1)
		Me.Controls.Add(Me.StaMain)
		Me.Controls.Add(Me.TlbMain)
		Me.KeyPreview = true
		Me.Name = "FrmExcelTableDesigner"
		Me.TlbMain.ResumeLayout(false)
		Me.TlbMain.PerformLayout
		Me.StaMain.ResumeLayout(false)
		Me.StaMain.PerformLayout
		Me.SplitContainer1.Panel1.ResumeLayout(false)
		Me.SplitContainer1.Panel2.ResumeLayout(false)
		CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).EndInit
		Me.SplitContainer1.ResumeLayout(false)
		Me.GbxTable.ResumeLayout(false)
		Me.GbxSorting.ResumeLayout(false)
		Me.TlpSorting.ResumeLayout(false)
		Me.GbxColumns.ResumeLayout(false)
		Me.GbxColumns.PerformLayout
		Me.TlpColumns.ResumeLayout(false)
		Me.TlbColumns.ResumeLayout(false)
		Me.TlbColumns.PerformLayout
		Me.ResumeLayout(false)
		Me.PerformLayout

End Sub

	Friend WithEvents TlbMain As ToolStrip
	Friend WithEvents TlbMainNew As ToolStripButton
	Friend WithEvents TlbMainSave As ToolStripButton
	Friend WithEvents TlbMainDelete As ToolStripButton
	Friend WithEvents TlbMainSep1 As ToolStripSeparator
	Friend WithEvents TlbMainRefresh As ToolStripButton
	Friend WithEvents StaMain As StatusStrip
	Friend WithEvents StaMainSep1 As ToolStripStatusLabel
	Protected WithEvents StaMainIsDirty As ToolStripStatusLabel
	Friend WithEvents SplitContainer1 As SplitContainer
	Friend WithEvents GbxTable As GroupBox
	Friend WithEvents PrgTable As PropertyGrid
	Friend WithEvents GbxSorting As GroupBox
	Friend WithEvents TlpSorting As TableLayoutPanel
	Friend WithEvents CmbSortField As LanviRio.UI.Components.FieldCombobox
	Friend WithEvents CmbSortOrder As LanviRio.UI.Components.SortOrderCombobox
	Friend WithEvents GbxColumns As GroupBox
	Friend WithEvents TlbColumns As ToolStrip
	Friend WithEvents TlbColumnsSep1 As ToolStripSeparator
	Friend WithEvents TlbColumnsDelete As ToolStripButton
	Friend WithEvents TlbColumnsSep2 As ToolStripSeparator
	Friend WithEvents TlbColumnsMoveUp As ToolStripButton
	Friend WithEvents TlbColumnsMoveDown As ToolStripButton
	Friend WithEvents TlbMainSep2 As ToolStripSeparator
	Friend WithEvents TlbMainExport As ToolStripButton
	Friend WithEvents TlpColumns As TableLayoutPanel
	Friend WithEvents PrgColumn As PropertyGrid
	Friend WithEvents LstColumns As ListView
	Friend WithEvents ClnFieldName As ColumnHeader
	Friend WithEvents ClnHeaderText As ColumnHeader
	Friend WithEvents ClnWidth As ColumnHeader
	Friend WithEvents TlbColumnsAdd As LanviRio.UI.Components.FieldToolStripDropDownList
	Friend WithEvents ImgImages As ImageList
	Friend WithEvents ImgImagesScaled As ImageList

End Class
