<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckedListBoxEx
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CheckedListBoxEx))
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainDeselectAll = New System.Windows.Forms.ToolStripButton()
        Me.LstList = New System.Windows.Forms.CheckedListBox()
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainSelectAll, Me.TlbMainDeselectAll})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainSelectAll
        '
        resources.ApplyResources(Me.TlbMainSelectAll, "TlbMainSelectAll")
        Me.TlbMainSelectAll.Name = "TlbMainSelectAll"
        '
        'TlbMainDeselectAll
        '
        resources.ApplyResources(Me.TlbMainDeselectAll, "TlbMainDeselectAll")
        Me.TlbMainDeselectAll.Name = "TlbMainDeselectAll"
        '
        'LstList
        '
        resources.ApplyResources(Me.LstList, "LstList")
        Me.LstList.FormattingEnabled = True
        Me.LstList.Name = "LstList"
        '
        'CheckedListBoxEx
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LstList)
        Me.Controls.Add(Me.TlbMain)
        Me.Name = "CheckedListBoxEx"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TlbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbMainSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainDeselectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents LstList As System.Windows.Forms.CheckedListBox
End Class
