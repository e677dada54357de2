<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FrmError
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmError))
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.LblExplain1 = New System.Windows.Forms.Label()
        Me.LblMessage = New System.Windows.Forms.Label()
        Me.LblExplain2 = New System.Windows.Forms.Label()
        Me.LblExplain4 = New System.Windows.Forms.Label()
        Me.BtnSend = New System.Windows.Forms.Button()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.LblExplain3 = New System.Windows.Forms.Label()
        Me.TxtStack = New System.Windows.Forms.RichTextBox()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnSendAnon = New System.Windows.Forms.Button()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'LblExplain1
        '
        resources.ApplyResources(Me.LblExplain1, "LblExplain1")
        Me.TlpMain.SetColumnSpan(Me.LblExplain1, 2)
        Me.LblExplain1.Name = "LblExplain1"
        '
        'LblMessage
        '
        resources.ApplyResources(Me.LblMessage, "LblMessage")
        Me.TlpMain.SetColumnSpan(Me.LblMessage, 2)
        Me.LblMessage.Name = "LblMessage"
        '
        'LblExplain2
        '
        resources.ApplyResources(Me.LblExplain2, "LblExplain2")
        Me.TlpMain.SetColumnSpan(Me.LblExplain2, 2)
        Me.LblExplain2.Name = "LblExplain2"
        '
        'LblExplain4
        '
        resources.ApplyResources(Me.LblExplain4, "LblExplain4")
        Me.TlpMain.SetColumnSpan(Me.LblExplain4, 2)
        Me.LblExplain4.Name = "LblExplain4"
        '
        'BtnSend
        '
        resources.ApplyResources(Me.BtnSend, "BtnSend")
        Me.BtnSend.Name = "BtnSend"
        Me.BtnSend.UseVisualStyleBackColor = True
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'LblExplain3
        '
        resources.ApplyResources(Me.LblExplain3, "LblExplain3")
        Me.TlpMain.SetColumnSpan(Me.LblExplain3, 2)
        Me.LblExplain3.Name = "LblExplain3"
        '
        'TxtStack
        '
        Me.TlpMain.SetColumnSpan(Me.TxtStack, 2)
        resources.ApplyResources(Me.TxtStack, "TxtStack")
        Me.TxtStack.Name = "TxtStack"
        Me.TxtStack.ReadOnly = True
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.BtnOk, 1, 7)
        Me.TlpMain.Controls.Add(Me.BtnSend, 0, 7)
        Me.TlpMain.Controls.Add(Me.BtnSendAnon, 0, 6)
        Me.TlpMain.Controls.Add(Me.LblExplain1, 0, 0)
        Me.TlpMain.Controls.Add(Me.TxtStack, 0, 5)
        Me.TlpMain.Controls.Add(Me.LblMessage, 0, 1)
        Me.TlpMain.Controls.Add(Me.LblExplain3, 0, 4)
        Me.TlpMain.Controls.Add(Me.LblExplain2, 0, 2)
        Me.TlpMain.Controls.Add(Me.LblExplain4, 0, 3)
        Me.TlpMain.Name = "TlpMain"
        '
        'BtnSendAnon
        '
        Me.TlpMain.SetColumnSpan(Me.BtnSendAnon, 2)
        resources.ApplyResources(Me.BtnSendAnon, "BtnSendAnon")
        Me.BtnSendAnon.Name = "BtnSendAnon"
        Me.BtnSendAnon.UseVisualStyleBackColor = True
        '
        'FrmError
        '
        Me.AcceptButton = Me.BtnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.PicImage)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmError"
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PicImage As PictureBox
    Friend WithEvents LblExplain1 As Label
    Friend WithEvents LblMessage As Label
    Friend WithEvents LblExplain2 As Label
    Friend WithEvents LblExplain4 As Label
    Friend WithEvents BtnSend As Button
    Friend WithEvents BtnOk As Button
    Friend WithEvents LblExplain3 As Label
    Friend WithEvents TxtStack As RichTextBox
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents BtnSendAnon As Button
End Class
