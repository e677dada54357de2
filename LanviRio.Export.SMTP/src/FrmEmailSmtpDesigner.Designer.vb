<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEmailSmtpDesigner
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
        components = New ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEmailSmtpDesigner))
        TlbMain = New ToolStrip()
        TlbMainNew = New ToolStripButton()
        TlbMainSave = New ToolStripButton()
        TlbMainDelete = New ToolStripButton()
        TlbMainSep1 = New ToolStripSeparator()
        TlbMainRefresh = New ToolStripButton()
        TlbMainSep2 = New ToolStripSeparator()
        TlbMainTest = New ToolStripButton()
        TlbMainExport = New ToolStripButton()
        StaMain = New StatusStrip()
        StaMainSep1 = New ToolStripStatusLabel()
        StaMainIsDirty = New ToolStripStatusLabel()
        ImgImagesScaled = New ImageList(components)
        ImgImages = New ImageList(components)
        TabMain = New TabControlEx()
        TabMainSettings = New TabPage()
        TlpMainSettings = New TableLayoutPanel()
        LblGeneral = New Label()
        TxtSmtpServerAddress = New TextBox()
        NupSmtpServerPort = New NumericUpDown()
        LblToAddressType = New Label()
        ChkSmtpUseSll = New CheckBox()
        LblSmtpUsername = New Label()
        TxtSmtpUsername = New TextBox()
        LblFromAddressEmail = New Label()
        LblSmtpUseSll = New Label()
        LblToAddressEmail = New Label()
        LblSmtpServerPort = New Label()
        LblSmtpServerAddress = New Label()
        LblToAddressDisplayName = New Label()
        LblFromAddressDisplayName = New Label()
        LblTextBody = New Label()
        LblHtmlBody = New Label()
        LblSubject = New Label()
        TxtFromAddressEmail = New TextBox()
        TxtSubject = New TextBox()
        CntHtmlBody = New UI.Components.PathBox()
        CmbToAddressType = New ComboBox()
        CmbToAddressEmail = New UI.Components.FieldCombobox()
        CmbToAddressDisplayName = New UI.Components.FieldCombobox()
        CntTextBody = New UI.Components.PathBox()
        TxtFromAddressDisplayName = New TextBox()
        LblEmailContent = New Label()
        LblAddressFrom = New Label()
        LblAddressTo = New Label()
        LblSmtpServerSettings = New Label()
        LblName = New Label()
        LblDesc = New Label()
        TxtName = New TextBox()
        TxtDesc = New TextBox()
        TabAvailableFields = New TabPage()
        LstSupportedFields = New ListView()
        ClnFieldEntity = New ColumnHeader()
        ClnMergeFieldId = New ColumnHeader()
        BtnCopyToClipboard = New Button()
        TlbMain.SuspendLayout()
        StaMain.SuspendLayout()
        TabMain.SuspendLayout()
        TabMainSettings.SuspendLayout()
        TlpMainSettings.SuspendLayout()
        CType(NupSmtpServerPort, ComponentModel.ISupportInitialize).BeginInit()
        TabAvailableFields.SuspendLayout()
        SuspendLayout()
        ' 
        ' TlbMain
        ' 
        TlbMain.ImageScalingSize = New Size(20, 20)
        TlbMain.Items.AddRange(New ToolStripItem() {TlbMainNew, TlbMainSave, TlbMainDelete, TlbMainSep1, TlbMainRefresh, TlbMainSep2, TlbMainTest, TlbMainExport})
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
        ' TlbMainTest
        ' 
        resources.ApplyResources(TlbMainTest, "TlbMainTest")
        TlbMainTest.Name = "TlbMainTest"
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
        ' ImgImagesScaled
        ' 
        ImgImagesScaled.ColorDepth = ColorDepth.Depth32Bit
        ImgImagesScaled.ImageStream = CType(resources.GetObject("ImgImagesScaled.ImageStream"), ImageListStreamer)
        ImgImagesScaled.TransparentColor = Color.Transparent
        ImgImagesScaled.Images.SetKeyName(0, "column_single.png")
        ' 
        ' ImgImages
        ' 
        ImgImages.ColorDepth = ColorDepth.Depth32Bit
        ImgImages.ImageStream = CType(resources.GetObject("ImgImages.ImageStream"), ImageListStreamer)
        ImgImages.TransparentColor = Color.Transparent
        ImgImages.Images.SetKeyName(0, "column_single.png")
        ' 
        ' TabMain
        ' 
        TabMain.Controls.Add(TabMainSettings)
        TabMain.Controls.Add(TabAvailableFields)
        resources.ApplyResources(TabMain, "TabMain")
        TabMain.Name = "TabMain"
        TabMain.SelectedIndex = 0
        ' 
        ' TabMainSettings
        ' 
        TabMainSettings.BackColor = SystemColors.Window
        TabMainSettings.Controls.Add(TlpMainSettings)
        resources.ApplyResources(TabMainSettings, "TabMainSettings")
        TabMainSettings.Name = "TabMainSettings"
        ' 
        ' TlpMainSettings
        ' 
        resources.ApplyResources(TlpMainSettings, "TlpMainSettings")
        TlpMainSettings.Controls.Add(LblGeneral, 0, 0)
        TlpMainSettings.Controls.Add(TxtSmtpServerAddress, 1, 15)
        TlpMainSettings.Controls.Add(NupSmtpServerPort, 1, 16)
        TlpMainSettings.Controls.Add(LblToAddressType, 0, 13)
        TlpMainSettings.Controls.Add(ChkSmtpUseSll, 1, 17)
        TlpMainSettings.Controls.Add(LblSmtpUsername, 0, 18)
        TlpMainSettings.Controls.Add(TxtSmtpUsername, 1, 18)
        TlpMainSettings.Controls.Add(LblFromAddressEmail, 0, 9)
        TlpMainSettings.Controls.Add(LblSmtpUseSll, 0, 17)
        TlpMainSettings.Controls.Add(LblToAddressEmail, 0, 12)
        TlpMainSettings.Controls.Add(LblSmtpServerPort, 0, 16)
        TlpMainSettings.Controls.Add(LblSmtpServerAddress, 0, 15)
        TlpMainSettings.Controls.Add(LblToAddressDisplayName, 0, 11)
        TlpMainSettings.Controls.Add(LblFromAddressDisplayName, 0, 8)
        TlpMainSettings.Controls.Add(LblTextBody, 0, 6)
        TlpMainSettings.Controls.Add(LblHtmlBody, 0, 5)
        TlpMainSettings.Controls.Add(LblSubject, 0, 4)
        TlpMainSettings.Controls.Add(TxtFromAddressEmail, 1, 9)
        TlpMainSettings.Controls.Add(TxtSubject, 1, 4)
        TlpMainSettings.Controls.Add(CntHtmlBody, 1, 5)
        TlpMainSettings.Controls.Add(CmbToAddressType, 1, 13)
        TlpMainSettings.Controls.Add(CmbToAddressEmail, 1, 12)
        TlpMainSettings.Controls.Add(CmbToAddressDisplayName, 1, 11)
        TlpMainSettings.Controls.Add(CntTextBody, 1, 6)
        TlpMainSettings.Controls.Add(TxtFromAddressDisplayName, 1, 8)
        TlpMainSettings.Controls.Add(LblEmailContent, 0, 3)
        TlpMainSettings.Controls.Add(LblAddressFrom, 0, 7)
        TlpMainSettings.Controls.Add(LblAddressTo, 0, 10)
        TlpMainSettings.Controls.Add(LblSmtpServerSettings, 0, 14)
        TlpMainSettings.Controls.Add(LblName, 0, 1)
        TlpMainSettings.Controls.Add(LblDesc, 0, 2)
        TlpMainSettings.Controls.Add(TxtName, 1, 1)
        TlpMainSettings.Controls.Add(TxtDesc, 1, 2)
        TlpMainSettings.Name = "TlpMainSettings"
        ' 
        ' LblGeneral
        ' 
        resources.ApplyResources(LblGeneral, "LblGeneral")
        LblGeneral.Name = "LblGeneral"
        ' 
        ' TxtSmtpServerAddress
        ' 
        TxtSmtpServerAddress.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtSmtpServerAddress, "TxtSmtpServerAddress")
        TxtSmtpServerAddress.Name = "TxtSmtpServerAddress"
        ' 
        ' NupSmtpServerPort
        ' 
        resources.ApplyResources(NupSmtpServerPort, "NupSmtpServerPort")
        NupSmtpServerPort.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        NupSmtpServerPort.Name = "NupSmtpServerPort"
        NupSmtpServerPort.Value = New Decimal(New Integer() {25, 0, 0, 0})
        ' 
        ' LblToAddressType
        ' 
        resources.ApplyResources(LblToAddressType, "LblToAddressType")
        LblToAddressType.Name = "LblToAddressType"
        ' 
        ' ChkSmtpUseSll
        ' 
        resources.ApplyResources(ChkSmtpUseSll, "ChkSmtpUseSll")
        ChkSmtpUseSll.Name = "ChkSmtpUseSll"
        ChkSmtpUseSll.UseVisualStyleBackColor = True
        ' 
        ' LblSmtpUsername
        ' 
        resources.ApplyResources(LblSmtpUsername, "LblSmtpUsername")
        LblSmtpUsername.Name = "LblSmtpUsername"
        ' 
        ' TxtSmtpUsername
        ' 
        TxtSmtpUsername.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtSmtpUsername, "TxtSmtpUsername")
        TxtSmtpUsername.Name = "TxtSmtpUsername"
        ' 
        ' LblFromAddressEmail
        ' 
        resources.ApplyResources(LblFromAddressEmail, "LblFromAddressEmail")
        LblFromAddressEmail.Name = "LblFromAddressEmail"
        ' 
        ' LblSmtpUseSll
        ' 
        resources.ApplyResources(LblSmtpUseSll, "LblSmtpUseSll")
        LblSmtpUseSll.Name = "LblSmtpUseSll"
        ' 
        ' LblToAddressEmail
        ' 
        resources.ApplyResources(LblToAddressEmail, "LblToAddressEmail")
        LblToAddressEmail.Name = "LblToAddressEmail"
        ' 
        ' LblSmtpServerPort
        ' 
        resources.ApplyResources(LblSmtpServerPort, "LblSmtpServerPort")
        LblSmtpServerPort.Name = "LblSmtpServerPort"
        ' 
        ' LblSmtpServerAddress
        ' 
        resources.ApplyResources(LblSmtpServerAddress, "LblSmtpServerAddress")
        LblSmtpServerAddress.Name = "LblSmtpServerAddress"
        ' 
        ' LblToAddressDisplayName
        ' 
        resources.ApplyResources(LblToAddressDisplayName, "LblToAddressDisplayName")
        LblToAddressDisplayName.Name = "LblToAddressDisplayName"
        ' 
        ' LblFromAddressDisplayName
        ' 
        resources.ApplyResources(LblFromAddressDisplayName, "LblFromAddressDisplayName")
        LblFromAddressDisplayName.Name = "LblFromAddressDisplayName"
        ' 
        ' LblTextBody
        ' 
        resources.ApplyResources(LblTextBody, "LblTextBody")
        LblTextBody.Name = "LblTextBody"
        ' 
        ' LblHtmlBody
        ' 
        resources.ApplyResources(LblHtmlBody, "LblHtmlBody")
        LblHtmlBody.Name = "LblHtmlBody"
        ' 
        ' LblSubject
        ' 
        resources.ApplyResources(LblSubject, "LblSubject")
        LblSubject.Name = "LblSubject"
        ' 
        ' TxtFromAddressEmail
        ' 
        TxtFromAddressEmail.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtFromAddressEmail, "TxtFromAddressEmail")
        TxtFromAddressEmail.Name = "TxtFromAddressEmail"
        ' 
        ' TxtSubject
        ' 
        TxtSubject.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtSubject, "TxtSubject")
        TxtSubject.Name = "TxtSubject"
        ' 
        ' CntHtmlBody
        ' 
        resources.ApplyResources(CntHtmlBody, "CntHtmlBody")
        CntHtmlBody.BrowseFilter = "*.*|*.*"
        CntHtmlBody.BrowseMethod = UI.Components.PathBox.BrowseMethodEnum.BetterFolderBrowser
        CntHtmlBody.EnableManualInput = True
        CntHtmlBody.InitialDirectory = Nothing
        CntHtmlBody.MaxLength = 32767
        CntHtmlBody.Name = "CntHtmlBody"
        CntHtmlBody.Path = Nothing
        ' 
        ' CmbToAddressType
        ' 
        resources.ApplyResources(CmbToAddressType, "CmbToAddressType")
        CmbToAddressType.DropDownStyle = ComboBoxStyle.DropDownList
        CmbToAddressType.FormattingEnabled = True
        CmbToAddressType.Name = "CmbToAddressType"
        ' 
        ' CmbToAddressEmail
        ' 
        resources.ApplyResources(CmbToAddressEmail, "CmbToAddressEmail")
        CmbToAddressEmail.DrawMode = DrawMode.OwnerDrawFixed
        CmbToAddressEmail.DropDownStyle = ComboBoxStyle.DropDownList
        CmbToAddressEmail.Fields = Nothing
        CmbToAddressEmail.FormattingEnabled = True
        CmbToAddressEmail.Name = "CmbToAddressEmail"
        CmbToAddressEmail.SelectedField = Nothing
        ' 
        ' CmbToAddressDisplayName
        ' 
        resources.ApplyResources(CmbToAddressDisplayName, "CmbToAddressDisplayName")
        CmbToAddressDisplayName.DrawMode = DrawMode.OwnerDrawFixed
        CmbToAddressDisplayName.DropDownStyle = ComboBoxStyle.DropDownList
        CmbToAddressDisplayName.Fields = Nothing
        CmbToAddressDisplayName.FormattingEnabled = True
        CmbToAddressDisplayName.Name = "CmbToAddressDisplayName"
        CmbToAddressDisplayName.SelectedField = Nothing
        ' 
        ' CntTextBody
        ' 
        resources.ApplyResources(CntTextBody, "CntTextBody")
        CntTextBody.BrowseFilter = "*.TXT|*.TXT"
        CntTextBody.BrowseMethod = UI.Components.PathBox.BrowseMethodEnum.BetterFolderBrowser
        CntTextBody.EnableManualInput = True
        CntTextBody.InitialDirectory = Nothing
        CntTextBody.MaxLength = 32767
        CntTextBody.Name = "CntTextBody"
        CntTextBody.Path = Nothing
        ' 
        ' TxtFromAddressDisplayName
        ' 
        TxtFromAddressDisplayName.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtFromAddressDisplayName, "TxtFromAddressDisplayName")
        TxtFromAddressDisplayName.Name = "TxtFromAddressDisplayName"
        ' 
        ' LblEmailContent
        ' 
        resources.ApplyResources(LblEmailContent, "LblEmailContent")
        LblEmailContent.Name = "LblEmailContent"
        ' 
        ' LblAddressFrom
        ' 
        resources.ApplyResources(LblAddressFrom, "LblAddressFrom")
        LblAddressFrom.Name = "LblAddressFrom"
        ' 
        ' LblAddressTo
        ' 
        resources.ApplyResources(LblAddressTo, "LblAddressTo")
        LblAddressTo.Name = "LblAddressTo"
        ' 
        ' LblSmtpServerSettings
        ' 
        resources.ApplyResources(LblSmtpServerSettings, "LblSmtpServerSettings")
        LblSmtpServerSettings.Name = "LblSmtpServerSettings"
        ' 
        ' LblName
        ' 
        resources.ApplyResources(LblName, "LblName")
        LblName.Name = "LblName"
        ' 
        ' LblDesc
        ' 
        resources.ApplyResources(LblDesc, "LblDesc")
        LblDesc.Name = "LblDesc"
        ' 
        ' TxtName
        ' 
        TxtName.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtName, "TxtName")
        TxtName.Name = "TxtName"
        ' 
        ' TxtDesc
        ' 
        TxtDesc.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtDesc, "TxtDesc")
        TxtDesc.Name = "TxtDesc"
        ' 
        ' TabAvailableFields
        ' 
        TabAvailableFields.BackColor = SystemColors.Window
        TabAvailableFields.Controls.Add(LstSupportedFields)
        TabAvailableFields.Controls.Add(BtnCopyToClipboard)
        resources.ApplyResources(TabAvailableFields, "TabAvailableFields")
        TabAvailableFields.Name = "TabAvailableFields"
        ' 
        ' LstSupportedFields
        ' 
        LstSupportedFields.Columns.AddRange(New ColumnHeader() {ClnFieldEntity, ClnMergeFieldId})
        resources.ApplyResources(LstSupportedFields, "LstSupportedFields")
        LstSupportedFields.FullRowSelect = True
        LstSupportedFields.GridLines = True
        LstSupportedFields.HeaderStyle = ColumnHeaderStyle.Nonclickable
        LstSupportedFields.Name = "LstSupportedFields"
        LstSupportedFields.UseCompatibleStateImageBehavior = False
        LstSupportedFields.View = View.Details
        ' 
        ' ClnFieldEntity
        ' 
        resources.ApplyResources(ClnFieldEntity, "ClnFieldEntity")
        ' 
        ' ClnMergeFieldId
        ' 
        resources.ApplyResources(ClnMergeFieldId, "ClnMergeFieldId")
        ' 
        ' BtnCopyToClipboard
        ' 
        resources.ApplyResources(BtnCopyToClipboard, "BtnCopyToClipboard")
        BtnCopyToClipboard.Name = "BtnCopyToClipboard"
        BtnCopyToClipboard.UseVisualStyleBackColor = True
        ' 
        ' FrmEmailSmtpDesigner
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(TabMain)
        Controls.Add(StaMain)
        Controls.Add(TlbMain)
        KeyPreview = True
        Name = "FrmEmailSmtpDesigner"
        TlbMain.ResumeLayout(False)
        TlbMain.PerformLayout()
        StaMain.ResumeLayout(False)
        StaMain.PerformLayout()
        TabMain.ResumeLayout(False)
        TabMainSettings.ResumeLayout(False)
        TlpMainSettings.ResumeLayout(False)
        TlpMainSettings.PerformLayout()
        CType(NupSmtpServerPort, ComponentModel.ISupportInitialize).EndInit()
        TabAvailableFields.ResumeLayout(False)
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
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainExport As ToolStripButton
    Friend WithEvents ImgImages As ImageList
    Friend WithEvents ImgImagesScaled As ImageList
    Friend WithEvents TabMain As TabControlEx
    Friend WithEvents TabMainSettings As TabPage
    Friend WithEvents TlpMainSettings As TableLayoutPanel
    Friend WithEvents TxtSmtpServerAddress As TextBox
    Friend WithEvents NupSmtpServerPort As NumericUpDown
    Friend WithEvents LblToAddressType As Label
    Friend WithEvents ChkSmtpUseSll As CheckBox
    Friend WithEvents LblSmtpUsername As Label
    Friend WithEvents TxtSmtpUsername As TextBox
    Friend WithEvents LblFromAddressEmail As Label
    Friend WithEvents LblSmtpUseSll As Label
    Friend WithEvents LblToAddressEmail As Label
    Friend WithEvents LblSmtpServerPort As Label
    Friend WithEvents LblSmtpServerAddress As Label
    Friend WithEvents LblToAddressDisplayName As Label
    Friend WithEvents LblFromAddressDisplayName As Label
    Friend WithEvents LblTextBody As Label
    Friend WithEvents LblHtmlBody As Label
    Friend WithEvents LblSubject As Label
    Friend WithEvents TxtFromAddressEmail As TextBox
    Friend WithEvents TxtSubject As TextBox
    Friend WithEvents CntHtmlBody As UI.Components.PathBox
    Friend WithEvents CmbToAddressType As ComboBox
    Friend WithEvents CmbToAddressEmail As UI.Components.FieldCombobox
    Friend WithEvents CmbToAddressDisplayName As UI.Components.FieldCombobox
    Friend WithEvents CntTextBody As UI.Components.PathBox
    Friend WithEvents TxtFromAddressDisplayName As TextBox
    Friend WithEvents LblEmailContent As Label
    Friend WithEvents LblAddressFrom As Label
    Friend WithEvents LblAddressTo As Label
    Friend WithEvents LblSmtpServerSettings As Label
    Friend WithEvents TabAvailableFields As TabPage
    Friend WithEvents LstSupportedFields As ListView
    Friend WithEvents ClnFieldEntity As ColumnHeader
    Friend WithEvents ClnMergeFieldId As ColumnHeader
    Friend WithEvents BtnCopyToClipboard As Button
    Friend WithEvents LblGeneral As Label
    Friend WithEvents LblName As Label
    Friend WithEvents LblDesc As Label
    Friend WithEvents TxtName As TextBox
    Friend WithEvents TxtDesc As TextBox
    Friend WithEvents TlbMainTest As ToolStripButton
End Class
