<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmCsvTableDesigner
    Inherits System.Windows.Forms.Form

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
        components = New ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCsvTableDesigner))
        TlbMain = New ToolStrip()
        TlbMainNew = New ToolStripButton()
        TlbMainSave = New ToolStripButton()
        TlbMainDelete = New ToolStripButton()
        TlbMainSep1 = New ToolStripSeparator()
        TlbMainRefresh = New ToolStripButton()
        TlbMainSep2 = New ToolStripSeparator()
        TlbMainExport = New ToolStripButton()
        StaMain = New StatusStrip()
        StaMainSep1 = New ToolStripStatusLabel()
        StaMainIsDirty = New ToolStripStatusLabel()
        SplitContainer1 = New SplitContainer()
        GbxTable = New GroupBox()
        PrgTable = New PropertyGrid()
        GbxSorting = New GroupBox()
        TlpSorting = New TableLayoutPanel()
        CmbSortField = New UI.Components.FieldCombobox()
        CmbSortOrder = New UI.Components.SortOrderCombobox()
        GbxColumns = New GroupBox()
        TlpColumns = New TableLayoutPanel()
        PrgColumn = New PropertyGrid()
        LstColumns = New ListView()
        ClnFieldName = CType(New ColumnHeader(), ColumnHeader)
        ClnHeaderText = CType(New ColumnHeader(), ColumnHeader)
        ImgImagesScaled = New ImageList(components)
        TlbColumns = New ToolStrip()
        TlbColumnsAdd = New UI.Components.FieldToolStripDropDownList()
        TlbColumnsSep1 = New ToolStripSeparator()
        TlbColumnsDelete = New ToolStripButton()
        TlbColumnsSep2 = New ToolStripSeparator()
        TlbColumnsMoveUp = New ToolStripButton()
        TlbColumnsMoveDown = New ToolStripButton()
        ImgImages = New ImageList(components)
        TlbMain.SuspendLayout()
        StaMain.SuspendLayout()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        GbxTable.SuspendLayout()
        GbxSorting.SuspendLayout()
        TlpSorting.SuspendLayout()
        GbxColumns.SuspendLayout()
        TlpColumns.SuspendLayout()
        TlbColumns.SuspendLayout()
        SuspendLayout()
        ' 
        ' TlbMain
        ' 
        TlbMain.ImageScalingSize = New Size(20, 20)
        TlbMain.Items.AddRange(New ToolStripItem() {TlbMainNew, TlbMainSave, TlbMainDelete, TlbMainSep1, TlbMainRefresh, TlbMainSep2, TlbMainExport})
        resources.ApplyResources(TlbMain, "TlbMain")
        TlbMain.Name = "TlbMain"
        ' 
        ' TlbMainNew
        ' 
        resources.ApplyResources(TlbMainNew, "TlbMainNew")
        TlbMainNew.Name = "TlbMainNew"
        ' 
        ' TlbMainSave
        ' 
        resources.ApplyResources(TlbMainSave, "TlbMainSave")
        TlbMainSave.Name = "TlbMainSave"
        ' 
        ' TlbMainDelete
        ' 
        resources.ApplyResources(TlbMainDelete, "TlbMainDelete")
        TlbMainDelete.Name = "TlbMainDelete"
        ' 
        ' TlbMainSep1
        ' 
        TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(TlbMainSep1, "TlbMainSep1")
        ' 
        ' TlbMainRefresh
        ' 
        resources.ApplyResources(TlbMainRefresh, "TlbMainRefresh")
        TlbMainRefresh.Name = "TlbMainRefresh"
        ' 
        ' TlbMainSep2
        ' 
        TlbMainSep2.Name = "TlbMainSep2"
        resources.ApplyResources(TlbMainSep2, "TlbMainSep2")
        ' 
        ' TlbMainExport
        ' 
        resources.ApplyResources(TlbMainExport, "TlbMainExport")
        TlbMainExport.Name = "TlbMainExport"
        ' 
        ' StaMain
        ' 
        StaMain.ImageScalingSize = New Size(20, 20)
        StaMain.Items.AddRange(New ToolStripItem() {StaMainSep1, StaMainIsDirty})
        resources.ApplyResources(StaMain, "StaMain")
        StaMain.Name = "StaMain"
        StaMain.RenderMode = ToolStripRenderMode.ManagerRenderMode
        StaMain.ShowItemToolTips = True
        ' 
        ' StaMainSep1
        ' 
        StaMainSep1.Name = "StaMainSep1"
        resources.ApplyResources(StaMainSep1, "StaMainSep1")
        StaMainSep1.Spring = True
        ' 
        ' StaMainIsDirty
        ' 
        resources.ApplyResources(StaMainIsDirty, "StaMainIsDirty")
        StaMainIsDirty.Name = "StaMainIsDirty"
        ' 
        ' SplitContainer1
        ' 
        resources.ApplyResources(SplitContainer1, "SplitContainer1")
        SplitContainer1.Name = "SplitContainer1"
        ' 
        ' SplitContainer1.Panel1
        ' 
        SplitContainer1.Panel1.Controls.Add(GbxTable)
        SplitContainer1.Panel1.Controls.Add(GbxSorting)
        ' 
        ' SplitContainer1.Panel2
        ' 
        SplitContainer1.Panel2.Controls.Add(GbxColumns)
        ' 
        ' GbxTable
        ' 
        GbxTable.Controls.Add(PrgTable)
        resources.ApplyResources(GbxTable, "GbxTable")
        GbxTable.Name = "GbxTable"
        GbxTable.TabStop = False
        ' 
        ' PrgTable
        ' 
        PrgTable.BackColor = SystemColors.Control
        resources.ApplyResources(PrgTable, "PrgTable")
        PrgTable.Name = "PrgTable"
        PrgTable.PropertySort = PropertySort.Categorized
        ' 
        ' GbxSorting
        ' 
        GbxSorting.Controls.Add(TlpSorting)
        resources.ApplyResources(GbxSorting, "GbxSorting")
        GbxSorting.Name = "GbxSorting"
        GbxSorting.TabStop = False
        ' 
        ' TlpSorting
        ' 
        resources.ApplyResources(TlpSorting, "TlpSorting")
        TlpSorting.Controls.Add(CmbSortField, 0, 0)
        TlpSorting.Controls.Add(CmbSortOrder, 0, 1)
        TlpSorting.Name = "TlpSorting"
        ' 
        ' CmbSortField
        ' 
        resources.ApplyResources(CmbSortField, "CmbSortField")
        CmbSortField.DrawMode = DrawMode.OwnerDrawFixed
        CmbSortField.DropDownStyle = ComboBoxStyle.DropDownList
        CmbSortField.Fields = Nothing
        CmbSortField.FormattingEnabled = True
        CmbSortField.Name = "CmbSortField"
        CmbSortField.SelectedField = Nothing
        ' 
        ' CmbSortOrder
        ' 
        resources.ApplyResources(CmbSortOrder, "CmbSortOrder")
        CmbSortOrder.DrawMode = DrawMode.OwnerDrawFixed
        CmbSortOrder.DropDownStyle = ComboBoxStyle.DropDownList
        CmbSortOrder.FormattingEnabled = True
        CmbSortOrder.Name = "CmbSortOrder"
        CmbSortOrder.SortOrder = ComponentModel.ListSortDirection.Ascending
        ' 
        ' GbxColumns
        ' 
        GbxColumns.Controls.Add(TlpColumns)
        GbxColumns.Controls.Add(TlbColumns)
        resources.ApplyResources(GbxColumns, "GbxColumns")
        GbxColumns.Name = "GbxColumns"
        GbxColumns.TabStop = False
        ' 
        ' TlpColumns
        ' 
        resources.ApplyResources(TlpColumns, "TlpColumns")
        TlpColumns.Controls.Add(PrgColumn, 0, 1)
        TlpColumns.Controls.Add(LstColumns, 0, 0)
        TlpColumns.Name = "TlpColumns"
        ' 
        ' PrgColumn
        ' 
        PrgColumn.BackColor = SystemColors.Control
        resources.ApplyResources(PrgColumn, "PrgColumn")
        PrgColumn.Name = "PrgColumn"
        PrgColumn.PropertySort = PropertySort.Categorized
        ' 
        ' LstColumns
        ' 
        LstColumns.Columns.AddRange(New ColumnHeader() {ClnFieldName, ClnHeaderText})
        resources.ApplyResources(LstColumns, "LstColumns")
        LstColumns.FullRowSelect = True
        LstColumns.GridLines = True
        LstColumns.HeaderStyle = ColumnHeaderStyle.Nonclickable
        LstColumns.MultiSelect = False
        LstColumns.Name = "LstColumns"
        LstColumns.SmallImageList = ImgImagesScaled
        LstColumns.UseCompatibleStateImageBehavior = False
        LstColumns.View = View.Details
        ' 
        ' ClnFieldName
        ' 
        resources.ApplyResources(ClnFieldName, "ClnFieldName")
        ' 
        ' ClnHeaderText
        ' 
        resources.ApplyResources(ClnHeaderText, "ClnHeaderText")
        ' 
        ' ImgImagesScaled
        ' 
        ImgImagesScaled.ColorDepth = ColorDepth.Depth32Bit
        ImgImagesScaled.ImageStream = CType(resources.GetObject("ImgImagesScaled.ImageStream"), ImageListStreamer)
        ImgImagesScaled.TransparentColor = Color.Transparent
        ImgImagesScaled.Images.SetKeyName(0, "column_single.png")
        ' 
        ' TlbColumns
        ' 
        TlbColumns.GripStyle = ToolStripGripStyle.Hidden
        TlbColumns.ImageScalingSize = New Size(20, 20)
        TlbColumns.Items.AddRange(New ToolStripItem() {TlbColumnsAdd, TlbColumnsSep1, TlbColumnsDelete, TlbColumnsSep2, TlbColumnsMoveUp, TlbColumnsMoveDown})
        resources.ApplyResources(TlbColumns, "TlbColumns")
        TlbColumns.Name = "TlbColumns"
        ' 
        ' TlbColumnsAdd
        ' 
        TlbColumnsAdd.DisplayStyle = ToolStripItemDisplayStyle.Image
        resources.ApplyResources(TlbColumnsAdd, "TlbColumnsAdd")
        TlbColumnsAdd.Manifest = Nothing
        TlbColumnsAdd.Name = "TlbColumnsAdd"
        ' 
        ' TlbColumnsSep1
        ' 
        TlbColumnsSep1.Name = "TlbColumnsSep1"
        resources.ApplyResources(TlbColumnsSep1, "TlbColumnsSep1")
        ' 
        ' TlbColumnsDelete
        ' 
        TlbColumnsDelete.DisplayStyle = ToolStripItemDisplayStyle.Image
        resources.ApplyResources(TlbColumnsDelete, "TlbColumnsDelete")
        TlbColumnsDelete.Name = "TlbColumnsDelete"
        ' 
        ' TlbColumnsSep2
        ' 
        TlbColumnsSep2.Name = "TlbColumnsSep2"
        resources.ApplyResources(TlbColumnsSep2, "TlbColumnsSep2")
        ' 
        ' TlbColumnsMoveUp
        ' 
        TlbColumnsMoveUp.DisplayStyle = ToolStripItemDisplayStyle.Image
        resources.ApplyResources(TlbColumnsMoveUp, "TlbColumnsMoveUp")
        TlbColumnsMoveUp.Name = "TlbColumnsMoveUp"
        ' 
        ' TlbColumnsMoveDown
        ' 
        TlbColumnsMoveDown.DisplayStyle = ToolStripItemDisplayStyle.Image
        resources.ApplyResources(TlbColumnsMoveDown, "TlbColumnsMoveDown")
        TlbColumnsMoveDown.Name = "TlbColumnsMoveDown"
        ' 
        ' ImgImages
        ' 
        ImgImages.ColorDepth = ColorDepth.Depth32Bit
        ImgImages.ImageStream = CType(resources.GetObject("ImgImages.ImageStream"), ImageListStreamer)
        ImgImages.TransparentColor = Color.Transparent
        ImgImages.Images.SetKeyName(0, "column_single.png")
        ' 
        ' FrmCsvTableDesigner
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(SplitContainer1)
        Controls.Add(StaMain)
        Controls.Add(TlbMain)
        KeyPreview = True
        Name = "FrmCsvTableDesigner"
        TlbMain.ResumeLayout(False)
        TlbMain.PerformLayout()
        StaMain.ResumeLayout(False)
        StaMain.PerformLayout()
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        CType(SplitContainer1, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        GbxTable.ResumeLayout(False)
        GbxSorting.ResumeLayout(False)
        TlpSorting.ResumeLayout(False)
        GbxColumns.ResumeLayout(False)
        GbxColumns.PerformLayout()
        TlpColumns.ResumeLayout(False)
        TlbColumns.ResumeLayout(False)
        TlbColumns.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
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
    Friend WithEvents CmbSortField As UI.Components.FieldCombobox
    Friend WithEvents CmbSortOrder As UI.Components.SortOrderCombobox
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
    Friend WithEvents TlbColumnsAdd As UI.Components.FieldToolStripDropDownList
    Friend WithEvents ImgImages As ImageList
    Friend WithEvents ImgImagesScaled As ImageList
End Class
