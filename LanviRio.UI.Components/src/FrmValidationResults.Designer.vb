<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmValidationResults
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmValidationResults))
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.TxtResult = New System.Windows.Forms.TextBox()
        Me.LblResult = New System.Windows.Forms.Label()
        Me.LblPath = New System.Windows.Forms.Label()
        Me.LblResults = New System.Windows.Forms.Label()
        Me.TxtPath = New System.Windows.Forms.TextBox()
        Me.CntValidationResultLIst = New LanviRio.UI.Components.ValidationResultList()
        Me.LblAppName = New System.Windows.Forms.Label()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.FlpButtons, 1, 3)
        Me.TlpMain.Controls.Add(Me.TxtResult, 1, 0)
        Me.TlpMain.Controls.Add(Me.LblResult, 0, 0)
        Me.TlpMain.Controls.Add(Me.LblPath, 0, 1)
        Me.TlpMain.Controls.Add(Me.LblResults, 0, 2)
        Me.TlpMain.Controls.Add(Me.TxtPath, 1, 1)
        Me.TlpMain.Controls.Add(Me.CntValidationResultLIst, 1, 2)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnOk)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'TxtResult
        '
        Me.TxtResult.BackColor = System.Drawing.SystemColors.Info
        Me.TxtResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtResult, "TxtResult")
        Me.TxtResult.Name = "TxtResult"
        Me.TxtResult.ReadOnly = True
        '
        'LblResult
        '
        resources.ApplyResources(Me.LblResult, "LblResult")
        Me.LblResult.Name = "LblResult"
        '
        'LblPath
        '
        resources.ApplyResources(Me.LblPath, "LblPath")
        Me.LblPath.Name = "LblPath"
        '
        'LblResults
        '
        resources.ApplyResources(Me.LblResults, "LblResults")
        Me.LblResults.Name = "LblResults"
        '
        'TxtPath
        '
        Me.TxtPath.BackColor = System.Drawing.SystemColors.Info
        Me.TxtPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtPath, "TxtPath")
        Me.TxtPath.Name = "TxtPath"
        Me.TxtPath.ReadOnly = True
        '
        'CntValidationResultLIst
        '
        resources.ApplyResources(Me.CntValidationResultLIst, "CntValidationResultLIst")
        Me.CntValidationResultLIst.Name = "CntValidationResultLIst"
        Me.CntValidationResultLIst.ShowErrors = True
        Me.CntValidationResultLIst.ShowMessages = True
        Me.CntValidationResultLIst.ShowObjectColumn = False
        Me.CntValidationResultLIst.ShowWarnings = True
        Me.CntValidationResultLIst.ValidationResult = Nothing
        '
        'LblAppName
        '
        resources.ApplyResources(Me.LblAppName, "LblAppName")
        Me.LblAppName.BackColor = System.Drawing.SystemColors.Window
        Me.LblAppName.Name = "LblAppName"
        '
        'FrmValidationResults
        '
        Me.AcceptButton = Me.BtnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblAppName)
        Me.Controls.Add(Me.TlpMain)
        Me.KeyPreview = True
        Me.Name = "FrmValidationResults"
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents TlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LblPath As System.Windows.Forms.Label
    Friend WithEvents TxtPath As System.Windows.Forms.TextBox
    Friend WithEvents TxtResult As System.Windows.Forms.TextBox
    Friend WithEvents LblResult As System.Windows.Forms.Label
    Friend WithEvents LblResults As System.Windows.Forms.Label
    Friend WithEvents LblAppName As System.Windows.Forms.Label
    Friend WithEvents CntValidationResultLIst As LanviRio.UI.Components.ValidationResultList
    Friend WithEvents FlpButtons As System.Windows.Forms.FlowLayoutPanel

End Class
