<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLabelSheetContainerEditor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLabelSheetContainerEditor))
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainNew = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainOpen = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSave = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainOpenLabelDir = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.StaMain = New System.Windows.Forms.StatusStrip()
        Me.StaMainSep = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainIsDirty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SpcVectical = New System.Windows.Forms.SplitContainer()
        Me.SpcHorLeft = New System.Windows.Forms.SplitContainer()
        Me.GbxLabelSheets = New System.Windows.Forms.GroupBox()
        Me.LstLabelSheets = New System.Windows.Forms.ListView()
        Me.ClnName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnCategory = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImgSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbLabelSheets = New System.Windows.Forms.ToolStrip()
        Me.TlbLabelSheetsNew = New System.Windows.Forms.ToolStripButton()
        Me.TlbLabelSheetsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbLabelSheetsDelete = New System.Windows.Forms.ToolStripButton()
        Me.TlbLabelSheetsClone = New System.Windows.Forms.ToolStripButton()
        Me.GbxLabelSheetProperties = New System.Windows.Forms.GroupBox()
        Me.PrgLabelSheet = New LanviRio.Printing.Labels.LabelSheetPropertyGrid()
        Me.GbxPreview = New System.Windows.Forms.GroupBox()
        Me.TlbMain.SuspendLayout()
        Me.StaMain.SuspendLayout()
        CType(Me.SpcVectical, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpcVectical.Panel1.SuspendLayout()
        Me.SpcVectical.Panel2.SuspendLayout()
        Me.SpcVectical.SuspendLayout()
        CType(Me.SpcHorLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpcHorLeft.Panel1.SuspendLayout()
        Me.SpcHorLeft.Panel2.SuspendLayout()
        Me.SpcHorLeft.SuspendLayout()
        Me.GbxLabelSheets.SuspendLayout()
        Me.TlbLabelSheets.SuspendLayout()
        Me.GbxLabelSheetProperties.SuspendLayout()
        Me.GbxPreview.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainNew, Me.TlbMainOpen, Me.TlbMainSave, Me.TlbMainSaveAs, Me.TlbMainSep4, Me.TlbMainOpenLabelDir, Me.TlbMainSep1, Me.TlbMainPreviewShow, Me.TlbMainPreviewZoomLbl, Me.TlbMainPreviewZoom, Me.TlbMainPreviewPrinterLbl, Me.TlbMainPreviewPrinter, Me.TlbMainPreviewPaperLbl, Me.TlbMainPreviewPaper, Me.TlbMainPrint, Me.TlbMainSep3, Me.TlbMainPrintDialog})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainNew
        '
        resources.ApplyResources(Me.TlbMainNew, "TlbMainNew")
        Me.TlbMainNew.Name = "TlbMainNew"
        '
        'TlbMainOpen
        '
        resources.ApplyResources(Me.TlbMainOpen, "TlbMainOpen")
        Me.TlbMainOpen.Name = "TlbMainOpen"
        '
        'TlbMainSave
        '
        resources.ApplyResources(Me.TlbMainSave, "TlbMainSave")
        Me.TlbMainSave.Name = "TlbMainSave"
        '
        'TlbMainSaveAs
        '
        resources.ApplyResources(Me.TlbMainSaveAs, "TlbMainSaveAs")
        Me.TlbMainSaveAs.Name = "TlbMainSaveAs"
        '
        'TlbMainSep4
        '
        Me.TlbMainSep4.Name = "TlbMainSep4"
        resources.ApplyResources(Me.TlbMainSep4, "TlbMainSep4")
        '
        'TlbMainOpenLabelDir
        '
        resources.ApplyResources(Me.TlbMainOpenLabelDir, "TlbMainOpenLabelDir")
        Me.TlbMainOpenLabelDir.Name = "TlbMainOpenLabelDir"
        '
        'TlbMainSep1
        '
        Me.TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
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
        'StaMain
        '
        Me.StaMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StaMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StaMainSep, Me.StaMainIsDirty})
        resources.ApplyResources(Me.StaMain, "StaMain")
        Me.StaMain.Name = "StaMain"
        Me.StaMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StaMain.ShowItemToolTips = True
        '
        'StaMainSep
        '
        Me.StaMainSep.Name = "StaMainSep"
        resources.ApplyResources(Me.StaMainSep, "StaMainSep")
        Me.StaMainSep.Spring = True
        '
        'StaMainIsDirty
        '
        resources.ApplyResources(Me.StaMainIsDirty, "StaMainIsDirty")
        Me.StaMainIsDirty.Name = "StaMainIsDirty"
        '
        'SpcVectical
        '
        resources.ApplyResources(Me.SpcVectical, "SpcVectical")
        Me.SpcVectical.Name = "SpcVectical"
        '
        'SpcVectical.Panel1
        '
        Me.SpcVectical.Panel1.Controls.Add(Me.SpcHorLeft)
        '
        'SpcVectical.Panel2
        '
        Me.SpcVectical.Panel2.Controls.Add(Me.GbxPreview)
        '
        'SpcHorLeft
        '
        resources.ApplyResources(Me.SpcHorLeft, "SpcHorLeft")
        Me.SpcHorLeft.Name = "SpcHorLeft"
        '
        'SpcHorLeft.Panel1
        '
        Me.SpcHorLeft.Panel1.Controls.Add(Me.GbxLabelSheets)
        '
        'SpcHorLeft.Panel2
        '
        Me.SpcHorLeft.Panel2.Controls.Add(Me.GbxLabelSheetProperties)
        '
        'GbxLabelSheets
        '
        Me.GbxLabelSheets.Controls.Add(Me.LstLabelSheets)
        Me.GbxLabelSheets.Controls.Add(Me.TlbLabelSheets)
        resources.ApplyResources(Me.GbxLabelSheets, "GbxLabelSheets")
        Me.GbxLabelSheets.Name = "GbxLabelSheets"
        Me.GbxLabelSheets.TabStop = False
        '
        'LstLabelSheets
        '
        Me.LstLabelSheets.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnName, Me.ClnCategory})
        resources.ApplyResources(Me.LstLabelSheets, "LstLabelSheets")
        Me.LstLabelSheets.FullRowSelect = True
        Me.LstLabelSheets.GridLines = True
        Me.LstLabelSheets.MultiSelect = False
        Me.LstLabelSheets.Name = "LstLabelSheets"
        Me.LstLabelSheets.SmallImageList = Me.ImgSmall
        Me.LstLabelSheets.UseCompatibleStateImageBehavior = False
        Me.LstLabelSheets.View = System.Windows.Forms.View.Details
        '
        'ClnName
        '
        resources.ApplyResources(Me.ClnName, "ClnName")
        '
        'ClnCategory
        '
        resources.ApplyResources(Me.ClnCategory, "ClnCategory")
        '
        'ImgSmall
        '
        Me.ImgSmall.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgSmall.ImageStream = CType(resources.GetObject("ImgSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgSmall.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgSmall.Images.SetKeyName(0, "layer.png")
        '
        'TlbLabelSheets
        '
        Me.TlbLabelSheets.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TlbLabelSheets.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbLabelSheets.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbLabelSheetsNew, Me.TlbLabelSheetsSep1, Me.TlbLabelSheetsDelete, Me.TlbLabelSheetsClone})
        resources.ApplyResources(Me.TlbLabelSheets, "TlbLabelSheets")
        Me.TlbLabelSheets.Name = "TlbLabelSheets"
        '
        'TlbLabelSheetsNew
        '
        Me.TlbLabelSheetsNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbLabelSheetsNew, "TlbLabelSheetsNew")
        Me.TlbLabelSheetsNew.Name = "TlbLabelSheetsNew"
        '
        'TlbLabelSheetsSep1
        '
        Me.TlbLabelSheetsSep1.Name = "TlbLabelSheetsSep1"
        resources.ApplyResources(Me.TlbLabelSheetsSep1, "TlbLabelSheetsSep1")
        '
        'TlbLabelSheetsDelete
        '
        Me.TlbLabelSheetsDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbLabelSheetsDelete, "TlbLabelSheetsDelete")
        Me.TlbLabelSheetsDelete.Name = "TlbLabelSheetsDelete"
        '
        'TlbLabelSheetsClone
        '
        Me.TlbLabelSheetsClone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbLabelSheetsClone, "TlbLabelSheetsClone")
        Me.TlbLabelSheetsClone.Name = "TlbLabelSheetsClone"
        '
        'GbxLabelSheetProperties
        '
        Me.GbxLabelSheetProperties.Controls.Add(Me.PrgLabelSheet)
        resources.ApplyResources(Me.GbxLabelSheetProperties, "GbxLabelSheetProperties")
        Me.GbxLabelSheetProperties.Name = "GbxLabelSheetProperties"
        Me.GbxLabelSheetProperties.TabStop = False
        '
        'PrgLabelSheet
        '
        Me.PrgLabelSheet.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.PrgLabelSheet, "PrgLabelSheet")
        Me.PrgLabelSheet.Name = "PrgLabelSheet"
        Me.PrgLabelSheet.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.PrgLabelSheet.ToolbarVisible = False
        '
        'GbxPreview
        '
        Me.GbxPreview.Controls.Add(Me.CntPrintPreviewControl)
        resources.ApplyResources(Me.GbxPreview, "GbxPreview")
        Me.GbxPreview.Name = "GbxPreview"
        Me.GbxPreview.TabStop = False
        '
        'FrmLabelSheetContainerEditor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SpcVectical)
        Me.Controls.Add(Me.StaMain)
        Me.Controls.Add(Me.TlbMain)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "FrmLabelSheetContainerEditor"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.StaMain.ResumeLayout(False)
        Me.StaMain.PerformLayout()
        Me.SpcVectical.Panel1.ResumeLayout(False)
        Me.SpcVectical.Panel2.ResumeLayout(False)
        CType(Me.SpcVectical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpcVectical.ResumeLayout(False)
        Me.SpcHorLeft.Panel1.ResumeLayout(False)
        Me.SpcHorLeft.Panel2.ResumeLayout(False)
        CType(Me.SpcHorLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpcHorLeft.ResumeLayout(False)
        Me.GbxLabelSheets.ResumeLayout(False)
        Me.GbxLabelSheets.PerformLayout()
        Me.TlbLabelSheets.ResumeLayout(False)
        Me.TlbLabelSheets.PerformLayout()
        Me.GbxLabelSheetProperties.ResumeLayout(False)
        Me.GbxPreview.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainOpen As ToolStripButton
    Friend WithEvents TlbMainSave As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainPrint As ToolStripButton
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents SpcVectical As SplitContainer
    Friend WithEvents SpcHorLeft As SplitContainer
    Friend WithEvents GbxLabelSheets As GroupBox
    Friend WithEvents TlbLabelSheets As ToolStrip
    Friend WithEvents TlbLabelSheetsNew As ToolStripButton
    Friend WithEvents TlbLabelSheetsSep1 As ToolStripSeparator
    Friend WithEvents TlbLabelSheetsDelete As ToolStripButton
    Friend WithEvents LstLabelSheets As ListView
    Friend WithEvents ClnName As ColumnHeader
    Friend WithEvents ClnCategory As ColumnHeader
    Friend WithEvents GbxLabelSheetProperties As GroupBox
    Friend WithEvents PrgLabelSheet As LabelSheetPropertyGrid
    Friend WithEvents TlbMainNew As ToolStripButton
    Friend WithEvents StaMainSep As ToolStripStatusLabel
    Friend WithEvents StaMainIsDirty As ToolStripStatusLabel
    Friend WithEvents ImgSmall As ImageList
    Friend WithEvents TlbMainPreviewShow As ToolStripButton
    Friend WithEvents TlbMainPreviewZoomLbl As ToolStripLabel
    Friend WithEvents TlbMainPreviewPrinterLbl As ToolStripLabel
    Friend WithEvents TlbMainPreviewPrinter As ToolStripComboBox
    Friend WithEvents TlbMainPreviewPaperLbl As ToolStripLabel
    Friend WithEvents TlbMainPreviewPaper As ToolStripComboBox
    Friend WithEvents GbxPreview As GroupBox
    Friend WithEvents CntPrintPreviewControl As PrintPreviewControl
    Friend WithEvents TlbLabelSheetsClone As ToolStripButton
    Friend WithEvents TlbMainPreviewZoom As Common.ToolStripZoomComboBox
    Friend WithEvents TlbMainSaveAs As ToolStripButton
    Friend WithEvents TlbMainSep3 As ToolStripSeparator
    Friend WithEvents TlbMainPrintDialog As ToolStripButton
    Friend WithEvents TlbMainSep4 As ToolStripSeparator
    Friend WithEvents TlbMainOpenLabelDir As ToolStripButton
End Class
