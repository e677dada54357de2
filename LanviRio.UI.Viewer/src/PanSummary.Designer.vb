<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PanSummary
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PanSummary))
        SuspendLayout()
        ' 
        ' PanSummary
        ' 
        AutoHideButtonVisible = False
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(379, 401)
        DoubleBuffered = True
        Icon = CType(resources.GetObject("$this.Icon"), Drawing.Icon)
        IconBitmap = CType(resources.GetObject("$this.IconBitmap"), Bitmap)
        Location = New Point(0, 0)
        Margin = New Padding(4, 5, 4, 5)
        Name = "PanSummary"
        TabPageContextMenuStrip = Nothing
        Text = "PanSummary"
        ResumeLayout(False)
    End Sub

End Class
