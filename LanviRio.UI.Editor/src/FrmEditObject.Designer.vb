<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEditObject
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEditObject))
        Me.TxtHeader = New System.Windows.Forms.Label()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.CntDynamicEditor = New CntDynamicEditor()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtHeader
        '
        Me.TxtHeader.BackColor = System.Drawing.SystemColors.Info
        resources.ApplyResources(Me.TxtHeader, "TxtHeader")
        Me.TxtHeader.Name = "TxtHeader"
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'CntDynamicEditor
        '
        resources.ApplyResources(Me.CntDynamicEditor, "CntDynamicEditor")
        Me.CntDynamicEditor.EditObject = Nothing
        Me.CntDynamicEditor.ManifestEditor = Nothing
        Me.CntDynamicEditor.Name = "CntDynamicEditor"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Controls.Add(Me.BtnOk)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'FrmEditObject
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CntDynamicEditor)
        Me.Controls.Add(Me.FlpButtons)
        Me.Controls.Add(Me.TxtHeader)
        Me.KeyPreview = True
        Me.Name = "FrmEditObject"
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TxtHeader As Label
    Friend WithEvents CntDynamicEditor As CntDynamicEditor
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
