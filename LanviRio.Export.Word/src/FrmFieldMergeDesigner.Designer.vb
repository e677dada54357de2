<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFieldMergeDesigner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFieldMergeDesigner))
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
        Me.ImgImagesScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgImages = New System.Windows.Forms.ImageList(Me.components)
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.PanAvailableFields = New System.Windows.Forms.Panel()
        Me.LstSupportedFields = New System.Windows.Forms.ListView()
        Me.ClnFieldEntity = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnMergeFieldId = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.BtnCopyToClipboard = New System.Windows.Forms.Button()
        Me.LblGeneral = New System.Windows.Forms.Label()
        Me.LblName = New System.Windows.Forms.Label()
        Me.LblOpenAfterExport = New System.Windows.Forms.Label()
        Me.LblOutputInTempLocation = New System.Windows.Forms.Label()
        Me.LblOutputFormat = New System.Windows.Forms.Label()
        Me.LblDesc = New System.Windows.Forms.Label()
        Me.LblFieldMergeSettings = New System.Windows.Forms.Label()
        Me.LblEmailSettings = New System.Windows.Forms.Label()
        Me.LblBody = New System.Windows.Forms.Label()
        Me.TxtName = New System.Windows.Forms.TextBox()
        Me.TxtDesc = New System.Windows.Forms.TextBox()
        Me.CmbOutputFormat = New System.Windows.Forms.ComboBox()
        Me.LblInputTemplate = New System.Windows.Forms.Label()
        Me.CntInputTemplate = New LanviRio.UI.Components.PathBox()
        Me.ChkOutputInTempLocation = New System.Windows.Forms.CheckBox()
        Me.ChkOpenAfterExport = New System.Windows.Forms.CheckBox()
        Me.TlbMain.SuspendLayout()
        Me.StaMain.SuspendLayout()
        Me.TlpMain.SuspendLayout()
        Me.PanAvailableFields.SuspendLayout()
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
        'ImgImagesScaled
        '
        Me.ImgImagesScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgImagesScaled.ImageStream = CType(resources.GetObject("ImgImagesScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgImagesScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgImagesScaled.Images.SetKeyName(0, "column_single.png")
        '
        'ImgImages
        '
        Me.ImgImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgImages.ImageStream = CType(resources.GetObject("ImgImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgImages.Images.SetKeyName(0, "column_single.png")
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.PanAvailableFields, 1, 10)
        Me.TlpMain.Controls.Add(Me.LblGeneral, 0, 0)
        Me.TlpMain.Controls.Add(Me.LblName, 0, 1)
        Me.TlpMain.Controls.Add(Me.LblOpenAfterExport, 0, 7)
        Me.TlpMain.Controls.Add(Me.LblOutputInTempLocation, 0, 6)
        Me.TlpMain.Controls.Add(Me.LblOutputFormat, 0, 5)
        Me.TlpMain.Controls.Add(Me.LblDesc, 0, 2)
        Me.TlpMain.Controls.Add(Me.LblFieldMergeSettings, 0, 3)
        Me.TlpMain.Controls.Add(Me.LblEmailSettings, 0, 8)
        Me.TlpMain.Controls.Add(Me.LblBody, 0, 10)
        Me.TlpMain.Controls.Add(Me.TxtName, 1, 1)
        Me.TlpMain.Controls.Add(Me.TxtDesc, 1, 2)
        Me.TlpMain.Controls.Add(Me.CmbOutputFormat, 1, 5)
        Me.TlpMain.Controls.Add(Me.LblInputTemplate, 0, 4)
        Me.TlpMain.Controls.Add(Me.CntInputTemplate, 1, 4)
        Me.TlpMain.Controls.Add(Me.ChkOutputInTempLocation, 1, 6)
        Me.TlpMain.Controls.Add(Me.ChkOpenAfterExport, 1, 7)
        Me.TlpMain.Name = "TlpMain"
        '
        'PanAvailableFields
        '
        Me.PanAvailableFields.Controls.Add(Me.LstSupportedFields)
        Me.PanAvailableFields.Controls.Add(Me.BtnCopyToClipboard)
        resources.ApplyResources(Me.PanAvailableFields, "PanAvailableFields")
        Me.PanAvailableFields.Name = "PanAvailableFields"
        '
        'LstSupportedFields
        '
        Me.LstSupportedFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnFieldEntity, Me.ClnMergeFieldId})
        resources.ApplyResources(Me.LstSupportedFields, "LstSupportedFields")
        Me.LstSupportedFields.FullRowSelect = True
        Me.LstSupportedFields.GridLines = True
        Me.LstSupportedFields.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstSupportedFields.Name = "LstSupportedFields"
        Me.LstSupportedFields.UseCompatibleStateImageBehavior = False
        Me.LstSupportedFields.View = System.Windows.Forms.View.Details
        '
        'ClnFieldEntity
        '
        resources.ApplyResources(Me.ClnFieldEntity, "ClnFieldEntity")
        '
        'ClnMergeFieldId
        '
        resources.ApplyResources(Me.ClnMergeFieldId, "ClnMergeFieldId")
        '
        'BtnCopyToClipboard
        '
        resources.ApplyResources(Me.BtnCopyToClipboard, "BtnCopyToClipboard")
        Me.BtnCopyToClipboard.Name = "BtnCopyToClipboard"
        Me.BtnCopyToClipboard.UseVisualStyleBackColor = True
        '
        'LblGeneral
        '
        resources.ApplyResources(Me.LblGeneral, "LblGeneral")
        Me.LblGeneral.Name = "LblGeneral"
        '
        'LblName
        '
        resources.ApplyResources(Me.LblName, "LblName")
        Me.LblName.Name = "LblName"
        '
        'LblOpenAfterExport
        '
        resources.ApplyResources(Me.LblOpenAfterExport, "LblOpenAfterExport")
        Me.LblOpenAfterExport.Name = "LblOpenAfterExport"
        '
        'LblOutputInTempLocation
        '
        resources.ApplyResources(Me.LblOutputInTempLocation, "LblOutputInTempLocation")
        Me.LblOutputInTempLocation.Name = "LblOutputInTempLocation"
        '
        'LblOutputFormat
        '
        resources.ApplyResources(Me.LblOutputFormat, "LblOutputFormat")
        Me.LblOutputFormat.Name = "LblOutputFormat"
        '
        'LblDesc
        '
        resources.ApplyResources(Me.LblDesc, "LblDesc")
        Me.LblDesc.Name = "LblDesc"
        '
        'LblFieldMergeSettings
        '
        resources.ApplyResources(Me.LblFieldMergeSettings, "LblFieldMergeSettings")
        Me.LblFieldMergeSettings.Name = "LblFieldMergeSettings"
        '
        'LblEmailSettings
        '
        resources.ApplyResources(Me.LblEmailSettings, "LblEmailSettings")
        Me.LblEmailSettings.Name = "LblEmailSettings"
        '
        'LblBody
        '
        resources.ApplyResources(Me.LblBody, "LblBody")
        Me.LblBody.Name = "LblBody"
        '
        'TxtName
        '
        Me.TxtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtName, "TxtName")
        Me.TxtName.Name = "TxtName"
        '
        'TxtDesc
        '
        Me.TxtDesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtDesc, "TxtDesc")
        Me.TxtDesc.Name = "TxtDesc"
        '
        'CmbOutputFormat
        '
        resources.ApplyResources(Me.CmbOutputFormat, "CmbOutputFormat")
        Me.CmbOutputFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbOutputFormat.FormattingEnabled = True
        Me.CmbOutputFormat.Name = "CmbOutputFormat"
        '
        'LblInputTemplate
        '
        resources.ApplyResources(Me.LblInputTemplate, "LblInputTemplate")
        Me.LblInputTemplate.Name = "LblInputTemplate"
        '
        'CntInputTemplate
        '
        resources.ApplyResources(Me.CntInputTemplate, "CntInputTemplate")
        Me.CntInputTemplate.BrowseFilter = "Word Files|*.doc;*.docx;*.docm"
        Me.CntInputTemplate.BrowseMethod = LanviRio.UI.Components.PathBox.BrowseMethodEnum.BrowseFile
        Me.CntInputTemplate.EnableManualInput = True
        Me.CntInputTemplate.InitialDirectory = Nothing
        Me.CntInputTemplate.MaxLength = 32767
        Me.CntInputTemplate.Name = "CntInputTemplate"
        Me.CntInputTemplate.Path = Nothing
        '
        'ChkOutputInTempLocation
        '
        resources.ApplyResources(Me.ChkOutputInTempLocation, "ChkOutputInTempLocation")
        Me.ChkOutputInTempLocation.Name = "ChkOutputInTempLocation"
        Me.ChkOutputInTempLocation.UseVisualStyleBackColor = True
        '
        'ChkOpenAfterExport
        '
        resources.ApplyResources(Me.ChkOpenAfterExport, "ChkOpenAfterExport")
        Me.ChkOpenAfterExport.Name = "ChkOpenAfterExport"
        Me.ChkOpenAfterExport.UseVisualStyleBackColor = True
        '
        'FrmFieldMergeDesigner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.StaMain)
        Me.Controls.Add(Me.TlbMain)
        Me.KeyPreview = True
        Me.Name = "FrmFieldMergeDesigner"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.StaMain.ResumeLayout(False)
        Me.StaMain.PerformLayout()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.PanAvailableFields.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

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
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainExport As ToolStripButton
    Friend WithEvents ImgImages As ImageList
    Friend WithEvents ImgImagesScaled As ImageList
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents LblName As Label
    Friend WithEvents LblOutputFormat As Label
    Friend WithEvents LblOutputInTempLocation As Label
    Friend WithEvents LblOpenAfterExport As Label
    Friend WithEvents LblDesc As Label
    Friend WithEvents LblGeneral As Label
    Friend WithEvents LblFieldMergeSettings As Label
    Friend WithEvents LblEmailSettings As Label
    Friend WithEvents LblBody As Label
    Friend WithEvents TxtName As TextBox
    Friend WithEvents TxtDesc As TextBox
    Friend WithEvents CmbOutputFormat As ComboBox
    Friend WithEvents LblInputTemplate As Label
    Friend WithEvents CntInputTemplate As UI.Components.PathBox
    Friend WithEvents PanAvailableFields As Panel
    Friend WithEvents LstSupportedFields As ListView
    Friend WithEvents ClnFieldEntity As ColumnHeader
    Friend WithEvents ClnMergeFieldId As ColumnHeader
    Friend WithEvents BtnCopyToClipboard As Button
    Friend WithEvents ChkOutputInTempLocation As CheckBox
    Friend WithEvents ChkOpenAfterExport As CheckBox
End Class
