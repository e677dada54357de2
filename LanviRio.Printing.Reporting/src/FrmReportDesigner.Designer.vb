<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmReportDesigner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmReportDesigner))
        Me.StaMain = New System.Windows.Forms.StatusStrip()
        Me.StaMainSep1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainIsDirty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainNew = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSave = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainRefresh = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainPreviewShowMargins = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainPreviewShow = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainPreviewZoomLbl = New System.Windows.Forms.ToolStripLabel()
        Me.TlbMainPreviewZoom = New LanviRio.Printing.Common.ToolStripZoomComboBox()
        Me.CntPrintPreviewControl = New System.Windows.Forms.PrintPreviewControl()
        Me.TlbMainPreviewPrinterLbl = New System.Windows.Forms.ToolStripLabel()
        Me.TlbMainPreviewPrinter = New System.Windows.Forms.ToolStripComboBox()
        Me.TlbMainPreviewPaperLbl = New System.Windows.Forms.ToolStripLabel()
        Me.TlbMainPreviewPaper = New System.Windows.Forms.ToolStripComboBox()
        Me.TlbMainPrint = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainPrintDialog = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TlpReport = New System.Windows.Forms.TableLayoutPanel()
        Me.GbxReport = New System.Windows.Forms.GroupBox()
        Me.PrgReport = New LanviRio.Printing.Reporting.PrintEntityReportPropertyGrid()
        Me.GbxSorting = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CmbSortField = New LanviRio.UI.Components.FieldCombobox()
        Me.CmbSortOrder = New LanviRio.UI.Components.SortOrderCombobox()
        Me.GbxColumns = New System.Windows.Forms.GroupBox()
        Me.TlpColumns = New System.Windows.Forms.TableLayoutPanel()
        Me.LstColumns = New System.Windows.Forms.ListView()
        Me.ClnFieldName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnHeaderText = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnWidth = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImgImagesScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.PrgColumn = New LanviRio.Printing.Reporting.PrintEntityReportColumnPropertyGrid()
        Me.TlbColumns = New System.Windows.Forms.ToolStrip()
        Me.TlbColumnsAdd = New LanviRio.UI.Components.FieldToolStripDropDownList()
        Me.TlbColumnsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbColumnsDelete = New System.Windows.Forms.ToolStripButton()
        Me.TlbColumnsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbColumnsMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.TlbColumnsMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.GbxPreview = New System.Windows.Forms.GroupBox()
        Me.CntValidationResultList = New LanviRio.UI.Components.ValidationResultList()
        Me.CntDataGridViewPrint = New LanviRio.Printing.Reporting.DataGridViewPrint()
        Me.ImgImages = New System.Windows.Forms.ImageList(Me.components)
        Me.StaMain.SuspendLayout()
        Me.TlbMain.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TlpReport.SuspendLayout()
        Me.GbxReport.SuspendLayout()
        Me.GbxSorting.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GbxColumns.SuspendLayout()
        Me.TlpColumns.SuspendLayout()
        Me.TlbColumns.SuspendLayout()
        Me.GbxPreview.SuspendLayout()
        CType(Me.CntDataGridViewPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainNew, Me.TlbMainSave, Me.TlbMainDelete, Me.TlbMainSep1, Me.TlbMainRefresh, Me.TlbMainSep2, Me.TlbMainPreviewShowMargins, Me.TlbMainPreviewShow, Me.TlbMainPreviewZoomLbl, Me.TlbMainPreviewZoom, Me.TlbMainPreviewPrinterLbl, Me.TlbMainPreviewPrinter, Me.TlbMainPreviewPaperLbl, Me.TlbMainPreviewPaper, Me.TlbMainPrint, Me.TlbMainSep3, Me.TlbMainPrintDialog})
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
        'TlbMainPreviewShowMargins
        '
        Me.TlbMainPreviewShowMargins.CheckOnClick = True
        resources.ApplyResources(Me.TlbMainPreviewShowMargins, "TlbMainPreviewShowMargins")
        Me.TlbMainPreviewShowMargins.Name = "TlbMainPreviewShowMargins"
        '
        'TlbMainPreviewShow
        '
        resources.ApplyResources(Me.TlbMainPreviewShow, "TlbMainPreviewShow")
        Me.TlbMainPreviewShow.Name = "TlbMainPreviewShow"
        '
        'TlbMainPreviewZoomLbl
        '
        Me.TlbMainPreviewZoomLbl.Name = "TlbMainPreviewZoomLbl"
        resources.ApplyResources(Me.TlbMainPreviewZoomLbl, "TlbMainPreviewZoomLbl")
        '
        'TlbMainPreviewZoom
        '
        Me.TlbMainPreviewZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.TlbMainPreviewZoom, "TlbMainPreviewZoom")
        Me.TlbMainPreviewZoom.Name = "TlbMainPreviewZoom"
        Me.TlbMainPreviewZoom.PrintPreviewControl = Me.CntPrintPreviewControl
        '
        'CntPrintPreviewControl
        '
        resources.ApplyResources(Me.CntPrintPreviewControl, "CntPrintPreviewControl")
        Me.CntPrintPreviewControl.Name = "CntPrintPreviewControl"
        '
        'TlbMainPreviewPrinterLbl
        '
        Me.TlbMainPreviewPrinterLbl.Name = "TlbMainPreviewPrinterLbl"
        resources.ApplyResources(Me.TlbMainPreviewPrinterLbl, "TlbMainPreviewPrinterLbl")
        '
        'TlbMainPreviewPrinter
        '
        Me.TlbMainPreviewPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TlbMainPreviewPrinter.DropDownWidth = 250
        resources.ApplyResources(Me.TlbMainPreviewPrinter, "TlbMainPreviewPrinter")
        Me.TlbMainPreviewPrinter.Name = "TlbMainPreviewPrinter"
        '
        'TlbMainPreviewPaperLbl
        '
        Me.TlbMainPreviewPaperLbl.Name = "TlbMainPreviewPaperLbl"
        resources.ApplyResources(Me.TlbMainPreviewPaperLbl, "TlbMainPreviewPaperLbl")
        '
        'TlbMainPreviewPaper
        '
        Me.TlbMainPreviewPaper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TlbMainPreviewPaper.DropDownWidth = 250
        resources.ApplyResources(Me.TlbMainPreviewPaper, "TlbMainPreviewPaper")
        Me.TlbMainPreviewPaper.Name = "TlbMainPreviewPaper"
        '
        'TlbMainPrint
        '
        resources.ApplyResources(Me.TlbMainPrint, "TlbMainPrint")
        Me.TlbMainPrint.Name = "TlbMainPrint"
        '
        'TlbMainSep3
        '
        Me.TlbMainSep3.Name = "TlbMainSep3"
        resources.ApplyResources(Me.TlbMainSep3, "TlbMainSep3")
        '
        'TlbMainPrintDialog
        '
        resources.ApplyResources(Me.TlbMainPrintDialog, "TlbMainPrintDialog")
        Me.TlbMainPrintDialog.Name = "TlbMainPrintDialog"
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TlpReport)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GbxPreview)
        '
        'TlpReport
        '
        resources.ApplyResources(Me.TlpReport, "TlpReport")
        Me.TlpReport.Controls.Add(Me.GbxReport, 0, 0)
        Me.TlpReport.Controls.Add(Me.GbxSorting, 0, 2)
        Me.TlpReport.Controls.Add(Me.GbxColumns, 0, 1)
        Me.TlpReport.Name = "TlpReport"
        '
        'GbxReport
        '
        Me.GbxReport.Controls.Add(Me.PrgReport)
        resources.ApplyResources(Me.GbxReport, "GbxReport")
        Me.GbxReport.Name = "GbxReport"
        Me.GbxReport.TabStop = False
        '
        'PrgReport
        '
        Me.PrgReport.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.PrgReport, "PrgReport")
        Me.PrgReport.Name = "PrgReport"
        Me.PrgReport.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.PrgReport.ToolbarVisible = False
        '
        'GbxSorting
        '
        Me.GbxSorting.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.GbxSorting, "GbxSorting")
        Me.GbxSorting.Name = "GbxSorting"
        Me.GbxSorting.TabStop = False
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.CmbSortField, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CmbSortOrder, 0, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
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
        Me.TlpColumns.Controls.Add(Me.LstColumns, 0, 0)
        Me.TlpColumns.Controls.Add(Me.PrgColumn, 0, 1)
        Me.TlpColumns.Name = "TlpColumns"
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
        'PrgColumn
        '
        Me.PrgColumn.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.PrgColumn, "PrgColumn")
        Me.PrgColumn.Name = "PrgColumn"
        Me.PrgColumn.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.PrgColumn.ToolbarVisible = False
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
        'GbxPreview
        '
        Me.GbxPreview.Controls.Add(Me.CntPrintPreviewControl)
        Me.GbxPreview.Controls.Add(Me.CntValidationResultList)
        Me.GbxPreview.Controls.Add(Me.CntDataGridViewPrint)
        resources.ApplyResources(Me.GbxPreview, "GbxPreview")
        Me.GbxPreview.Name = "GbxPreview"
        Me.GbxPreview.TabStop = False
        '
        'CntValidationResultList
        '
        resources.ApplyResources(Me.CntValidationResultList, "CntValidationResultList")
        Me.CntValidationResultList.Name = "CntValidationResultList"
        Me.CntValidationResultList.ShowErrors = True
        Me.CntValidationResultList.ShowMessages = True
        Me.CntValidationResultList.ShowObjectColumn = False
        Me.CntValidationResultList.ShowWarnings = True
        Me.CntValidationResultList.ValidationResult = Nothing
        '
        'CntDataGridViewPrint
        '
        Me.CntDataGridViewPrint.AllowImageUpscaling = True
        Me.CntDataGridViewPrint.AllowUserToAddRows = False
        Me.CntDataGridViewPrint.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CntDataGridViewPrint.ColumnsSizeToFit = True
        Me.CntDataGridViewPrint.CustomMargins = Nothing
        Me.CntDataGridViewPrint.CustomMarginsEnabled = False
        resources.ApplyResources(Me.CntDataGridViewPrint, "CntDataGridViewPrint")
        Me.CntDataGridViewPrint.Landscape = True
        Me.CntDataGridViewPrint.Name = "CntDataGridViewPrint"
        Me.CntDataGridViewPrint.PaperSize = Nothing
        Me.CntDataGridViewPrint.PrinterName = Nothing
        Me.CntDataGridViewPrint.PrintMargins = False
        Me.CntDataGridViewPrint.ReportTitle = "My Report"
        '
        'ImgImages
        '
        Me.ImgImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgImages.ImageStream = CType(resources.GetObject("ImgImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgImages.Images.SetKeyName(0, "column_single.png")
        '
        'FrmReportDesigner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.TlbMain)
        Me.Controls.Add(Me.StaMain)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "FrmReportDesigner"
        Me.StaMain.ResumeLayout(False)
        Me.StaMain.PerformLayout()
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TlpReport.ResumeLayout(False)
        Me.GbxReport.ResumeLayout(False)
        Me.GbxSorting.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GbxColumns.ResumeLayout(False)
        Me.GbxColumns.PerformLayout()
        Me.TlpColumns.ResumeLayout(False)
        Me.TlbColumns.ResumeLayout(False)
        Me.TlbColumns.PerformLayout()
        Me.GbxPreview.ResumeLayout(False)
        CType(Me.CntDataGridViewPrint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainNew As ToolStripButton
    Friend WithEvents TlbMainSave As ToolStripButton
    Friend WithEvents TlbMainDelete As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainRefresh As ToolStripButton
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainPreviewZoomLbl As ToolStripLabel
    Friend WithEvents TlbMainPreviewPrinterLbl As ToolStripLabel
    Friend WithEvents TlbMainPreviewPrinter As ToolStripComboBox
    Friend WithEvents TlbMainPreviewPaperLbl As ToolStripLabel
    Friend WithEvents TlbMainPreviewPaper As ToolStripComboBox
    Friend WithEvents TlbMainSep3 As ToolStripSeparator
    Friend WithEvents TlbMainPrintDialog As ToolStripButton
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents GbxReport As GroupBox
    Friend WithEvents PrgReport As PrintEntityReportPropertyGrid
    Friend WithEvents GbxColumns As GroupBox
    Friend WithEvents PrgColumn As PrintEntityReportColumnPropertyGrid
    Friend WithEvents LstColumns As ListView
    Friend WithEvents TlbColumns As ToolStrip
    Friend WithEvents GbxPreview As GroupBox
    Friend WithEvents CntValidationResultList As UI.Components.ValidationResultList
    Friend WithEvents CntPrintPreviewControl As PrintPreviewControl
    Friend WithEvents TlbColumnsSep1 As ToolStripSeparator
    Friend WithEvents TlbColumnsDelete As ToolStripButton
    Friend WithEvents TlbColumnsSep2 As ToolStripSeparator
    Friend WithEvents TlbColumnsMoveUp As ToolStripButton
    Friend WithEvents TlbColumnsMoveDown As ToolStripButton
    Friend WithEvents ClnFieldName As ColumnHeader
    Friend WithEvents ClnHeaderText As ColumnHeader
    Friend WithEvents ClnWidth As ColumnHeader
    Friend WithEvents CntDataGridViewPrint As DataGridViewPrint
    Friend WithEvents TlbMainPreviewShow As ToolStripButton
    Friend WithEvents StaMainSep1 As ToolStripStatusLabel
    Protected WithEvents StaMainIsDirty As ToolStripStatusLabel
    Friend WithEvents GbxSorting As GroupBox
    Friend WithEvents CmbSortOrder As UI.Components.SortOrderCombobox
    Friend WithEvents CmbSortField As UI.Components.FieldCombobox
    Friend WithEvents ImgImages As ImageList
    Friend WithEvents TlbMainPreviewZoom As LanviRio.Printing.Common.ToolStripZoomComboBox
    Friend WithEvents TlpColumns As TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ImgImagesScaled As ImageList
    Friend WithEvents TlpReport As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TlbMainPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainPreviewShowMargins As ToolStripButton
    Friend WithEvents TlbColumnsAdd As UI.Components.FieldToolStripDropDownList
End Class
