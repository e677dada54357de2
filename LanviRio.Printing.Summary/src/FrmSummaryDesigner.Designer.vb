<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSummaryDesigner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSummaryDesigner))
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
        Me.GbxSummary = New System.Windows.Forms.GroupBox()
        Me.PrgReport = New LanviRio.Printing.Summary.PrintEntitySummaryPropertyGrid()
        Me.GbxRows = New System.Windows.Forms.GroupBox()
        Me.TlpColumns = New System.Windows.Forms.TableLayoutPanel()
        Me.LstRows = New System.Windows.Forms.ListView()
        Me.ClnFieldName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnHeaderText = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnRowHeight = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PrgColumn = New LanviRio.Printing.Summary.PrintEntitySummaryRowPropertyGrid()
        Me.TlbRows = New System.Windows.Forms.ToolStrip()
        Me.TlbColumnsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbRowsDelete = New System.Windows.Forms.ToolStripButton()
        Me.TlbColumnsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbRowsMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.TlbRowsMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.GbxPreview = New System.Windows.Forms.GroupBox()
        Me.CntValidationResultList = New LanviRio.UI.Components.ValidationResultList()
        Me.StaMain = New System.Windows.Forms.StatusStrip()
        Me.StaMainSep1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainIsDirty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ImgImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgImagesScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbRowsAdd = New LanviRio.UI.Components.FieldToolStripDropDownList()
        Me.TlbMain.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TlpReport.SuspendLayout()
        Me.GbxSummary.SuspendLayout()
        Me.GbxRows.SuspendLayout()
        Me.TlpColumns.SuspendLayout()
        Me.TlbRows.SuspendLayout()
        Me.GbxPreview.SuspendLayout()
        Me.StaMain.SuspendLayout()
        Me.SuspendLayout()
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
        Me.TlpReport.Controls.Add(Me.GbxSummary, 0, 0)
        Me.TlpReport.Controls.Add(Me.GbxRows, 0, 1)
        Me.TlpReport.Name = "TlpReport"
        '
        'GbxSummary
        '
        Me.GbxSummary.Controls.Add(Me.PrgReport)
        resources.ApplyResources(Me.GbxSummary, "GbxSummary")
        Me.GbxSummary.Name = "GbxSummary"
        Me.GbxSummary.TabStop = False
        '
        'PrgReport
        '
        Me.PrgReport.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.PrgReport, "PrgReport")
        Me.PrgReport.Name = "PrgReport"
        Me.PrgReport.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.PrgReport.ToolbarVisible = False
        '
        'GbxRows
        '
        Me.GbxRows.Controls.Add(Me.TlpColumns)
        Me.GbxRows.Controls.Add(Me.TlbRows)
        resources.ApplyResources(Me.GbxRows, "GbxRows")
        Me.GbxRows.Name = "GbxRows"
        Me.GbxRows.TabStop = False
        '
        'TlpColumns
        '
        resources.ApplyResources(Me.TlpColumns, "TlpColumns")
        Me.TlpColumns.Controls.Add(Me.LstRows, 0, 0)
        Me.TlpColumns.Controls.Add(Me.PrgColumn, 0, 1)
        Me.TlpColumns.Name = "TlpColumns"
        '
        'LstRows
        '
        Me.LstRows.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnFieldName, Me.ClnHeaderText, Me.ClnRowHeight})
        resources.ApplyResources(Me.LstRows, "LstRows")
        Me.LstRows.FullRowSelect = True
        Me.LstRows.GridLines = True
        Me.LstRows.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstRows.MultiSelect = False
        Me.LstRows.Name = "LstRows"
        Me.LstRows.UseCompatibleStateImageBehavior = False
        Me.LstRows.View = System.Windows.Forms.View.Details
        '
        'ClnFieldName
        '
        resources.ApplyResources(Me.ClnFieldName, "ClnFieldName")
        '
        'ClnHeaderText
        '
        resources.ApplyResources(Me.ClnHeaderText, "ClnHeaderText")
        '
        'ClnRowHeight
        '
        resources.ApplyResources(Me.ClnRowHeight, "ClnRowHeight")
        '
        'PrgColumn
        '
        Me.PrgColumn.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.PrgColumn, "PrgColumn")
        Me.PrgColumn.Name = "PrgColumn"
        Me.PrgColumn.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.PrgColumn.ToolbarVisible = False
        '
        'TlbRows
        '
        Me.TlbRows.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TlbRows.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbRows.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbRowsAdd, Me.TlbColumnsSep1, Me.TlbRowsDelete, Me.TlbColumnsSep2, Me.TlbRowsMoveUp, Me.TlbRowsMoveDown})
        resources.ApplyResources(Me.TlbRows, "TlbRows")
        Me.TlbRows.Name = "TlbRows"
        '
        'TlbColumnsSep1
        '
        Me.TlbColumnsSep1.Name = "TlbColumnsSep1"
        resources.ApplyResources(Me.TlbColumnsSep1, "TlbColumnsSep1")
        '
        'TlbRowsDelete
        '
        Me.TlbRowsDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbRowsDelete, "TlbRowsDelete")
        Me.TlbRowsDelete.Name = "TlbRowsDelete"
        '
        'TlbColumnsSep2
        '
        Me.TlbColumnsSep2.Name = "TlbColumnsSep2"
        resources.ApplyResources(Me.TlbColumnsSep2, "TlbColumnsSep2")
        '
        'TlbRowsMoveUp
        '
        Me.TlbRowsMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbRowsMoveUp, "TlbRowsMoveUp")
        Me.TlbRowsMoveUp.Name = "TlbRowsMoveUp"
        '
        'TlbRowsMoveDown
        '
        Me.TlbRowsMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbRowsMoveDown, "TlbRowsMoveDown")
        Me.TlbRowsMoveDown.Name = "TlbRowsMoveDown"
        '
        'GbxPreview
        '
        Me.GbxPreview.Controls.Add(Me.CntPrintPreviewControl)
        Me.GbxPreview.Controls.Add(Me.CntValidationResultList)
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
        'ImgImages
        '
        Me.ImgImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgImages.ImageStream = CType(resources.GetObject("ImgImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgImages.Images.SetKeyName(0, "column_single.png")
        '
        'ImgImagesScaled
        '
        Me.ImgImagesScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgImagesScaled.ImageStream = CType(resources.GetObject("ImgImagesScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgImagesScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgImagesScaled.Images.SetKeyName(0, "column_single.png")
        '
        'TlbRowsAdd
        '
        Me.TlbRowsAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbRowsAdd, "TlbRowsAdd")
        Me.TlbRowsAdd.Manifest = Nothing
        Me.TlbRowsAdd.Name = "TlbRowsAdd"
        '
        'FrmSummaryDesigner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.TlbMain)
        Me.Controls.Add(Me.StaMain)
        Me.KeyPreview = True
        Me.Name = "FrmSummaryDesigner"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TlpReport.ResumeLayout(False)
        Me.GbxSummary.ResumeLayout(False)
        Me.GbxRows.ResumeLayout(False)
        Me.GbxRows.PerformLayout()
        Me.TlpColumns.ResumeLayout(False)
        Me.TlbRows.ResumeLayout(False)
        Me.TlbRows.PerformLayout()
        Me.GbxPreview.ResumeLayout(False)
        Me.StaMain.ResumeLayout(False)
        Me.StaMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TlbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbMainNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainPreviewShow As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainPreviewZoomLbl As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TlbMainPreviewZoom As LanviRio.Printing.Common.ToolStripZoomComboBox
    Friend WithEvents TlbMainPreviewPrinterLbl As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TlbMainPreviewPrinter As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TlbMainPreviewPaperLbl As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TlbMainPreviewPaper As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TlbMainPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainPrintDialog As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TlpReport As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GbxSummary As System.Windows.Forms.GroupBox
    Friend WithEvents PrgReport As LanviRio.Printing.Summary.PrintEntitySummaryPropertyGrid
    Friend WithEvents GbxRows As System.Windows.Forms.GroupBox
    Friend WithEvents TlpColumns As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LstRows As System.Windows.Forms.ListView
    Friend WithEvents ClnFieldName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClnHeaderText As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClnRowHeight As System.Windows.Forms.ColumnHeader
    Friend WithEvents PrgColumn As LanviRio.Printing.Summary.PrintEntitySummaryRowPropertyGrid
    Friend WithEvents TlbRows As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbColumnsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbRowsDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbColumnsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbRowsMoveUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbRowsMoveDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents GbxPreview As System.Windows.Forms.GroupBox
    Friend WithEvents CntPrintPreviewControl As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents CntValidationResultList As LanviRio.UI.Components.ValidationResultList
    Friend WithEvents StaMain As System.Windows.Forms.StatusStrip
    Friend WithEvents StaMainSep1 As System.Windows.Forms.ToolStripStatusLabel
    Protected WithEvents StaMainIsDirty As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImgImages As System.Windows.Forms.ImageList
    Friend WithEvents ImgImagesScaled As System.Windows.Forms.ImageList
    Friend WithEvents TlbMainPreviewShowMargins As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbRowsAdd As LanviRio.UI.Components.FieldToolStripDropDownList
End Class
