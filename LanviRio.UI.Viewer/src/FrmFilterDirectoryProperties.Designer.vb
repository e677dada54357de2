<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFilterDirectoryProperties
    Inherits FrmFilterDirectoryPropertiesNonVisual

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFilterDirectoryProperties))
        Me.TabMainGeneral = New System.Windows.Forms.TabPage
        Me.CntGeneral = New LanviRio.UI.Viewer.UserControls.Edit.GroupGeneralEditor
        Me.TabMain.SuspendLayout()
        Me.TabMainGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.Controls.Add(Me.TabMainGeneral)
        resources.ApplyResources(Me.TabMain, "TabMain")
        '
        'TabMainGeneral
        '
        Me.TabMainGeneral.BackColor = System.Drawing.SystemColors.Window
        Me.TabMainGeneral.Controls.Add(Me.CntGeneral)
        resources.ApplyResources(Me.TabMainGeneral, "TabMainGeneral")
        Me.TabMainGeneral.Name = "TabMainGeneral"
        '
        'CntGeneral
        '
        resources.ApplyResources(Me.CntGeneral, "CntGeneral")
        Me.CntGeneral.Filter = Nothing
        Me.CntGeneral.Name = "CntGeneral"
        '
        'FrmFilterDirectoryProperties
        '
        Me.AllowClone = False
        Me.AllowDelete = False
        Me.AllowNew = False
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "FrmFilterDirectoryProperties"
        Me.TabMain.ResumeLayout(False)
        Me.TabMainGeneral.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabMainGeneral As System.Windows.Forms.TabPage
    Friend WithEvents CntGeneral As UserControls.Edit.GroupGeneralEditor
End Class
