<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAbout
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
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.LblAppName = New System.Windows.Forms.Label()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.LblCopyright = New System.Windows.Forms.Label()
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.TxtLicense = New System.Windows.Forms.RichTextBox()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.TlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlpMain
        '
        Me.TlpMain.ColumnCount = 1
        Me.TlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpMain.Controls.Add(Me.LblAppName, 0, 0)
        Me.TlpMain.Controls.Add(Me.LblVersion, 0, 1)
        Me.TlpMain.Controls.Add(Me.LblCopyright, 0, 2)
        Me.TlpMain.Controls.Add(Me.LblDescription, 0, 3)
        Me.TlpMain.Controls.Add(Me.TxtLicense, 0, 4)
        Me.TlpMain.Controls.Add(Me.BtnClose, 0, 5)
        Me.TlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TlpMain.Name = "TlpMain"
        Me.TlpMain.Padding = New System.Windows.Forms.Padding(6)
        Me.TlpMain.RowCount = 6
        Me.TlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TlpMain.TabIndex = 0
        '
        'LblAppName
        '
        Me.LblAppName.AutoSize = True
        Me.LblAppName.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * 1.5!, System.Drawing.FontStyle.Bold)
        Me.LblAppName.Name = "LblAppName"
        Me.LblAppName.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.LblAppName.TabIndex = 0
        '
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.LblVersion.TabIndex = 1
        '
        'LblCopyright
        '
        Me.LblCopyright.AutoSize = True
        Me.LblCopyright.Name = "LblCopyright"
        Me.LblCopyright.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.LblCopyright.TabIndex = 2
        '
        'LblDescription
        '
        Me.LblDescription.AutoSize = True
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Padding = New System.Windows.Forms.Padding(0, 3, 0, 6)
        Me.LblDescription.TabIndex = 3
        '
        'TxtLicense
        '
        Me.TxtLicense.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtLicense.Name = "TxtLicense"
        Me.TxtLicense.ReadOnly = True
        Me.TxtLicense.TabIndex = 4
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BtnClose.AutoSize = True
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 5
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'FrmAbout
        '
        Me.AcceptButton = Me.BtnClose
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(480, 420)
        Me.Controls.Add(Me.TlpMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(360, 320)
        Me.Name = "FrmAbout"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents LblAppName As Label
    Friend WithEvents LblVersion As Label
    Friend WithEvents LblCopyright As Label
    Friend WithEvents LblDescription As Label
    Friend WithEvents TxtLicense As RichTextBox
    Friend WithEvents BtnClose As Button
End Class
