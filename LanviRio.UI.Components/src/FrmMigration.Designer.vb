#Disable Warning IDE1006 ' Naming Styles
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMigration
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMigration))
        Me.ImgImage = New System.Windows.Forms.PictureBox()
        Me.LblDesc = New System.Windows.Forms.Label()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnStartMigration = New System.Windows.Forms.Button()
        Me.LblCurrentVersion = New System.Windows.Forms.Label()
        Me.LblRequiredVersion = New System.Windows.Forms.Label()
        Me.TxtCurrentVersion = New System.Windows.Forms.TextBox()
        Me.TxtRequiredVersion = New System.Windows.Forms.TextBox()
        Me.LblCreateBackup = New System.Windows.Forms.Label()
        Me.ChbCreateBackup = New System.Windows.Forms.CheckBox()
        CType(Me.ImgImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImgImage
        '
        resources.ApplyResources(Me.ImgImage, "ImgImage")
        Me.ImgImage.Name = "ImgImage"
        Me.ImgImage.TabStop = False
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
        Me.TlpMain.Controls.Add(Me.FlpButtons, 0, 4)
        Me.TlpMain.Controls.Add(Me.LblCurrentVersion, 0, 1)
        Me.TlpMain.Controls.Add(Me.LblRequiredVersion, 0, 2)
        Me.TlpMain.Controls.Add(Me.TxtCurrentVersion, 1, 1)
        Me.TlpMain.Controls.Add(Me.TxtRequiredVersion, 1, 2)
        Me.TlpMain.Controls.Add(Me.LblCreateBackup, 0, 3)
        Me.TlpMain.Controls.Add(Me.ChbCreateBackup, 1, 3)
        Me.TlpMain.Controls.Add(Me.LblDesc, 0, 0)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.TlpMain.SetColumnSpan(Me.FlpButtons, 2)
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Controls.Add(Me.BtnStartMigration)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnStartMigration
        '
        resources.ApplyResources(Me.BtnStartMigration, "BtnStartMigration")
        Me.BtnStartMigration.Name = "BtnStartMigration"
        Me.BtnStartMigration.UseVisualStyleBackColor = True
        '
        'LblCurrentVersion
        '
        resources.ApplyResources(Me.LblCurrentVersion, "LblCurrentVersion")
        Me.LblCurrentVersion.Name = "LblCurrentVersion"
        '
        'LblRequiredVersion
        '
        resources.ApplyResources(Me.LblRequiredVersion, "LblRequiredVersion")
        Me.LblRequiredVersion.Name = "LblRequiredVersion"
        '
        'TxtCurrentVersion
        '
        Me.TxtCurrentVersion.BackColor = System.Drawing.SystemColors.Control
        Me.TxtCurrentVersion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtCurrentVersion, "TxtCurrentVersion")
        Me.TxtCurrentVersion.Name = "TxtCurrentVersion"
        Me.TxtCurrentVersion.ReadOnly = True
        '
        'TxtRequiredVersion
        '
        Me.TxtRequiredVersion.BackColor = System.Drawing.SystemColors.Control
        Me.TxtRequiredVersion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtRequiredVersion, "TxtRequiredVersion")
        Me.TxtRequiredVersion.Name = "TxtRequiredVersion"
        Me.TxtRequiredVersion.ReadOnly = True
        '
        'LblCreateBackup
        '
        resources.ApplyResources(Me.LblCreateBackup, "LblCreateBackup")
        Me.LblCreateBackup.Name = "LblCreateBackup"
        '
        'ChbCreateBackup
        '
        resources.ApplyResources(Me.ChbCreateBackup, "ChbCreateBackup")
        Me.ChbCreateBackup.Checked = True
        Me.ChbCreateBackup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChbCreateBackup.Name = "ChbCreateBackup"
        Me.ChbCreateBackup.UseVisualStyleBackColor = True
        '
        'FrmMigration
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.ImgImage)
        Me.KeyPreview = True
        Me.Name = "FrmMigration"
        CType(Me.ImgImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ImgImage As Windows.Forms.PictureBox
    Friend WithEvents LblDesc As Windows.Forms.Label
    Friend WithEvents TlpMain As Windows.Forms.TableLayoutPanel
    Friend WithEvents LblCurrentVersion As Windows.Forms.Label
    Friend WithEvents LblRequiredVersion As Windows.Forms.Label
    Friend WithEvents TxtCurrentVersion As Windows.Forms.TextBox
    Friend WithEvents TxtRequiredVersion As Windows.Forms.TextBox
    Friend WithEvents LblCreateBackup As Windows.Forms.Label
    Friend WithEvents ChbCreateBackup As Windows.Forms.CheckBox
    Friend WithEvents BtnCancel As Windows.Forms.Button
    Friend WithEvents BtnStartMigration As Windows.Forms.Button
    Friend WithEvents FlpButtons As Windows.Forms.FlowLayoutPanel
End Class
#Enable Warning IDE1006 ' Naming Styles
