<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ColorField
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColorField))
        Me.BtnColorBrowse = New System.Windows.Forms.Button()
        Me.PicColorPreview = New System.Windows.Forms.PictureBox()
        Me.BtnColorClear = New System.Windows.Forms.Button()
        Me.CntToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.PicColorPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnColorBrowse
        '
        resources.ApplyResources(Me.BtnColorBrowse, "BtnColorBrowse")
        Me.BtnColorBrowse.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.BtnColorBrowse.Name = "BtnColorBrowse"
        Me.CntToolTip.SetToolTip(Me.BtnColorBrowse, resources.GetString("BtnColorBrowse.ToolTip"))
        Me.BtnColorBrowse.UseVisualStyleBackColor = True
        '
        'PicColorPreview
        '
        Me.PicColorPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PicColorPreview, "PicColorPreview")
        Me.PicColorPreview.Name = "PicColorPreview"
        Me.PicColorPreview.TabStop = False
        '
        'BtnColorClear
        '
        resources.ApplyResources(Me.BtnColorClear, "BtnColorClear")
        Me.BtnColorClear.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.BtnColorClear.Name = "BtnColorClear"
        Me.CntToolTip.SetToolTip(Me.BtnColorClear, resources.GetString("BtnColorClear.ToolTip"))
        Me.BtnColorClear.UseVisualStyleBackColor = True
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.BtnColorBrowse, 1, 0)
        Me.TlpMain.Controls.Add(Me.PicColorPreview, 0, 0)
        Me.TlpMain.Controls.Add(Me.BtnColorClear, 2, 0)
        Me.TlpMain.Name = "TlpMain"
        '
        'ColorField
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Name = "ColorField"
        CType(Me.PicColorPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TlpMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnColorBrowse As System.Windows.Forms.Button
    Friend WithEvents PicColorPreview As System.Windows.Forms.PictureBox
    Friend WithEvents BtnColorClear As System.Windows.Forms.Button
    Friend WithEvents CntToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents TlpMain As System.Windows.Forms.TableLayoutPanel

End Class
