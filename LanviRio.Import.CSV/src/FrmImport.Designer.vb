<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmImport
    Inherits LanviRio.Import.FrmDatasetMapping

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImport))
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainBrowseFile = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainReload = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainOpenFileEditor = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainViewData = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainImportData = New System.Windows.Forms.ToolStripButton()
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainBrowseFile, Me.TlbMainSep1, Me.TlbMainReload, Me.TlbMainOpenFileEditor, Me.TlbMainViewData, Me.TlbMainSep2, Me.TlbMainImportData})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainBrowseFile
        '
        resources.ApplyResources(Me.TlbMainBrowseFile, "TlbMainBrowseFile")
        Me.TlbMainBrowseFile.Name = "TlbMainBrowseFile"
        '
        'TlbMainSep1
        '
        Me.TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
        '
        'TlbMainReload
        '
        resources.ApplyResources(Me.TlbMainReload, "TlbMainReload")
        Me.TlbMainReload.Name = "TlbMainReload"
        '
        'TlbMainOpenFileEditor
        '
        resources.ApplyResources(Me.TlbMainOpenFileEditor, "TlbMainOpenFileEditor")
        Me.TlbMainOpenFileEditor.Name = "TlbMainOpenFileEditor"
        '
        'TlbMainViewData
        '
        resources.ApplyResources(Me.TlbMainViewData, "TlbMainViewData")
        Me.TlbMainViewData.Name = "TlbMainViewData"
        '
        'TlbMainSep2
        '
        Me.TlbMainSep2.Name = "TlbMainSep2"
        resources.ApplyResources(Me.TlbMainSep2, "TlbMainSep2")
        '
        'TlbMainImportData
        '
        resources.ApplyResources(Me.TlbMainImportData, "TlbMainImportData")
        Me.TlbMainImportData.Name = "TlbMainImportData"
        '
        'FrmImport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlbMain)
        Me.KeyPreview = True
        Me.Name = "FrmImport"
        Me.Controls.SetChildIndex(Me.TlbMain, 0)
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TlbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbMainBrowseFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainReload As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainOpenFileEditor As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainImportData As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainViewData As System.Windows.Forms.ToolStripButton
End Class
