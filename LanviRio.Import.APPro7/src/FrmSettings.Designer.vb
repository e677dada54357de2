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
        Me.PicImage = New PictureBox()
        Me.LblDesc = New Label()
        Me.TlpMain = New TableLayoutPanel()
        Me.FlpButtons = New FlowLayoutPanel()
        Me.BtnOk = New Button()
        Me.BtnCancel = New Button()
        Me.LblDatabase = New Label()
        Me.TxtPath = New LanviRio.UI.Components.PathBox()
        Me.LblTable = New Label()
        Me.CmbDataToImport = New ComboBox()
        Me.StaMain = New StatusStrip()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'LblDesc
        '
        resources.ApplyResources(Me.LblDesc, "LblDesc")
        Me.TlpMain.SetColumnSpan(Me.LblDesc, 2)
        Me.LblDesc.Name = "LblDesc"
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.FlpButtons, 1, 4)
        Me.TlpMain.Controls.Add(Me.LblDatabase, 0, 1)
        Me.TlpMain.Controls.Add(Me.TxtPath, 1, 1)
        Me.TlpMain.Controls.Add(Me.LblTable, 0, 2)
        Me.TlpMain.Controls.Add(Me.CmbDataToImport, 1, 2)
        Me.TlpMain.Controls.Add(Me.LblDesc, 0, 0)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnOk)
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'LblDatabase
        '
        resources.ApplyResources(Me.LblDatabase, "LblDatabase")
        Me.LblDatabase.Name = "LblDatabase"
        '
        'TxtPath
        '
        resources.ApplyResources(Me.TxtPath, "TxtPath")
        Me.TxtPath.BrowseFilter = "*.agg|*.agg"
        Me.TxtPath.BrowseMethod = LanviRio.UI.Components.PathBox.BrowseMethodEnum.BrowseFile
        Me.TxtPath.EnableManualInput = False
        Me.TxtPath.InitialDirectory = Nothing
        Me.TxtPath.Name = "TxtPath"
        Me.TxtPath.Path = Nothing
        '
        'LblTable
        '
        resources.ApplyResources(Me.LblTable, "LblTable")
        Me.LblTable.Name = "LblTable"
        '
        'CmbDataToImport
        '
        resources.ApplyResources(Me.CmbDataToImport, "CmbDataToImport")
        Me.CmbDataToImport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDataToImport.FormattingEnabled = True
        Me.CmbDataToImport.Name = "CmbDataToImport"
        '
        'StaMain
        '
        Me.StaMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        resources.ApplyResources(Me.StaMain, "StaMain")
        Me.StaMain.Name = "StaMain"
        Me.StaMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        '
        'FrmSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.StaMain)
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.PicImage)
        Me.KeyPreview = True
        Me.Name = "FrmSettings"
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PicImage As System.Windows.Forms.PictureBox
    Friend WithEvents LblDesc As Label
    Friend WithEvents TxtPath As UI.Components.PathBox
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents LblDatabase As Label
    Friend WithEvents LblTable As Label
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnOk As Button
    Friend WithEvents CmbDataToImport As ComboBox
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
