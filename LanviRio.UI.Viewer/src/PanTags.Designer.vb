<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PanTags
    Inherits PanBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PanTags))
        CntTagFilter = New Components.TagFilterControl()
        SuspendLayout()
        ' 
        ' CntTagFilter
        ' 
        CntTagFilter.Dock = DockStyle.Fill
        CntTagFilter.Location = New Point(0, 0)
        CntTagFilter.Manifest = Nothing
        CntTagFilter.Name = "CntTagFilter"
        CntTagFilter.Size = New Size(284, 261)
        CntTagFilter.TabIndex = 0
        ' 
        ' PanTags
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(284, 261)
        CloseButton = False
        CloseButtonVisible = False
        Controls.Add(CntTagFilter)
        Icon = CType(resources.GetObject("$this.Icon"), Drawing.Icon)
        IconBitmap = CType(resources.GetObject("$this.IconBitmap"), Bitmap)
        Name = "PanTags"
        TabPageContextMenuStrip = Nothing
        Text = "PanTags"
        ResumeLayout(False)
    End Sub

    Friend WithEvents CntTagFilter As Components.TagFilterControl
End Class
