<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoggingSettings
    Inherits Preferences.PreferenceTab

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoggingSettings))
        Me.TlpLogging = New TableLayoutPanel()
        Me.GbxShippingDirectory = New GroupBox()
        Me.TlpShippingDirectory = New TableLayoutPanel()
        Me.ChkEnableAutoLogShipping = New CheckBox()
        Me.GbxLoggingLevel = New GroupBox()
        Me.TlpLoggingLevel = New TableLayoutPanel()
        Me.CmbLoggingLevel = New ComboBox()
        Me.LblSelectedLoggingLevel = New Label()
        Me.TlpLogging.SuspendLayout()
        Me.GbxShippingDirectory.SuspendLayout()
        Me.GbxLoggingLevel.SuspendLayout()
        Me.TlpLoggingLevel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlpLogging
        '
        resources.ApplyResources(Me.TlpLogging, "TlpLogging")
        Me.TlpLogging.Controls.Add(Me.GbxShippingDirectory, 0, 0)
        Me.TlpLogging.Controls.Add(Me.GbxLoggingLevel, 0, 1)
        Me.TlpLogging.Name = "TlpLogging"
        '
        'GbxShippingDirectory
        '
        Me.GbxShippingDirectory.Controls.Add(Me.TlpShippingDirectory)
        Me.GbxShippingDirectory.Font = CType(resources.GetObject("GbxShippingDirectory.Font"), Font)
        resources.ApplyResources(Me.GbxShippingDirectory, "GbxShippingDirectory")
        Me.GbxShippingDirectory.Name = "GbxShippingDirectory"
        Me.GbxShippingDirectory.TabStop = False
        '
        'TlpShippingDirectory
        '
        resources.ApplyResources(Me.TlpShippingDirectory, "TlpShippingDirectory")
        Me.TlpShippingDirectory.Controls.Add(Me.ChkEnableAutoLogShipping, 0, 1)
        Me.TlpShippingDirectory.Name = "TlpShippingDirectory"
        '
        'ChkEnableAutoLogShipping
        '
        resources.ApplyResources(Me.ChkEnableAutoLogShipping, "ChkEnableAutoLogShipping")
        Me.ChkEnableAutoLogShipping.Name = "ChkEnableAutoLogShipping"
        Me.ChkEnableAutoLogShipping.UseVisualStyleBackColor = True
        '
        'GbxLoggingLevel
        '
        Me.GbxLoggingLevel.Controls.Add(Me.TlpLoggingLevel)
        Me.GbxLoggingLevel.Font = CType(resources.GetObject("GbxLoggingLevel.Font"), Font)
        resources.ApplyResources(Me.GbxLoggingLevel, "GbxLoggingLevel")
        Me.GbxLoggingLevel.Name = "GbxLoggingLevel"
        Me.GbxLoggingLevel.TabStop = False
        '
        'TlpLoggingLevel
        '
        resources.ApplyResources(Me.TlpLoggingLevel, "TlpLoggingLevel")
        Me.TlpLoggingLevel.Controls.Add(Me.CmbLoggingLevel, 1, 0)
        Me.TlpLoggingLevel.Controls.Add(Me.LblSelectedLoggingLevel, 0, 0)
        Me.TlpLoggingLevel.Name = "TlpLoggingLevel"
        '
        'CmbLoggingLevel
        '
        Me.CmbLoggingLevel.DropDownStyle = ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CmbLoggingLevel, "CmbLoggingLevel")
        Me.CmbLoggingLevel.Name = "CmbLoggingLevel"
        '
        'LblSelectedLoggingLevel
        '
        resources.ApplyResources(Me.LblSelectedLoggingLevel, "LblSelectedLoggingLevel")
        Me.LblSelectedLoggingLevel.Name = "LblSelectedLoggingLevel"
        '
        'LoggingSettings
        '
        Me.AutoScaleMode = AutoScaleMode.Font
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TlpLogging)
        Me.Name = "LoggingSettings"
        Me.TlpLogging.ResumeLayout(False)
        Me.GbxShippingDirectory.ResumeLayout(False)
        Me.TlpShippingDirectory.ResumeLayout(False)
        Me.TlpShippingDirectory.PerformLayout()
        Me.GbxLoggingLevel.ResumeLayout(False)
        Me.TlpLoggingLevel.ResumeLayout(False)
        Me.TlpLoggingLevel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TlpLogging As TableLayoutPanel
    Private WithEvents GbxShippingDirectory As GroupBox
    Private WithEvents TlpShippingDirectory As TableLayoutPanel
    Private WithEvents ChkEnableAutoLogShipping As CheckBox
    Private WithEvents GbxLoggingLevel As GroupBox
    Private WithEvents TlpLoggingLevel As TableLayoutPanel
    Private WithEvents LblSelectedLoggingLevel As Label
    Private WithEvents CmbLoggingLevel As ComboBox
End Class
