<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.LstSteps = New ProgressView()
        Me.ClnStep = New System.Windows.Forms.ColumnHeader()
        Me.PanButtons = New System.Windows.Forms.Panel()
        Me.BtnBack = New System.Windows.Forms.Button()
        Me.BtnNext = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.PanStep = New System.Windows.Forms.Panel()
        Me.CntEnterFields = New CntEnterFields()
        Me.CntEntity = New LanviRio.UI.Editor.CntDynamicEditor()
        Me.CntConfigureEnums = New CntConfigureEnums()
        Me.CntConfigureFields = New CntConfigureFields()
        Me.CntConfigureDefaultColumns = New CntConfigureDefaultColumns()
        Me.CntConfigureSummary = New CntConfigureSummary()
        Me.PanButtons.SuspendLayout()
        Me.PanStep.SuspendLayout()
        Me.SuspendLayout()
        '
        'LstSteps
        '
        Me.LstSteps.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnStep})
        Me.LstSteps.Dock = System.Windows.Forms.DockStyle.Left
        Me.LstSteps.FullRowSelect = True
        Me.LstSteps.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstSteps.MultiSelect = False
        Me.LstSteps.Name = "LstSteps"
        Me.LstSteps.Size = New System.Drawing.Size(190, 556)
        Me.LstSteps.TabIndex = 0
        Me.LstSteps.UseCompatibleStateImageBehavior = False
        Me.LstSteps.View = System.Windows.Forms.View.Details
        '
        'ClnStep
        '
        Me.ClnStep.Width = 180
        '
        'PanButtons
        '
        Me.PanButtons.Controls.Add(Me.BtnBack)
        Me.PanButtons.Controls.Add(Me.BtnNext)
        Me.PanButtons.Controls.Add(Me.BtnCancel)
        Me.PanButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanButtons.Name = "PanButtons"
        Me.PanButtons.Size = New System.Drawing.Size(940, 44)
        Me.PanButtons.TabIndex = 2
        '
        'BtnBack
        '
        Me.BtnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBack.Location = New System.Drawing.Point(598, 8)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(105, 28)
        Me.BtnBack.TabIndex = 0
        '
        'BtnNext
        '
        Me.BtnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNext.Location = New System.Drawing.Point(709, 8)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(105, 28)
        Me.BtnNext.TabIndex = 1
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(826, 8)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(105, 28)
        Me.BtnCancel.TabIndex = 2
        '
        'PanStep
        '
        Me.PanStep.Controls.Add(Me.CntEnterFields)
        Me.PanStep.Controls.Add(Me.CntEntity)
        Me.PanStep.Controls.Add(Me.CntConfigureEnums)
        Me.PanStep.Controls.Add(Me.CntConfigureFields)
        Me.PanStep.Controls.Add(Me.CntConfigureDefaultColumns)
        Me.PanStep.Controls.Add(Me.CntConfigureSummary)
        Me.PanStep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanStep.Name = "PanStep"
        Me.PanStep.Padding = New System.Windows.Forms.Padding(6)
        Me.PanStep.TabIndex = 1
        '
        'CntEnterFields
        '
        Me.CntEnterFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CntEnterFields.Name = "CntEnterFields"
        Me.CntEnterFields.TabIndex = 0
        '
        'CntEntity
        '
        Me.CntEntity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CntEntity.EditObject = Nothing
        Me.CntEntity.ManifestEditor = Nothing
        Me.CntEntity.Name = "CntEntity"
        Me.CntEntity.TabIndex = 1
        '
        'CntConfigureEnums
        '
        Me.CntConfigureEnums.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CntConfigureEnums.Name = "CntConfigureEnums"
        Me.CntConfigureEnums.TabIndex = 2
        '
        'CntConfigureFields
        '
        Me.CntConfigureFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CntConfigureFields.Name = "CntConfigureFields"
        Me.CntConfigureFields.TabIndex = 3
        '
        'CntConfigureDefaultColumns
        '
        Me.CntConfigureDefaultColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CntConfigureDefaultColumns.Name = "CntConfigureDefaultColumns"
        Me.CntConfigureDefaultColumns.TabIndex = 4
        '
        'CntConfigureSummary
        '
        Me.CntConfigureSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CntConfigureSummary.Name = "CntConfigureSummary"
        Me.CntConfigureSummary.TabIndex = 5
        '
        'FrmWizard
        '
        Me.AcceptButton = Me.BtnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(940, 600)
        Me.Controls.Add(Me.PanStep)
        Me.Controls.Add(Me.LstSteps)
        Me.Controls.Add(Me.PanButtons)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(760, 480)
        Me.Name = "FrmWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.PanButtons.ResumeLayout(False)
        Me.PanStep.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LstSteps As ProgressView
    Friend WithEvents ClnStep As System.Windows.Forms.ColumnHeader
    Friend WithEvents PanButtons As System.Windows.Forms.Panel
    Friend WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents BtnNext As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents PanStep As System.Windows.Forms.Panel
    Friend WithEvents CntEnterFields As CntEnterFields
    Friend WithEvents CntEntity As LanviRio.UI.Editor.CntDynamicEditor
    Friend WithEvents CntConfigureEnums As CntConfigureEnums
    Friend WithEvents CntConfigureFields As CntConfigureFields
    Friend WithEvents CntConfigureDefaultColumns As CntConfigureDefaultColumns
    Friend WithEvents CntConfigureSummary As CntConfigureSummary

End Class
