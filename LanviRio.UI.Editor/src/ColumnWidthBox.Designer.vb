<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColumnWidthBox
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColumnWidthBox))
        Me.BtnEditWidth = New System.Windows.Forms.Button()
        Me.NupUpDown = New System.Windows.Forms.NumericUpDown()
        CType(Me.NupUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnEditWidth
        '
        resources.ApplyResources(Me.BtnEditWidth, "BtnEditWidth")
        Me.BtnEditWidth.Name = "BtnEditWidth"
        Me.BtnEditWidth.UseVisualStyleBackColor = True
        '
        'NupUpDown
        '
        resources.ApplyResources(Me.NupUpDown, "NupUpDown")
        Me.NupUpDown.Name = "NupUpDown"
        '
        'ColumnWidthBox
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.NupUpDown)
        Me.Controls.Add(Me.BtnEditWidth)
        Me.Name = "ColumnWidthBox"
        CType(Me.NupUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnEditWidth As Button
    Friend WithEvents NupUpDown As NumericUpDown
End Class
