<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSplashScreen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSplashScreen))
        Me.PicLogoViewer = New System.Windows.Forms.PictureBox()
        Me.LblAppName = New System.Windows.Forms.Label()
        Me.LblCopyright = New System.Windows.Forms.Label()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.GrbSeperator = New System.Windows.Forms.GroupBox()
        Me.LblBetaWarning = New System.Windows.Forms.Label()
        Me.LblBetaDescription = New System.Windows.Forms.Label()
        Me.LblApplication = New System.Windows.Forms.Label()
        Me.PicLogoEditor = New System.Windows.Forms.PictureBox()
        CType(Me.PicLogoViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLogoEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicLogoViewer
        '
        resources.ApplyResources(Me.PicLogoViewer, "PicLogoViewer")
        Me.PicLogoViewer.Name = "PicLogoViewer"
        Me.PicLogoViewer.TabStop = False
        '
        'LblAppName
        '
        resources.ApplyResources(Me.LblAppName, "LblAppName")
        Me.LblAppName.Name = "LblAppName"
        '
        'LblCopyright
        '
        resources.ApplyResources(Me.LblCopyright, "LblCopyright")
        Me.LblCopyright.Name = "LblCopyright"
        '
        'LblVersion
        '
        resources.ApplyResources(Me.LblVersion, "LblVersion")
        Me.LblVersion.Name = "LblVersion"
        '
        'GrbSeperator
        '
        resources.ApplyResources(Me.GrbSeperator, "GrbSeperator")
        Me.GrbSeperator.Name = "GrbSeperator"
        Me.GrbSeperator.TabStop = False
        '
        'LblBetaWarning
        '
        resources.ApplyResources(Me.LblBetaWarning, "LblBetaWarning")
        Me.LblBetaWarning.ForeColor = System.Drawing.Color.Red
        Me.LblBetaWarning.Name = "LblBetaWarning"
        '
        'LblBetaDescription
        '
        resources.ApplyResources(Me.LblBetaDescription, "LblBetaDescription")
        Me.LblBetaDescription.ForeColor = System.Drawing.Color.Red
        Me.LblBetaDescription.Name = "LblBetaDescription"
        '
        'LblApplication
        '
        resources.ApplyResources(Me.LblApplication, "LblApplication")
        Me.LblApplication.Name = "LblApplication"
        '
        'PicLogoEditor
        '
        resources.ApplyResources(Me.PicLogoEditor, "PicLogoEditor")
        Me.PicLogoEditor.Name = "PicLogoEditor"
        Me.PicLogoEditor.TabStop = False
        '
        'FrmSplashScreen
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.PicLogoEditor)
        Me.Controls.Add(Me.PicLogoViewer)
        Me.Controls.Add(Me.LblApplication)
        Me.Controls.Add(Me.LblBetaDescription)
        Me.Controls.Add(Me.LblBetaWarning)
        Me.Controls.Add(Me.GrbSeperator)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.LblCopyright)
        Me.Controls.Add(Me.LblAppName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSplashScreen"
        Me.ShowInTaskbar = False
        CType(Me.PicLogoViewer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLogoEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicLogoViewer As PictureBox
    Friend WithEvents LblAppName As Label
    Friend WithEvents LblCopyright As Label
    Friend WithEvents LblVersion As Label
    Friend WithEvents GrbSeperator As GroupBox
    Friend WithEvents LblBetaWarning As Label
    Friend WithEvents LblBetaDescription As Label
    Friend WithEvents LblApplication As Label
    Friend WithEvents PicLogoEditor As PictureBox
End Class
