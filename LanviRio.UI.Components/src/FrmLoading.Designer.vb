<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLoading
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLoading))
        Me.PrbInProgress = New System.Windows.Forms.ProgressBar()
        Me.TlbMain = New System.Windows.Forms.StatusStrip()
        Me.TlbMainProgress = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrbInProgress
        '
        resources.ApplyResources(Me.PrbInProgress, "PrbInProgress")
        Me.PrbInProgress.MarqueeAnimationSpeed = 5
        Me.PrbInProgress.Name = "PrbInProgress"
        Me.PrbInProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainProgress})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        Me.TlbMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.TlbMain.SizingGrip = False
        '
        'TlbMainProgress
        '
        Me.TlbMainProgress.Name = "TlbMainProgress"
        resources.ApplyResources(Me.TlbMainProgress, "TlbMainProgress")
        Me.TlbMainProgress.Spring = True
        '
        'FrmLoading
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.PrbInProgress)
        Me.Controls.Add(Me.TlbMain)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.Name = "FrmLoading"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PrbInProgress As ProgressBar
    Friend WithEvents TlbMain As StatusStrip
    Friend WithEvents TlbMainProgress As ToolStripStatusLabel
End Class
