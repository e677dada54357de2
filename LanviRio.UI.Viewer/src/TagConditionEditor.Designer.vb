Imports LanviRio.Common.Language.LanguageText.UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TagConditionEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Me.components IsNot Nothing Then
                Me.components.Dispose()
            End If

            Me.Manifest = Nothing
            Me.TagProperty = Nothing
            Me.operatorComboOperatorTypeDict = Nothing
            Me.operatorTypeOperatorComboDict = Nothing
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TagConditionEditor))
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel
        Me.LblParameters = New System.Windows.Forms.Label
        Me.PicImage = New System.Windows.Forms.PictureBox
        Me.LblOperator = New System.Windows.Forms.Label
        Me.LblField = New System.Windows.Forms.Label
        Me.CmbOperator = New System.Windows.Forms.ComboBox
        Me.CntTagEditor = New LanviRio.UI.Components.TagEditor
        Me.TxtField = New System.Windows.Forms.TextBox
        Me.GbxSep1 = New System.Windows.Forms.GroupBox
        Me.TlpMain.SuspendLayout()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.LblParameters, 1, 3)
        Me.TlpMain.Controls.Add(Me.PicImage, 0, 0)
        Me.TlpMain.Controls.Add(Me.LblOperator, 1, 2)
        Me.TlpMain.Controls.Add(Me.LblField, 1, 0)
        Me.TlpMain.Controls.Add(Me.CmbOperator, 2, 2)
        Me.TlpMain.Controls.Add(Me.CntTagEditor, 2, 3)
        Me.TlpMain.Controls.Add(Me.TxtField, 2, 0)
        Me.TlpMain.Controls.Add(Me.GbxSep1, 1, 1)
        Me.TlpMain.Name = "TlpMain"
        '
        'LblParameters
        '
        resources.ApplyResources(Me.LblParameters, "LblParameters")
        Me.LblParameters.Name = "LblParameters"
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.TlpMain.SetRowSpan(Me.PicImage, 2)
        Me.PicImage.TabStop = False
        '
        'LblOperator
        '
        resources.ApplyResources(Me.LblOperator, "LblOperator")
        Me.LblOperator.Name = "LblOperator"
        '
        'LblField
        '
        resources.ApplyResources(Me.LblField, "LblField")
        Me.LblField.Name = "LblField"
        '
        'CmbOperator
        '
        Me.CmbOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbOperator.FormattingEnabled = True
        resources.ApplyResources(Me.CmbOperator, "CmbOperator")
        Me.CmbOperator.Name = "CmbOperator"
        '
        'CntTagEditor
        '
        resources.ApplyResources(Me.CntTagEditor, "CntTagEditor")
        Me.CntTagEditor.Manifest = Nothing
        Me.CntTagEditor.Name = "CntTagEditor"
        Me.CntTagEditor.ShowAddNewTagControls = False
        Me.CntTagEditor.Tags = Nothing
        '
        'TxtField
        '
        Me.TxtField.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TxtField, "TxtField")
        Me.TxtField.Name = "TxtField"
        Me.TxtField.ReadOnly = True
        '
        'GbxSep1
        '
        resources.ApplyResources(Me.GbxSep1, "GbxSep1")
        Me.TlpMain.SetColumnSpan(Me.GbxSep1, 2)
        Me.GbxSep1.Name = "GbxSep1"
        Me.GbxSep1.TabStop = False
        '
        'TagConditionEditor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Name = "TagConditionEditor"
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicImage As System.Windows.Forms.PictureBox
    Friend WithEvents TlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LblParameters As System.Windows.Forms.Label
    Friend WithEvents LblOperator As System.Windows.Forms.Label
    Friend WithEvents LblField As System.Windows.Forms.Label
    Friend WithEvents GbxSep1 As System.Windows.Forms.GroupBox
    Friend WithEvents CmbOperator As System.Windows.Forms.ComboBox
    Friend WithEvents CntTagEditor As LanviRio.UI.Components.TagEditor
    Friend WithEvents TxtField As System.Windows.Forms.TextBox

End Class
