<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CntFieldMappingHeader
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntFieldMappingHeader))
        Me.LblDatasetField = New System.Windows.Forms.Label()
        Me.LblDatabaseField = New System.Windows.Forms.Label()
        Me.LblDataValidationResult = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LblDatasetField
        '
        resources.ApplyResources(Me.LblDatasetField, "LblDatasetField")
        Me.LblDatasetField.Name = "LblDatasetField"
        '
        'LblDatabaseField
        '
        resources.ApplyResources(Me.LblDatabaseField, "LblDatabaseField")
        Me.LblDatabaseField.Name = "LblDatabaseField"
        '
        'LblDataValidationResult
        '
        resources.ApplyResources(Me.LblDataValidationResult, "LblDataValidationResult")
        Me.LblDataValidationResult.Name = "LblDataValidationResult"
        '
        'CntFieldMappingHeader
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblDataValidationResult)
        Me.Controls.Add(Me.LblDatabaseField)
        Me.Controls.Add(Me.LblDatasetField)
        Me.Name = "CntFieldMappingHeader"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblDatasetField As Label
    Friend WithEvents LblDatabaseField As Label
    Friend WithEvents LblDataValidationResult As Label

End Class
