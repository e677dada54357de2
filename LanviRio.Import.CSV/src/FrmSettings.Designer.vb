<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSettings))
        PicImport = New PictureBox()
        LblDescription = New Label()
        LblDelimiter = New Label()
        LblEncoding = New Label()
        CmbEncoding = New ComboBox()
        BtnOk = New Button()
        BtnCancel = New Button()
        LblPath = New Label()
        TlpMain = New TableLayoutPanel()
        FlpButtons = New FlowLayoutPanel()
        LblCultureUsedForData = New Label()
        LblUseFirstRowAsColumnNames = New Label()
        LblSkipFirstRow = New Label()
        TxtDelimiter = New UI.Components.CharBox()
        TxtPath = New UI.Components.PathBox()
        ChkSkipFirstRow = New CheckBox()
        ChkUseFirstRowAsColumnNames = New CheckBox()
        CmbCultureUsedForData = New UI.Components.CultureCombobox()
        StaMain = New StatusStrip()
        CType(PicImport, ComponentModel.ISupportInitialize).BeginInit()
        TlpMain.SuspendLayout()
        FlpButtons.SuspendLayout()
        SuspendLayout()
        ' 
        ' PicImport
        ' 
        resources.ApplyResources(PicImport, "PicImport")
        PicImport.Name = "PicImport"
        PicImport.TabStop = False
        ' 
        ' LblDescription
        ' 
        resources.ApplyResources(LblDescription, "LblDescription")
        TlpMain.SetColumnSpan(LblDescription, 2)
        LblDescription.Name = "LblDescription"
        ' 
        ' LblDelimiter
        ' 
        resources.ApplyResources(LblDelimiter, "LblDelimiter")
        LblDelimiter.Name = "LblDelimiter"
        ' 
        ' LblEncoding
        ' 
        resources.ApplyResources(LblEncoding, "LblEncoding")
        LblEncoding.Name = "LblEncoding"
        ' 
        ' CmbEncoding
        ' 
        resources.ApplyResources(CmbEncoding, "CmbEncoding")
        CmbEncoding.DropDownStyle = ComboBoxStyle.DropDownList
        CmbEncoding.FormattingEnabled = True
        CmbEncoding.Name = "CmbEncoding"
        ' 
        ' BtnOk
        ' 
        resources.ApplyResources(BtnOk, "BtnOk")
        BtnOk.Name = "BtnOk"
        BtnOk.UseVisualStyleBackColor = True
        ' 
        ' BtnCancel
        ' 
        resources.ApplyResources(BtnCancel, "BtnCancel")
        BtnCancel.DialogResult = DialogResult.Cancel
        BtnCancel.Name = "BtnCancel"
        BtnCancel.UseVisualStyleBackColor = True
        ' 
        ' LblPath
        ' 
        resources.ApplyResources(LblPath, "LblPath")
        LblPath.Name = "LblPath"
        ' 
        ' TlpMain
        ' 
        resources.ApplyResources(TlpMain, "TlpMain")
        TlpMain.Controls.Add(FlpButtons, 1, 8)
        TlpMain.Controls.Add(LblCultureUsedForData, 0, 6)
        TlpMain.Controls.Add(LblUseFirstRowAsColumnNames, 0, 5)
        TlpMain.Controls.Add(LblSkipFirstRow, 0, 4)
        TlpMain.Controls.Add(LblDescription, 0, 0)
        TlpMain.Controls.Add(LblPath, 0, 1)
        TlpMain.Controls.Add(TxtDelimiter, 1, 2)
        TlpMain.Controls.Add(LblDelimiter, 0, 2)
        TlpMain.Controls.Add(CmbEncoding, 1, 3)
        TlpMain.Controls.Add(TxtPath, 1, 1)
        TlpMain.Controls.Add(LblEncoding, 0, 3)
        TlpMain.Controls.Add(ChkSkipFirstRow, 1, 4)
        TlpMain.Controls.Add(ChkUseFirstRowAsColumnNames, 1, 5)
        TlpMain.Controls.Add(CmbCultureUsedForData, 1, 6)
        TlpMain.Name = "TlpMain"
        ' 
        ' FlpButtons
        ' 
        resources.ApplyResources(FlpButtons, "FlpButtons")
        FlpButtons.Controls.Add(BtnOk)
        FlpButtons.Controls.Add(BtnCancel)
        FlpButtons.Name = "FlpButtons"
        ' 
        ' LblCultureUsedForData
        ' 
        resources.ApplyResources(LblCultureUsedForData, "LblCultureUsedForData")
        LblCultureUsedForData.Name = "LblCultureUsedForData"
        ' 
        ' LblUseFirstRowAsColumnNames
        ' 
        resources.ApplyResources(LblUseFirstRowAsColumnNames, "LblUseFirstRowAsColumnNames")
        LblUseFirstRowAsColumnNames.Name = "LblUseFirstRowAsColumnNames"
        ' 
        ' LblSkipFirstRow
        ' 
        resources.ApplyResources(LblSkipFirstRow, "LblSkipFirstRow")
        LblSkipFirstRow.Name = "LblSkipFirstRow"
        ' 
        ' TxtDelimiter
        ' 
        TxtDelimiter.CharValue = ChrW(0)
        resources.ApplyResources(TxtDelimiter, "TxtDelimiter")
        TxtDelimiter.Name = "TxtDelimiter"
        ' 
        ' TxtPath
        ' 
        resources.ApplyResources(TxtPath, "TxtPath")
        TxtPath.BrowseFilter = "*.CSV|*.CSV"
        TxtPath.BrowseMethod = UI.Components.PathBox.BrowseMethodEnum.BrowseFile
        TxtPath.EnableManualInput = True
        TxtPath.InitialDirectory = Nothing
        TxtPath.Name = "TxtPath"
        TxtPath.Path = Nothing
        ' 
        ' ChkSkipFirstRow
        ' 
        resources.ApplyResources(ChkSkipFirstRow, "ChkSkipFirstRow")
        ChkSkipFirstRow.Name = "ChkSkipFirstRow"
        ChkSkipFirstRow.UseVisualStyleBackColor = True
        ' 
        ' ChkUseFirstRowAsColumnNames
        ' 
        resources.ApplyResources(ChkUseFirstRowAsColumnNames, "ChkUseFirstRowAsColumnNames")
        ChkUseFirstRowAsColumnNames.Name = "ChkUseFirstRowAsColumnNames"
        ChkUseFirstRowAsColumnNames.UseVisualStyleBackColor = True
        ' 
        ' CmbCultureUsedForData
        ' 
        resources.ApplyResources(CmbCultureUsedForData, "CmbCultureUsedForData")
        CmbCultureUsedForData.DropDownStyle = ComboBoxStyle.DropDownList
        CmbCultureUsedForData.FormattingEnabled = True
        CmbCultureUsedForData.Name = "CmbCultureUsedForData"
        CmbCultureUsedForData.SelectedCulture = New Globalization.CultureInfo("nl-NL")
        ' 
        ' StaMain
        ' 
        StaMain.ImageScalingSize = New Size(20, 20)
        resources.ApplyResources(StaMain, "StaMain")
        StaMain.Name = "StaMain"
        StaMain.RenderMode = ToolStripRenderMode.ManagerRenderMode
        ' 
        ' FrmSettings
        ' 
        AcceptButton = BtnOk
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = BtnCancel
        Controls.Add(StaMain)
        Controls.Add(TlpMain)
        Controls.Add(PicImport)
        KeyPreview = True
        Name = "FrmSettings"
        SizeGripStyle = SizeGripStyle.Hide
        CType(PicImport, ComponentModel.ISupportInitialize).EndInit()
        TlpMain.ResumeLayout(False)
        TlpMain.PerformLayout()
        FlpButtons.ResumeLayout(False)
        FlpButtons.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents PicImport As PictureBox
    Friend WithEvents LblDescription As Label
    Friend WithEvents LblDelimiter As Label
    Friend WithEvents LblEncoding As Label
    Friend WithEvents CmbEncoding As ComboBox
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents TxtPath As UI.Components.PathBox
    Friend WithEvents LblPath As Label
    Friend WithEvents TxtDelimiter As UI.Components.CharBox
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents LblSkipFirstRow As Label
    Friend WithEvents ChkSkipFirstRow As CheckBox
    Friend WithEvents LblUseFirstRowAsColumnNames As Label
    Friend WithEvents ChkUseFirstRowAsColumnNames As CheckBox
    Friend WithEvents LblCultureUsedForData As Label
    Friend WithEvents CmbCultureUsedForData As UI.Components.CultureCombobox
    Friend WithEvents FlpButtons As FlowLayoutPanel
    Friend WithEvents StaMain As StatusStrip
End Class
