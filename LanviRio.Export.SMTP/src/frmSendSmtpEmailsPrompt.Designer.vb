<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSendSmtpEmailsPrompt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSendSmtpEmailsPrompt))
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtServerAddress = New System.Windows.Forms.TextBox()
        Me.LblServerAddress = New System.Windows.Forms.Label()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.LblPassword = New System.Windows.Forms.Label()
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.LblUsername = New System.Windows.Forms.Label()
        Me.TxtUsername = New System.Windows.Forms.TextBox()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.TxtServerAddress, 1, 1)
        Me.TlpMain.Controls.Add(Me.LblServerAddress, 0, 1)
        Me.TlpMain.Controls.Add(Me.FlpButtons, 1, 5)
        Me.TlpMain.Controls.Add(Me.TxtPassword, 1, 3)
        Me.TlpMain.Controls.Add(Me.LblPassword, 0, 3)
        Me.TlpMain.Controls.Add(Me.LblDescription, 0, 0)
        Me.TlpMain.Controls.Add(Me.LblUsername, 0, 2)
        Me.TlpMain.Controls.Add(Me.TxtUsername, 1, 2)
        Me.TlpMain.Name = "TlpMain"
        '
        'TxtServerAddress
        '
        Me.TxtServerAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtServerAddress, "TxtServerAddress")
        Me.TxtServerAddress.Name = "TxtServerAddress"
        Me.TxtServerAddress.ReadOnly = True
        '
        'LblServerAddress
        '
        resources.ApplyResources(Me.LblServerAddress, "LblServerAddress")
        Me.LblServerAddress.Name = "LblServerAddress"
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
        'TxtPassword
        '
        Me.TxtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtPassword, "TxtPassword")
        Me.TxtPassword.Name = "TxtPassword"
        '
        'LblPassword
        '
        resources.ApplyResources(Me.LblPassword, "LblPassword")
        Me.LblPassword.Name = "LblPassword"
        '
        'LblDescription
        '
        resources.ApplyResources(Me.LblDescription, "LblDescription")
        Me.TlpMain.SetColumnSpan(Me.LblDescription, 2)
        Me.LblDescription.Name = "LblDescription"
        '
        'LblUsername
        '
        resources.ApplyResources(Me.LblUsername, "LblUsername")
        Me.LblUsername.Name = "LblUsername"
        '
        'TxtUsername
        '
        Me.TxtUsername.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtUsername, "TxtUsername")
        Me.TxtUsername.Name = "TxtUsername"
        '
        'FrmSendSmtpEmailsPrompt
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.PicImage)
        Me.KeyPreview = True
        Me.Name = "FrmSendSmtpEmailsPrompt"
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TlpMain.ResumeLayout(false)
        Me.TlpMain.PerformLayout
        Me.FlpButtons.ResumeLayout(false)
        Me.FlpButtons.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Private WithEvents PicImage As PictureBox
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents FlpButtons As FlowLayoutPanel
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnOk As Button
    Friend WithEvents TxtPassword As TextBox
    Friend WithEvents LblPassword As Label
    Friend WithEvents LblDescription As Label
    Friend WithEvents TxtServerAddress As TextBox
    Friend WithEvents LblServerAddress As Label
    Friend WithEvents LblUsername As Label
    Friend WithEvents TxtUsername As TextBox
End Class
