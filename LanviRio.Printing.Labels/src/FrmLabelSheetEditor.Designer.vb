Imports LanviRio.UI.Components.PrintPreview.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmLabelSheetEditor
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLabelSheetEditor))
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbAccept = New System.Windows.Forms.ToolStripButton()
        Me.TlbRefresh = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbNew = New System.Windows.Forms.ToolStripButton()
        Me.TlbBrowse = New System.Windows.Forms.ToolStripButton()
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
        Me.GbxLabelSheetProperties = New System.Windows.Forms.GroupBox()
        Me.PrgLabelSheet = New LabelSheetPropertyGrid()
        Me.GbxPreview = New System.Windows.Forms.GroupBox()
        Me.ImgSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain.SuspendLayout()
        Me.StaMain.SuspendLayout()
        CType(Me.SpcVectical, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpcVectical.Panel1.SuspendLayout()
        Me.SpcVectical.Panel2.SuspendLayout()
        Me.SpcVectical.SuspendLayout()
        Me.GbxLabelSheetProperties.SuspendLayout()
        Me.GbxPreview.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbAccept, Me.TlbRefresh, Me.TlbMainSep2, Me.TlbNew, Me.TlbBrowse, Me.TlbMainSep1, Me.TlbMainPreviewShow, Me.TlbMainPreviewZoomLbl, Me.TlbMainPreviewZoom, Me.TlbMainPreviewPrinterLbl, Me.TlbMainPreviewPrinter, Me.TlbMainPreviewPaperLbl, Me.TlbMainPreviewPaper, Me.TlbMainPrint, Me.TlbMainSep3, Me.TlbMainPrintDialog})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbAccept
        '
        resources.ApplyResources(Me.TlbAccept, "TlbAccept")
        Me.TlbAccept.Name = "TlbAccept"
        '
        'TlbRefresh
        '
        resources.ApplyResources(Me.TlbRefresh, "TlbRefresh")
        Me.TlbRefresh.Name = "TlbRefresh"
        '
        'TlbMainSep2
        '
        Me.TlbMainSep2.Name = "TlbMainSep2"
        resources.ApplyResources(Me.TlbMainSep2, "TlbMainSep2")
        '
        'TlbNew
        '
        resources.ApplyResources(Me.TlbNew, "TlbNew")
        Me.TlbNew.Name = "TlbNew"
        '
        'TlbBrowse
        '
        resources.ApplyResources(Me.TlbBrowse, "TlbBrowse")
        Me.TlbBrowse.Name = "TlbBrowse"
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
        Me.SpcVectical.Panel1.Controls.Add(Me.GbxLabelSheetProperties)
        '
        'SpcVectical.Panel2
        '
        Me.SpcVectical.Panel2.Controls.Add(Me.GbxPreview)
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
        'ImgSmall
        '
        Me.ImgSmall.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgSmall.ImageStream = CType(resources.GetObject("ImgSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgSmall.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgSmall.Images.SetKeyName(0, "layer.png")
        '
        'FrmLabelSheetEditor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SpcVectical)
        Me.Controls.Add(Me.StaMain)
        Me.Controls.Add(Me.TlbMain)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "FrmLabelSheetEditor"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.StaMain.ResumeLayout(False)
        Me.StaMain.PerformLayout()
        Me.SpcVectical.Panel1.ResumeLayout(False)
        Me.SpcVectical.Panel2.ResumeLayout(False)
        CType(Me.SpcVectical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpcVectical.ResumeLayout(False)
        Me.GbxLabelSheetProperties.ResumeLayout(False)
        Me.GbxPreview.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainPrint As ToolStripButton
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents SpcVectical As SplitContainer
    Friend WithEvents SpcHorLeft As SplitContainer
    Friend WithEvents GbxLabelSheets As GroupBox
    Friend WithEvents GbxLabelSheetProperties As GroupBox
    Friend WithEvents PrgLabelSheet As LabelSheetPropertyGrid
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
    Friend WithEvents TlbMainPreviewZoom As Common.ToolStripZoomComboBox
    Friend WithEvents TlbAccept As ToolStripButton
    Friend WithEvents TlbMainSep3 As ToolStripSeparator
    Friend WithEvents TlbMainPrintDialog As ToolStripButton
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbBrowse As ToolStripButton
    Friend WithEvents TlbNew As ToolStripButton
    Friend WithEvents TlbRefresh As ToolStripButton
End Class
