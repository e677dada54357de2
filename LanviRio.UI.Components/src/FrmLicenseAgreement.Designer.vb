<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLicenseAgreement
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLicenseAgreement))
        Me.BtnDecline = New System.Windows.Forms.Button()
        Me.BtnAccept = New System.Windows.Forms.Button()
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.TxtLicense = New System.Windows.Forms.RichTextBox()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.TlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TlpMain.SuspendLayout()
        Me.TlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnDecline
        '
        resources.ApplyResources(Me.BtnDecline, "BtnDecline")
        Me.BtnDecline.Name = "BtnDecline"
        Me.BtnDecline.UseVisualStyleBackColor = True
        '
        'BtnAccept
        '
        resources.ApplyResources(Me.BtnAccept, "BtnAccept")
        Me.BtnAccept.Name = "BtnAccept"
        Me.BtnAccept.UseVisualStyleBackColor = True
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'LblDescription
        '
        resources.ApplyResources(Me.LblDescription, "LblDescription")
        Me.LblDescription.Name = "LblDescription"
        '
        'TxtLicense
        '
        Me.TxtLicense.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLicense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtLicense.ForeColor = System.Drawing.SystemColors.InfoText
        resources.ApplyResources(Me.TxtLicense, "TxtLicense")
        Me.TxtLicense.Name = "TxtLicense"
        Me.TxtLicense.ReadOnly = True
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.TlpButtons, 0, 2)
        Me.TlpMain.Controls.Add(Me.TxtLicense, 0, 1)
        Me.TlpMain.Controls.Add(Me.LblDescription, 0, 0)
        Me.TlpMain.Name = "TlpMain"
        '
        'TlpButtons
        '
        resources.ApplyResources(Me.TlpButtons, "TlpButtons")
        Me.TlpButtons.Controls.Add(Me.BtnDecline)
        Me.TlpButtons.Controls.Add(Me.BtnAccept)
        Me.TlpButtons.Name = "TlpButtons"
        '
        'FrmLicenseAgreement
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.PicImage)
        Me.KeyPreview = True
        Me.Name = "FrmLicenseAgreement"
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.TlpButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnDecline As Button
    Friend WithEvents BtnAccept As Button
    Friend WithEvents PicImage As PictureBox
    Friend WithEvents LblDescription As Label
    Friend WithEvents TxtLicense As RichTextBox
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents TlpButtons As FlowLayoutPanel
End Class
