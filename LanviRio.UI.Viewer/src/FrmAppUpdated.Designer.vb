#Region " Imports "

Imports LanviRio.Common.Language

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAppUpdated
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAppUpdated))
        Me.LblAppName = New System.Windows.Forms.Label()
        Me.LblMessage = New System.Windows.Forms.Label()
        Me.PanDonate = New System.Windows.Forms.Panel()
        Me.TlpDonate = New System.Windows.Forms.TableLayoutPanel()
        Me.PicDonate = New System.Windows.Forms.PictureBox()
        Me.LblDonateDesc = New System.Windows.Forms.Label()
        Me.LblDonateLink = New System.Windows.Forms.LinkLabel()
        Me.PanBottom = New System.Windows.Forms.Panel()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.PanDonate.SuspendLayout()
        Me.TlpDonate.SuspendLayout()
        CType(Me.PicDonate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblAppName
        '
        Me.LblAppName.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.LblAppName, "LblAppName")
        Me.LblAppName.Name = "LblAppName"
        '
        'LblMessage
        '
        resources.ApplyResources(Me.LblMessage, "LblMessage")
        Me.LblMessage.Name = "LblMessage"
        '
        'PanDonate
        '
        resources.ApplyResources(Me.PanDonate, "PanDonate")
        Me.PanDonate.BackColor = System.Drawing.SystemColors.Info
        Me.PanDonate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanDonate.Controls.Add(Me.TlpDonate)
        Me.PanDonate.Name = "PanDonate"
        '
        'TlpDonate
        '
        resources.ApplyResources(Me.TlpDonate, "TlpDonate")
        Me.TlpDonate.Controls.Add(Me.PicDonate, 0, 0)
        Me.TlpDonate.Controls.Add(Me.LblDonateDesc, 1, 0)
        Me.TlpDonate.Controls.Add(Me.LblDonateLink, 1, 1)
        Me.TlpDonate.Name = "TlpDonate"
        '
        'PicDonate
        '
        resources.ApplyResources(Me.PicDonate, "PicDonate")
        Me.PicDonate.Name = "PicDonate"
        Me.TlpDonate.SetRowSpan(Me.PicDonate, 2)
        Me.PicDonate.TabStop = False
        '
        'LblDonateDesc
        '
        resources.ApplyResources(Me.LblDonateDesc, "LblDonateDesc")
        Me.LblDonateDesc.Name = "LblDonateDesc"
        '
        'LblDonateLink
        '
        resources.ApplyResources(Me.LblDonateLink, "LblDonateLink")
        Me.LblDonateLink.Name = "LblDonateLink"
        Me.LblDonateLink.TabStop = True
        '
        'PanBottom
        '
        resources.ApplyResources(Me.PanBottom, "PanBottom")
        Me.PanBottom.Controls.Add(Me.BtnOK)
        Me.PanBottom.Name = "PanBottom"
        '
        'BtnOK
        '
        resources.ApplyResources(Me.BtnOK, "BtnOK")
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'FrmAppUpdated
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanBottom)
        Me.Controls.Add(Me.PanDonate)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.LblAppName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmAppUpdated"
        Me.PanDonate.ResumeLayout(False)
        Me.PanDonate.PerformLayout()
        Me.TlpDonate.ResumeLayout(False)
        Me.TlpDonate.PerformLayout()
        CType(Me.PicDonate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblAppName As System.Windows.Forms.Label
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents PanDonate As System.Windows.Forms.Panel
    Friend WithEvents TlpDonate As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PicDonate As System.Windows.Forms.PictureBox
    Friend WithEvents LblDonateDesc As System.Windows.Forms.Label
    Friend WithEvents LblDonateLink As System.Windows.Forms.LinkLabel
    Friend WithEvents PanBottom As System.Windows.Forms.Panel
    Friend WithEvents BtnOK As System.Windows.Forms.Button
End Class
