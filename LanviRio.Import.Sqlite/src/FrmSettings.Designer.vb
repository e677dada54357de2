<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSettings))
        PicImage = New PictureBox()
        LblDesc = New Label()
        TlpMain = New TableLayoutPanel()
        FlpButtons = New FlowLayoutPanel()
        BtnOk = New Button()
        BtnCancel = New Button()
        LblDatabase = New Label()
        TxtPath = New UI.Components.PathBox()
        LblTable = New Label()
        CmbTable = New ComboBox()
        StaMain = New StatusStrip()
        CType(PicImage, ComponentModel.ISupportInitialize).BeginInit()
        TlpMain.SuspendLayout()
        FlpButtons.SuspendLayout()
        SuspendLayout()
        ' 
        ' PicImage
        ' 
        resources.ApplyResources(PicImage, "PicImage")
        PicImage.Name = "PicImage"
        PicImage.TabStop = False
        ' 
        ' LblDesc
        ' 
        resources.ApplyResources(LblDesc, "LblDesc")
        TlpMain.SetColumnSpan(LblDesc, 2)
        LblDesc.Name = "LblDesc"
        ' 
        ' TlpMain
        ' 
        resources.ApplyResources(TlpMain, "TlpMain")
        TlpMain.Controls.Add(FlpButtons, 1, 4)
        TlpMain.Controls.Add(LblDatabase, 0, 1)
        TlpMain.Controls.Add(TxtPath, 1, 1)
        TlpMain.Controls.Add(LblTable, 0, 2)
        TlpMain.Controls.Add(CmbTable, 1, 2)
        TlpMain.Controls.Add(LblDesc, 0, 0)
        TlpMain.Name = "TlpMain"
        ' 
        ' FlpButtons
        ' 
        resources.ApplyResources(FlpButtons, "FlpButtons")
        FlpButtons.Controls.Add(BtnOk)
        FlpButtons.Controls.Add(BtnCancel)
        FlpButtons.Name = "FlpButtons"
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
        ' LblDatabase
        ' 
        resources.ApplyResources(LblDatabase, "LblDatabase")
        LblDatabase.Name = "LblDatabase"
        ' 
        ' TxtPath
        ' 
        resources.ApplyResources(TxtPath, "TxtPath")
        TxtPath.BrowseFilter = "*.*|*.*"
        TxtPath.BrowseMethod = UI.Components.PathBox.BrowseMethodEnum.BrowseFile
        TxtPath.EnableManualInput = False
        TxtPath.InitialDirectory = Nothing
        TxtPath.Name = "TxtPath"
        TxtPath.Path = Nothing
        ' 
        ' LblTable
        ' 
        resources.ApplyResources(LblTable, "LblTable")
        LblTable.Name = "LblTable"
        ' 
        ' CmbTable
        ' 
        resources.ApplyResources(CmbTable, "CmbTable")
        CmbTable.DropDownStyle = ComboBoxStyle.DropDownList
        CmbTable.FormattingEnabled = True
        CmbTable.Name = "CmbTable"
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
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(StaMain)
        Controls.Add(TlpMain)
        Controls.Add(PicImage)
        KeyPreview = True
        Name = "FrmSettings"
        CType(PicImage, ComponentModel.ISupportInitialize).EndInit()
        TlpMain.ResumeLayout(False)
        TlpMain.PerformLayout()
        FlpButtons.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents PicImage As PictureBox
    Friend WithEvents LblDesc As Label
    Friend WithEvents TxtPath As UI.Components.PathBox
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents LblDatabase As Label
    Friend WithEvents LblTable As Label
    Friend WithEvents CmbTable As ComboBox
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnOk As Button
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
