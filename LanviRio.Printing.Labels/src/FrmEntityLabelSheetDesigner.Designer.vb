<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEntityLabelSheetDesigner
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
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEntityLabelSheetDesigner))
Me.StaMain = New System.Windows.Forms.StatusStrip()
Me.StaMainSep = New System.Windows.Forms.ToolStripStatusLabel()
Me.StaMainIsDirty = New System.Windows.Forms.ToolStripStatusLabel()
Me.SpcMain = New System.Windows.Forms.SplitContainer()
Me.TlpLabelSheet = New System.Windows.Forms.TableLayoutPanel()
Me.GbxSorting = New System.Windows.Forms.GroupBox()
Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
Me.CmbSortField = New LanviRio.UI.Components.FieldCombobox()
Me.CmbSortOrder = New LanviRio.UI.Components.SortOrderCombobox()
Me.GbxProperties = New System.Windows.Forms.GroupBox()
Me.TlpProperties = New System.Windows.Forms.TableLayoutPanel()
Me.BtnPreconfiguredPrinterClear = New System.Windows.Forms.Button()
Me.PicPapernameWarning = New System.Windows.Forms.PictureBox()
Me.TxtPapername = New System.Windows.Forms.TextBox()
Me.LblPapername = New System.Windows.Forms.Label()
Me.TxtPrintername = New System.Windows.Forms.TextBox()
Me.PicPrinternameWarning = New System.Windows.Forms.PictureBox()
Me.BtnPreconfiguredPrinterBrowse = New System.Windows.Forms.Button()
Me.LblPrintername = New System.Windows.Forms.Label()
Me.LblPreconfiguredPrinter = New System.Windows.Forms.Label()
Me.LblCopiesPerLabel = New System.Windows.Forms.Label()
Me.TxtDescription = New System.Windows.Forms.TextBox()
Me.LblDescription = New System.Windows.Forms.Label()
Me.TxtName = New System.Windows.Forms.TextBox()
Me.LblName = New System.Windows.Forms.Label()
Me.PicFontWarning = New System.Windows.Forms.PictureBox()
Me.BtnFontBrowse = New System.Windows.Forms.Button()
Me.LblLabelsheet = New System.Windows.Forms.Label()
Me.TxtLabelsheet = New System.Windows.Forms.TextBox()
Me.BtnLabelsheetBrowse = New System.Windows.Forms.Button()
Me.PicLabelsheetWarning = New System.Windows.Forms.PictureBox()
Me.LblFont = New System.Windows.Forms.Label()
Me.TxtFont = New System.Windows.Forms.TextBox()
Me.NupCopiesPerLabel = New System.Windows.Forms.NumericUpDown()
Me.ChkPreconfiguredPrinter = New System.Windows.Forms.CheckBox()
Me.BtnLabelsheetEdit = New System.Windows.Forms.Button()
Me.GbxText = New System.Windows.Forms.GroupBox()
Me.TxtLabelText = New System.Windows.Forms.TextBox()
Me.TlbLayout = New System.Windows.Forms.ToolStrip()
Me.TlbLayoutAlignHorLeft = New System.Windows.Forms.ToolStripButton()
Me.TlbLayoutAlignHorCenter = New System.Windows.Forms.ToolStripButton()
Me.TlbLayoutAlignHorRight = New System.Windows.Forms.ToolStripButton()
Me.TlbLayoutSep1 = New System.Windows.Forms.ToolStripSeparator()
Me.TlbLayoutAlignVerTop = New System.Windows.Forms.ToolStripButton()
Me.TlbLayoutAlignVerCenter = New System.Windows.Forms.ToolStripButton()
Me.TlbLayoutAlignVerBottom = New System.Windows.Forms.ToolStripButton()
Me.TlbLayoutSep2 = New System.Windows.Forms.ToolStripSeparator()
Me.TlbLayoutSizeToFit = New System.Windows.Forms.ToolStripButton()
Me.TlbText = New System.Windows.Forms.ToolStrip()
Me.TlbTextField = New System.Windows.Forms.ToolStripComboBox()
Me.TlbTextAdd = New System.Windows.Forms.ToolStripButton()
Me.GbxPreview = New System.Windows.Forms.GroupBox()
Me.CntPrintPreviewControl = New System.Windows.Forms.PrintPreviewControl()
Me.CntValidationResultList = New LanviRio.UI.Components.ValidationResultList()
Me.TlbMain = New System.Windows.Forms.ToolStrip()
Me.TlbMainNew = New System.Windows.Forms.ToolStripButton()
Me.TlbMainSave = New System.Windows.Forms.ToolStripButton()
Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton()
Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
Me.TlbMainRefresh = New System.Windows.Forms.ToolStripButton()
Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
Me.TlbMainPreviewShow = New System.Windows.Forms.ToolStripButton()
Me.TlbMainPreviewZoomLbl = New System.Windows.Forms.ToolStripLabel()
Me.TlbMainPreviewZoom = New LanviRio.Printing.Common.ToolStripZoomComboBox()
Me.TlbMainPreviewPrinterLbl = New System.Windows.Forms.ToolStripLabel()
Me.TlbMainPreviewPrinter = New System.Windows.Forms.ToolStripComboBox()
Me.TlbMainPreviewPaperLbl = New System.Windows.Forms.ToolStripLabel()
Me.TlbMainPreviewPaper = New System.Windows.Forms.ToolStripComboBox()
Me.TlbMainPrint = New System.Windows.Forms.ToolStripSplitButton()
Me.TlbMainPrintOffset = New System.Windows.Forms.ToolStripMenuItem()
Me.TlbMainSep3 = New System.Windows.Forms.ToolStripSeparator()
Me.TlbMainPrintDialog = New System.Windows.Forms.ToolStripSplitButton()
Me.TlbMainPrintDialogOffset = New System.Windows.Forms.ToolStripMenuItem()
Me.CntToolTip = New System.Windows.Forms.ToolTip(Me.components)
Me.StaMain.SuspendLayout()
CType(Me.SpcMain, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SpcMain.Panel1.SuspendLayout()
Me.SpcMain.Panel2.SuspendLayout()
Me.SpcMain.SuspendLayout()
Me.TlpLabelSheet.SuspendLayout()
Me.GbxSorting.SuspendLayout()
Me.TableLayoutPanel1.SuspendLayout()
Me.GbxProperties.SuspendLayout()
Me.TlpProperties.SuspendLayout()
CType(Me.PicPapernameWarning, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.PicPrinternameWarning, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.PicFontWarning, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.PicLabelsheetWarning, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.NupCopiesPerLabel, System.ComponentModel.ISupportInitialize).BeginInit()
Me.GbxText.SuspendLayout()
Me.TlbLayout.SuspendLayout()
Me.TlbText.SuspendLayout()
Me.GbxPreview.SuspendLayout()
Me.TlbMain.SuspendLayout()
Me.SuspendLayout()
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
'SpcMain
'
resources.ApplyResources(Me.SpcMain, "SpcMain")
Me.SpcMain.Name = "SpcMain"
'
'SpcMain.Panel1
'
Me.SpcMain.Panel1.Controls.Add(Me.TlpLabelSheet)
'
'SpcMain.Panel2
'
Me.SpcMain.Panel2.Controls.Add(Me.GbxPreview)
'
'TlpLabelSheet
'
resources.ApplyResources(Me.TlpLabelSheet, "TlpLabelSheet")
Me.TlpLabelSheet.Controls.Add(Me.GbxSorting, 0, 2)
Me.TlpLabelSheet.Controls.Add(Me.GbxProperties, 0, 0)
Me.TlpLabelSheet.Controls.Add(Me.GbxText, 0, 1)
Me.TlpLabelSheet.Name = "TlpLabelSheet"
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
'GbxProperties
'
resources.ApplyResources(Me.GbxProperties, "GbxProperties")
Me.GbxProperties.Controls.Add(Me.TlpProperties)
Me.GbxProperties.Name = "GbxProperties"
Me.GbxProperties.TabStop = False
'
'TlpProperties
'
resources.ApplyResources(Me.TlpProperties, "TlpProperties")
Me.TlpProperties.Controls.Add(Me.BtnPreconfiguredPrinterClear, 4, 5)
Me.TlpProperties.Controls.Add(Me.PicPapernameWarning, 1, 7)
Me.TlpProperties.Controls.Add(Me.TxtPapername, 2, 7)
Me.TlpProperties.Controls.Add(Me.LblPapername, 0, 7)
Me.TlpProperties.Controls.Add(Me.TxtPrintername, 2, 6)
Me.TlpProperties.Controls.Add(Me.PicPrinternameWarning, 1, 6)
Me.TlpProperties.Controls.Add(Me.BtnPreconfiguredPrinterBrowse, 3, 5)
Me.TlpProperties.Controls.Add(Me.LblPrintername, 0, 6)
Me.TlpProperties.Controls.Add(Me.LblPreconfiguredPrinter, 0, 5)
Me.TlpProperties.Controls.Add(Me.LblCopiesPerLabel, 0, 4)
Me.TlpProperties.Controls.Add(Me.TxtDescription, 2, 1)
Me.TlpProperties.Controls.Add(Me.LblDescription, 0, 1)
Me.TlpProperties.Controls.Add(Me.TxtName, 2, 0)
Me.TlpProperties.Controls.Add(Me.LblName, 0, 0)
Me.TlpProperties.Controls.Add(Me.PicFontWarning, 1, 3)
Me.TlpProperties.Controls.Add(Me.BtnFontBrowse, 4, 3)
Me.TlpProperties.Controls.Add(Me.LblLabelsheet, 0, 2)
Me.TlpProperties.Controls.Add(Me.TxtLabelsheet, 2, 2)
Me.TlpProperties.Controls.Add(Me.BtnLabelsheetBrowse, 3, 2)
Me.TlpProperties.Controls.Add(Me.PicLabelsheetWarning, 1, 2)
Me.TlpProperties.Controls.Add(Me.LblFont, 0, 3)
Me.TlpProperties.Controls.Add(Me.TxtFont, 2, 3)
Me.TlpProperties.Controls.Add(Me.NupCopiesPerLabel, 2, 4)
Me.TlpProperties.Controls.Add(Me.ChkPreconfiguredPrinter, 2, 5)
Me.TlpProperties.Controls.Add(Me.BtnLabelsheetEdit, 4, 2)
Me.TlpProperties.Name = "TlpProperties"
'
'BtnPreconfiguredPrinterClear
'
resources.ApplyResources(Me.BtnPreconfiguredPrinterClear, "BtnPreconfiguredPrinterClear")
Me.BtnPreconfiguredPrinterClear.Name = "BtnPreconfiguredPrinterClear"
Me.CntToolTip.SetToolTip(Me.BtnPreconfiguredPrinterClear, resources.GetString("BtnPreconfiguredPrinterClear.ToolTip"))
Me.BtnPreconfiguredPrinterClear.UseVisualStyleBackColor = True
'
'PicPapernameWarning
'
resources.ApplyResources(Me.PicPapernameWarning, "PicPapernameWarning")
Me.PicPapernameWarning.Name = "PicPapernameWarning"
Me.PicPapernameWarning.TabStop = False
'
'TxtPapername
'
resources.ApplyResources(Me.TxtPapername, "TxtPapername")
Me.TxtPapername.BackColor = System.Drawing.SystemColors.Control
Me.TxtPapername.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.TlpProperties.SetColumnSpan(Me.TxtPapername, 3)
Me.TxtPapername.Name = "TxtPapername"
Me.TxtPapername.ReadOnly = True
'
'LblPapername
'
resources.ApplyResources(Me.LblPapername, "LblPapername")
Me.LblPapername.Name = "LblPapername"
'
'TxtPrintername
'
resources.ApplyResources(Me.TxtPrintername, "TxtPrintername")
Me.TxtPrintername.BackColor = System.Drawing.SystemColors.Control
Me.TxtPrintername.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.TlpProperties.SetColumnSpan(Me.TxtPrintername, 3)
Me.TxtPrintername.Name = "TxtPrintername"
Me.TxtPrintername.ReadOnly = True
'
'PicPrinternameWarning
'
resources.ApplyResources(Me.PicPrinternameWarning, "PicPrinternameWarning")
Me.PicPrinternameWarning.Name = "PicPrinternameWarning"
Me.PicPrinternameWarning.TabStop = False
'
'BtnPreconfiguredPrinterBrowse
'
resources.ApplyResources(Me.BtnPreconfiguredPrinterBrowse, "BtnPreconfiguredPrinterBrowse")
Me.BtnPreconfiguredPrinterBrowse.Name = "BtnPreconfiguredPrinterBrowse"
Me.CntToolTip.SetToolTip(Me.BtnPreconfiguredPrinterBrowse, resources.GetString("BtnPreconfiguredPrinterBrowse.ToolTip"))
Me.BtnPreconfiguredPrinterBrowse.UseVisualStyleBackColor = True
'
'LblPrintername
'
resources.ApplyResources(Me.LblPrintername, "LblPrintername")
Me.LblPrintername.Name = "LblPrintername"
'
'LblPreconfiguredPrinter
'
resources.ApplyResources(Me.LblPreconfiguredPrinter, "LblPreconfiguredPrinter")
Me.LblPreconfiguredPrinter.Name = "LblPreconfiguredPrinter"
'
'LblCopiesPerLabel
'
resources.ApplyResources(Me.LblCopiesPerLabel, "LblCopiesPerLabel")
Me.LblCopiesPerLabel.Name = "LblCopiesPerLabel"
'
'TxtDescription
'
resources.ApplyResources(Me.TxtDescription, "TxtDescription")
Me.TxtDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.TlpProperties.SetColumnSpan(Me.TxtDescription, 3)
Me.TxtDescription.Name = "TxtDescription"
'
'LblDescription
'
resources.ApplyResources(Me.LblDescription, "LblDescription")
Me.LblDescription.Name = "LblDescription"
'
'TxtName
'
resources.ApplyResources(Me.TxtName, "TxtName")
Me.TxtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.TlpProperties.SetColumnSpan(Me.TxtName, 3)
Me.TxtName.Name = "TxtName"
'
'LblName
'
resources.ApplyResources(Me.LblName, "LblName")
Me.LblName.Name = "LblName"
'
'PicFontWarning
'
resources.ApplyResources(Me.PicFontWarning, "PicFontWarning")
Me.PicFontWarning.Name = "PicFontWarning"
Me.PicFontWarning.TabStop = False
'
'BtnFontBrowse
'
resources.ApplyResources(Me.BtnFontBrowse, "BtnFontBrowse")
Me.BtnFontBrowse.Name = "BtnFontBrowse"
Me.CntToolTip.SetToolTip(Me.BtnFontBrowse, resources.GetString("BtnFontBrowse.ToolTip"))
Me.BtnFontBrowse.UseVisualStyleBackColor = True
'
'LblLabelsheet
'
resources.ApplyResources(Me.LblLabelsheet, "LblLabelsheet")
Me.LblLabelsheet.Name = "LblLabelsheet"
'
'TxtLabelsheet
'
resources.ApplyResources(Me.TxtLabelsheet, "TxtLabelsheet")
Me.TxtLabelsheet.BackColor = System.Drawing.SystemColors.Control
Me.TxtLabelsheet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.TxtLabelsheet.Name = "TxtLabelsheet"
Me.TxtLabelsheet.ReadOnly = True
'
'BtnLabelsheetBrowse
'
resources.ApplyResources(Me.BtnLabelsheetBrowse, "BtnLabelsheetBrowse")
Me.BtnLabelsheetBrowse.Name = "BtnLabelsheetBrowse"
Me.CntToolTip.SetToolTip(Me.BtnLabelsheetBrowse, resources.GetString("BtnLabelsheetBrowse.ToolTip"))
Me.BtnLabelsheetBrowse.UseVisualStyleBackColor = True
'
'PicLabelsheetWarning
'
resources.ApplyResources(Me.PicLabelsheetWarning, "PicLabelsheetWarning")
Me.PicLabelsheetWarning.Name = "PicLabelsheetWarning"
Me.PicLabelsheetWarning.TabStop = False
'
'LblFont
'
resources.ApplyResources(Me.LblFont, "LblFont")
Me.LblFont.Name = "LblFont"
'
'TxtFont
'
resources.ApplyResources(Me.TxtFont, "TxtFont")
Me.TxtFont.BackColor = System.Drawing.SystemColors.Control
Me.TxtFont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.TlpProperties.SetColumnSpan(Me.TxtFont, 2)
Me.TxtFont.Name = "TxtFont"
Me.TxtFont.ReadOnly = True
'
'NupCopiesPerLabel
'
resources.ApplyResources(Me.NupCopiesPerLabel, "NupCopiesPerLabel")
Me.TlpProperties.SetColumnSpan(Me.NupCopiesPerLabel, 3)
Me.NupCopiesPerLabel.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
Me.NupCopiesPerLabel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
Me.NupCopiesPerLabel.Name = "NupCopiesPerLabel"
Me.NupCopiesPerLabel.Value = New Decimal(New Integer() {1, 0, 0, 0})
'
'ChkPreconfiguredPrinter
'
resources.ApplyResources(Me.ChkPreconfiguredPrinter, "ChkPreconfiguredPrinter")
Me.ChkPreconfiguredPrinter.Name = "ChkPreconfiguredPrinter"
Me.ChkPreconfiguredPrinter.UseVisualStyleBackColor = True
'
'BtnLabelsheetEdit
'
resources.ApplyResources(Me.BtnLabelsheetEdit, "BtnLabelsheetEdit")
Me.BtnLabelsheetEdit.Name = "BtnLabelsheetEdit"
Me.CntToolTip.SetToolTip(Me.BtnLabelsheetEdit, resources.GetString("BtnLabelsheetEdit.ToolTip"))
Me.BtnLabelsheetEdit.UseVisualStyleBackColor = True
'
'GbxText
'
Me.GbxText.Controls.Add(Me.TxtLabelText)
Me.GbxText.Controls.Add(Me.TlbLayout)
Me.GbxText.Controls.Add(Me.TlbText)
resources.ApplyResources(Me.GbxText, "GbxText")
Me.GbxText.Name = "GbxText"
Me.GbxText.TabStop = False
'
'TxtLabelText
'
resources.ApplyResources(Me.TxtLabelText, "TxtLabelText")
Me.TxtLabelText.HideSelection = False
Me.TxtLabelText.Name = "TxtLabelText"
'
'TlbLayout
'
Me.TlbLayout.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
Me.TlbLayout.ImageScalingSize = New System.Drawing.Size(20, 20)
Me.TlbLayout.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbLayoutAlignHorLeft, Me.TlbLayoutAlignHorCenter, Me.TlbLayoutAlignHorRight, Me.TlbLayoutSep1, Me.TlbLayoutAlignVerTop, Me.TlbLayoutAlignVerCenter, Me.TlbLayoutAlignVerBottom, Me.TlbLayoutSep2, Me.TlbLayoutSizeToFit})
resources.ApplyResources(Me.TlbLayout, "TlbLayout")
Me.TlbLayout.Name = "TlbLayout"
'
'TlbLayoutAlignHorLeft
'
Me.TlbLayoutAlignHorLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
resources.ApplyResources(Me.TlbLayoutAlignHorLeft, "TlbLayoutAlignHorLeft")
Me.TlbLayoutAlignHorLeft.Name = "TlbLayoutAlignHorLeft"
'
'TlbLayoutAlignHorCenter
'
Me.TlbLayoutAlignHorCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
resources.ApplyResources(Me.TlbLayoutAlignHorCenter, "TlbLayoutAlignHorCenter")
Me.TlbLayoutAlignHorCenter.Name = "TlbLayoutAlignHorCenter"
'
'TlbLayoutAlignHorRight
'
Me.TlbLayoutAlignHorRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
resources.ApplyResources(Me.TlbLayoutAlignHorRight, "TlbLayoutAlignHorRight")
Me.TlbLayoutAlignHorRight.Name = "TlbLayoutAlignHorRight"
'
'TlbLayoutSep1
'
Me.TlbLayoutSep1.Name = "TlbLayoutSep1"
resources.ApplyResources(Me.TlbLayoutSep1, "TlbLayoutSep1")
'
'TlbLayoutAlignVerTop
'
Me.TlbLayoutAlignVerTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
resources.ApplyResources(Me.TlbLayoutAlignVerTop, "TlbLayoutAlignVerTop")
Me.TlbLayoutAlignVerTop.Name = "TlbLayoutAlignVerTop"
'
'TlbLayoutAlignVerCenter
'
Me.TlbLayoutAlignVerCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
resources.ApplyResources(Me.TlbLayoutAlignVerCenter, "TlbLayoutAlignVerCenter")
Me.TlbLayoutAlignVerCenter.Name = "TlbLayoutAlignVerCenter"
'
'TlbLayoutAlignVerBottom
'
Me.TlbLayoutAlignVerBottom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
resources.ApplyResources(Me.TlbLayoutAlignVerBottom, "TlbLayoutAlignVerBottom")
Me.TlbLayoutAlignVerBottom.Name = "TlbLayoutAlignVerBottom"
'
'TlbLayoutSep2
'
Me.TlbLayoutSep2.Name = "TlbLayoutSep2"
resources.ApplyResources(Me.TlbLayoutSep2, "TlbLayoutSep2")
'
'TlbLayoutSizeToFit
'
Me.TlbLayoutSizeToFit.CheckOnClick = True
Me.TlbLayoutSizeToFit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
resources.ApplyResources(Me.TlbLayoutSizeToFit, "TlbLayoutSizeToFit")
Me.TlbLayoutSizeToFit.Name = "TlbLayoutSizeToFit"
'
'TlbText
'
Me.TlbText.CanOverflow = False
Me.TlbText.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
Me.TlbText.ImageScalingSize = New System.Drawing.Size(20, 20)
Me.TlbText.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbTextField, Me.TlbTextAdd})
resources.ApplyResources(Me.TlbText, "TlbText")
Me.TlbText.Name = "TlbText"
'
'TlbTextField
'
Me.TlbTextField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.TlbTextField.DropDownWidth = 400
Me.TlbTextField.Name = "TlbTextField"
resources.ApplyResources(Me.TlbTextField, "TlbTextField")
'
'TlbTextAdd
'
Me.TlbTextAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
resources.ApplyResources(Me.TlbTextAdd, "TlbTextAdd")
Me.TlbTextAdd.Name = "TlbTextAdd"
'
'GbxPreview
'
Me.GbxPreview.Controls.Add(Me.CntPrintPreviewControl)
Me.GbxPreview.Controls.Add(Me.CntValidationResultList)
resources.ApplyResources(Me.GbxPreview, "GbxPreview")
Me.GbxPreview.Name = "GbxPreview"
Me.GbxPreview.TabStop = False
'
'CntPrintPreviewControl
'
resources.ApplyResources(Me.CntPrintPreviewControl, "CntPrintPreviewControl")
Me.CntPrintPreviewControl.Name = "CntPrintPreviewControl"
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
'TlbMain
'
Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainNew, Me.TlbMainSave, Me.TlbMainDelete, Me.TlbMainSep1, Me.TlbMainRefresh, Me.TlbMainSep2, Me.TlbMainPreviewShow, Me.TlbMainPreviewZoomLbl, Me.TlbMainPreviewZoom, Me.TlbMainPreviewPrinterLbl, Me.TlbMainPreviewPrinter, Me.TlbMainPreviewPaperLbl, Me.TlbMainPreviewPaper, Me.TlbMainPrint, Me.TlbMainSep3, Me.TlbMainPrintDialog})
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
Me.TlbMainPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainPrintOffset})
resources.ApplyResources(Me.TlbMainPrint, "TlbMainPrint")
Me.TlbMainPrint.Name = "TlbMainPrint"
'
'TlbMainPrintOffset
'
resources.ApplyResources(Me.TlbMainPrintOffset, "TlbMainPrintOffset")
Me.TlbMainPrintOffset.Name = "TlbMainPrintOffset"
'
'TlbMainSep3
'
Me.TlbMainSep3.Name = "TlbMainSep3"
resources.ApplyResources(Me.TlbMainSep3, "TlbMainSep3")
'
'TlbMainPrintDialog
'
Me.TlbMainPrintDialog.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainPrintDialogOffset})
resources.ApplyResources(Me.TlbMainPrintDialog, "TlbMainPrintDialog")
Me.TlbMainPrintDialog.Name = "TlbMainPrintDialog"
'
'TlbMainPrintDialogOffset
'
resources.ApplyResources(Me.TlbMainPrintDialogOffset, "TlbMainPrintDialogOffset")
Me.TlbMainPrintDialogOffset.Name = "TlbMainPrintDialogOffset"
'
'FrmEntityLabelSheetDesigner
'
resources.ApplyResources(Me, "$this")
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.Controls.Add(Me.SpcMain)
Me.Controls.Add(Me.TlbMain)
Me.Controls.Add(Me.StaMain)
Me.KeyPreview = True
Me.Name = "FrmEntityLabelSheetDesigner"
Me.StaMain.ResumeLayout(False)
Me.StaMain.PerformLayout()
Me.SpcMain.Panel1.ResumeLayout(False)
Me.SpcMain.Panel2.ResumeLayout(False)
CType(Me.SpcMain, System.ComponentModel.ISupportInitialize).EndInit()
Me.SpcMain.ResumeLayout(False)
Me.TlpLabelSheet.ResumeLayout(False)
Me.TlpLabelSheet.PerformLayout()
Me.GbxSorting.ResumeLayout(False)
Me.TableLayoutPanel1.ResumeLayout(False)
Me.GbxProperties.ResumeLayout(False)
Me.GbxProperties.PerformLayout()
Me.TlpProperties.ResumeLayout(False)
Me.TlpProperties.PerformLayout()
CType(Me.PicPapernameWarning, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.PicPrinternameWarning, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.PicFontWarning, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.PicLabelsheetWarning, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.NupCopiesPerLabel, System.ComponentModel.ISupportInitialize).EndInit()
Me.GbxText.ResumeLayout(False)
Me.GbxText.PerformLayout()
Me.TlbLayout.ResumeLayout(False)
Me.TlbLayout.PerformLayout()
Me.TlbText.ResumeLayout(False)
Me.TlbText.PerformLayout()
Me.GbxPreview.ResumeLayout(False)
Me.TlbMain.ResumeLayout(False)
Me.TlbMain.PerformLayout()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
    Friend WithEvents StaMain As System.Windows.Forms.StatusStrip
    Friend WithEvents SpcMain As System.Windows.Forms.SplitContainer
    Friend WithEvents GbxText As System.Windows.Forms.GroupBox
    Friend WithEvents GbxProperties As System.Windows.Forms.GroupBox
    Friend WithEvents TlpProperties As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LblLabelsheet As System.Windows.Forms.Label
    Friend WithEvents TxtLabelsheet As System.Windows.Forms.TextBox
    Friend WithEvents BtnLabelsheetBrowse As System.Windows.Forms.Button
    Friend WithEvents PicLabelsheetWarning As System.Windows.Forms.PictureBox
    Friend WithEvents PicFontWarning As System.Windows.Forms.PictureBox
    Friend WithEvents BtnFontBrowse As System.Windows.Forms.Button
    Friend WithEvents LblFont As System.Windows.Forms.Label
    Friend WithEvents TxtFont As System.Windows.Forms.TextBox
    Friend WithEvents TxtName As System.Windows.Forms.TextBox
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents TxtDescription As System.Windows.Forms.TextBox
    Friend WithEvents LblDescription As System.Windows.Forms.Label
    Friend WithEvents LblCopiesPerLabel As System.Windows.Forms.Label
    Friend WithEvents NupCopiesPerLabel As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblPreconfiguredPrinter As System.Windows.Forms.Label
    Friend WithEvents ChkPreconfiguredPrinter As System.Windows.Forms.CheckBox
    Friend WithEvents PicPapernameWarning As System.Windows.Forms.PictureBox
    Friend WithEvents TxtPapername As System.Windows.Forms.TextBox
    Friend WithEvents LblPapername As System.Windows.Forms.Label
    Friend WithEvents TxtPrintername As System.Windows.Forms.TextBox
    Friend WithEvents PicPrinternameWarning As System.Windows.Forms.PictureBox
    Friend WithEvents BtnPreconfiguredPrinterBrowse As System.Windows.Forms.Button
    Friend WithEvents LblPrintername As System.Windows.Forms.Label
    Friend WithEvents TlbText As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbTextAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents TxtLabelText As System.Windows.Forms.TextBox
    Friend WithEvents TlbTextField As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents StaMainSep As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StaMainIsDirty As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TlbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbMainNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainPreviewShow As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainPreviewZoomLbl As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TlbMainPreviewZoom As LanviRio.Printing.Common.ToolStripZoomComboBox
    Friend WithEvents TlbMainPreviewPrinterLbl As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TlbMainPreviewPrinter As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TlbMainPreviewPaperLbl As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TlbMainPreviewPaper As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TlbMainSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GbxPreview As System.Windows.Forms.GroupBox
    Friend WithEvents CntPrintPreviewControl As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents CntValidationResultList As LanviRio.UI.Components.ValidationResultList
    Friend WithEvents GbxSorting As System.Windows.Forms.GroupBox
    Friend WithEvents CmbSortField As LanviRio.UI.Components.FieldCombobox
    Friend WithEvents CmbSortOrder As LanviRio.UI.Components.SortOrderCombobox
    Friend WithEvents BtnLabelsheetEdit As System.Windows.Forms.Button
    Friend WithEvents TlbLayout As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbLayoutAlignHorLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbLayoutAlignHorCenter As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbLayoutAlignHorRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbLayoutSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbLayoutAlignVerTop As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbLayoutAlignVerCenter As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbLayoutAlignVerBottom As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbLayoutSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbLayoutSizeToFit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TlpLabelSheet As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CntToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents TlbMainPrint As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TlbMainPrintOffset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TlbMainPrintDialog As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TlbMainPrintDialogOffset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnPreconfiguredPrinterClear As System.Windows.Forms.Button
End Class
