Imports LanviRio.UI.Components.My.Resources

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMssqlConnectionInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMssqlConnectionInfo))
        PicImage = New PictureBox()
        TlpMain = New TableLayoutPanel()
        TableLayoutPanel1 = New TableLayoutPanel()
        LblInitialCatalog = New Label()
        LblTrustServerCertificate = New Label()
        LblIntegratedSecurity = New Label()
        LblDataSource = New Label()
        LblPath = New Label()
        TxtInitialCatalog = New TextBox()
        CntPath = New PathBox()
        TxtDataSource = New TextBox()
        LblConnectionFile = New Label()
        LblConnectionDetails = New Label()
        LblSecurityDetails = New Label()
        ChkIntegratedSecurity = New CheckBox()
        ChkTrustServerCertificate = New CheckBox()
        FlpButtons = New FlowLayoutPanel()
        BtnCancel = New Button()
        BtnOk = New Button()
        BtnTestConn = New Button()
        LblDesc = New Label()
        CType(PicImage, ComponentModel.ISupportInitialize).BeginInit()
        TlpMain.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        FlpButtons.SuspendLayout()
        SuspendLayout()
        ' 
        ' PicImage
        ' 
        resources.ApplyResources(PicImage, "PicImage")
        PicImage.Name = "PicImage"
        PicImage.TabStop = False
        ' 
        ' TlpMain
        ' 
        resources.ApplyResources(TlpMain, "TlpMain")
        TlpMain.Controls.Add(TableLayoutPanel1, 0, 1)
        TlpMain.Controls.Add(FlpButtons, 0, 2)
        TlpMain.Controls.Add(LblDesc, 0, 0)
        TlpMain.Name = "TlpMain"
        ' 
        ' TableLayoutPanel1
        ' 
        resources.ApplyResources(TableLayoutPanel1, "TableLayoutPanel1")
        TableLayoutPanel1.Controls.Add(LblInitialCatalog, 0, 6)
        TableLayoutPanel1.Controls.Add(LblTrustServerCertificate, 0, 9)
        TableLayoutPanel1.Controls.Add(LblIntegratedSecurity, 0, 8)
        TableLayoutPanel1.Controls.Add(LblDataSource, 0, 5)
        TableLayoutPanel1.Controls.Add(LblPath, 0, 2)
        TableLayoutPanel1.Controls.Add(TxtInitialCatalog, 1, 6)
        TableLayoutPanel1.Controls.Add(CntPath, 1, 2)
        TableLayoutPanel1.Controls.Add(TxtDataSource, 1, 5)
        TableLayoutPanel1.Controls.Add(LblConnectionFile, 0, 0)
        TableLayoutPanel1.Controls.Add(LblConnectionDetails, 0, 4)
        TableLayoutPanel1.Controls.Add(LblSecurityDetails, 0, 7)
        TableLayoutPanel1.Controls.Add(ChkIntegratedSecurity, 1, 8)
        TableLayoutPanel1.Controls.Add(ChkTrustServerCertificate, 1, 9)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        ' 
        ' LblInitialCatalog
        ' 
        resources.ApplyResources(LblInitialCatalog, "LblInitialCatalog")
        LblInitialCatalog.Name = "LblInitialCatalog"
        ' 
        ' LblTrustServerCertificate
        ' 
        resources.ApplyResources(LblTrustServerCertificate, "LblTrustServerCertificate")
        LblTrustServerCertificate.Name = "LblTrustServerCertificate"
        ' 
        ' LblIntegratedSecurity
        ' 
        resources.ApplyResources(LblIntegratedSecurity, "LblIntegratedSecurity")
        LblIntegratedSecurity.Name = "LblIntegratedSecurity"
        ' 
        ' LblDataSource
        ' 
        resources.ApplyResources(LblDataSource, "LblDataSource")
        LblDataSource.Name = "LblDataSource"
        ' 
        ' LblPath
        ' 
        resources.ApplyResources(LblPath, "LblPath")
        LblPath.Name = "LblPath"
        ' 
        ' TxtInitialCatalog
        ' 
        resources.ApplyResources(TxtInitialCatalog, "TxtInitialCatalog")
        TxtInitialCatalog.Name = "TxtInitialCatalog"
        ' 
        ' CntPath
        ' 
        resources.ApplyResources(CntPath, "CntPath")
        CntPath.BrowseFilter = ""
        CntPath.BrowseMethod = PathBox.BrowseMethodEnum.SaveFile
        CntPath.EnableManualInput = True
        CntPath.InitialDirectory = Nothing
        CntPath.Name = "CntPath"
        CntPath.Path = Nothing
        ' 
        ' TxtDataSource
        ' 
        resources.ApplyResources(TxtDataSource, "TxtDataSource")
        TxtDataSource.Name = "TxtDataSource"
        ' 
        ' LblConnectionFile
        ' 
        resources.ApplyResources(LblConnectionFile, "LblConnectionFile")
        LblConnectionFile.Name = "LblConnectionFile"
        ' 
        ' LblConnectionDetails
        ' 
        resources.ApplyResources(LblConnectionDetails, "LblConnectionDetails")
        LblConnectionDetails.Name = "LblConnectionDetails"
        ' 
        ' LblSecurityDetails
        ' 
        resources.ApplyResources(LblSecurityDetails, "LblSecurityDetails")
        LblSecurityDetails.Name = "LblSecurityDetails"
        ' 
        ' ChkIntegratedSecurity
        ' 
        resources.ApplyResources(ChkIntegratedSecurity, "ChkIntegratedSecurity")
        ChkIntegratedSecurity.Checked = True
        ChkIntegratedSecurity.CheckState = CheckState.Checked
        ChkIntegratedSecurity.Name = "ChkIntegratedSecurity"
        ChkIntegratedSecurity.UseVisualStyleBackColor = True
        ' 
        ' ChkTrustServerCertificate
        ' 
        resources.ApplyResources(ChkTrustServerCertificate, "ChkTrustServerCertificate")
        ChkTrustServerCertificate.Checked = True
        ChkTrustServerCertificate.CheckState = CheckState.Checked
        ChkTrustServerCertificate.Name = "ChkTrustServerCertificate"
        ChkTrustServerCertificate.UseVisualStyleBackColor = True
        ' 
        ' FlpButtons
        ' 
        resources.ApplyResources(FlpButtons, "FlpButtons")
        FlpButtons.Controls.Add(BtnCancel)
        FlpButtons.Controls.Add(BtnOk)
        FlpButtons.Controls.Add(BtnTestConn)
        FlpButtons.Name = "FlpButtons"
        ' 
        ' BtnCancel
        ' 
        resources.ApplyResources(BtnCancel, "BtnCancel")
        BtnCancel.DialogResult = DialogResult.Cancel
        BtnCancel.Name = "BtnCancel"
        BtnCancel.UseVisualStyleBackColor = True
        ' 
        ' BtnOk
        ' 
        resources.ApplyResources(BtnOk, "BtnOk")
        BtnOk.Name = "BtnOk"
        BtnOk.UseVisualStyleBackColor = True
        ' 
        ' BtnTestConn
        ' 
        resources.ApplyResources(BtnTestConn, "BtnTestConn")
        BtnTestConn.Name = "BtnTestConn"
        BtnTestConn.UseVisualStyleBackColor = True
        ' 
        ' LblDesc
        ' 
        resources.ApplyResources(LblDesc, "LblDesc")
        LblDesc.Name = "LblDesc"
        ' 
        ' FrmMssqlConnectionInfo
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(TlpMain)
        Controls.Add(PicImage)
        KeyPreview = True
        Name = "FrmMssqlConnectionInfo"
        CType(PicImage, ComponentModel.ISupportInitialize).EndInit()
        TlpMain.ResumeLayout(False)
        TlpMain.PerformLayout()
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        FlpButtons.ResumeLayout(False)
        FlpButtons.PerformLayout()
        ResumeLayout(False)
    End Sub

    Private WithEvents PicImage As PictureBox
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ChkTrustServerCertificate As CheckBox
    Friend WithEvents LblInitialCatalog As Label
    Friend WithEvents LblTrustServerCertificate As Label
    Friend WithEvents LblIntegratedSecurity As Label
    Friend WithEvents LblDataSource As Label
    Friend WithEvents LblPath As Label
    Friend WithEvents TxtInitialCatalog As TextBox
    Friend WithEvents CntPath As PathBox
    Friend WithEvents TxtDataSource As TextBox
    Friend WithEvents LblConnectionFile As Label
    Friend WithEvents LblConnectionDetails As Label
    Friend WithEvents LblSecurityDetails As Label
    Friend WithEvents FlpButtons As FlowLayoutPanel
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnTestConn As Button
    Friend WithEvents LblDesc As Label
    Friend WithEvents ChkIntegratedSecurity As CheckBox
End Class
