<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSearch))
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.LblConditions = New System.Windows.Forms.Label()
        Me.CntConditions = New LanviRio.UI.Viewer.ConditionManager()
        Me.TxtDisplayName = New System.Windows.Forms.TextBox()
        Me.LblDisplayName = New System.Windows.Forms.Label()
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblDescription
        '
        resources.ApplyResources(Me.LblDescription, "LblDescription")
        Me.TlpMain.SetColumnSpan(Me.LblDescription, 2)
        Me.LblDescription.Name = "LblDescription"
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.FlpButtons, 1, 3)
        Me.TlpMain.Controls.Add(Me.LblDescription, 0, 0)
        Me.TlpMain.Controls.Add(Me.LblConditions, 0, 2)
        Me.TlpMain.Controls.Add(Me.CntConditions, 1, 2)
        Me.TlpMain.Controls.Add(Me.TxtDisplayName, 1, 1)
        Me.TlpMain.Controls.Add(Me.LblDisplayName, 0, 1)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Controls.Add(Me.BtnOk)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'LblConditions
        '
        resources.ApplyResources(Me.LblConditions, "LblConditions")
        Me.LblConditions.Name = "LblConditions"
        '
        'CntConditions
        '
        Me.CntConditions.ConditionContainer = Nothing
        Me.CntConditions.ConditionsReadOnly = False
        resources.ApplyResources(Me.CntConditions, "CntConditions")
        Me.CntConditions.Manifest = Nothing
        Me.CntConditions.Name = "CntConditions"
        '
        'TxtDisplayName
        '
        Me.TxtDisplayName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtDisplayName, "TxtDisplayName")
        Me.TxtDisplayName.Name = "TxtDisplayName"
        '
        'LblDisplayName
        '
        resources.ApplyResources(Me.LblDisplayName, "LblDisplayName")
        Me.LblDisplayName.Name = "LblDisplayName"
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'FrmSearch
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.PicImage)
        Me.KeyPreview = True
        Me.Name = "FrmSearch"
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicImage As System.Windows.Forms.PictureBox
    Friend WithEvents LblDescription As System.Windows.Forms.Label
    Friend WithEvents TlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LblConditions As System.Windows.Forms.Label
    Friend WithEvents CntConditions As ConditionManager
    Friend WithEvents TxtDisplayName As System.Windows.Forms.TextBox
    Friend WithEvents LblDisplayName As System.Windows.Forms.Label
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents FlpButtons As System.Windows.Forms.FlowLayoutPanel
End Class
