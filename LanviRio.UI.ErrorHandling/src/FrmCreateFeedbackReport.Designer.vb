<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCreateFeedbackReport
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
        Dim resources As Global.System.ComponentModel.ComponentResourceManager = New Global.System.ComponentModel.ComponentResourceManager(GetType(FrmCreateFeedbackReport))
        PicImage = New PictureBox()
        LblName = New Label()
        LblEmail = New Label()
        TxtName = New TextBox()
        TxtEmail = New TextBox()
        TxtExtra = New TextBox()
        LblExtra = New Label()
        BtnCancel = New Button()
        BtnSend = New Button()
        TlpMain = New TableLayoutPanel()
        FlpButtons = New FlowLayoutPanel()
        LblExplain = New Label()
        CType(PicImage, ComponentModel.ISupportInitialize).BeginInit()
        TlpMain.SuspendLayout()
        FlpButtons.SuspendLayout()
        SuspendLayout()
        ' 
        ' PicImage
        ' 
        resources.ApplyResources(PicImage, "PicImage")
        PicImage.Name = "PicImage"
        PicImage.TabStop = False
        ' 
        ' LblName
        ' 
        resources.ApplyResources(LblName, "LblName")
        LblName.Name = "LblName"
        ' 
        ' LblEmail
        ' 
        resources.ApplyResources(LblEmail, "LblEmail")
        LblEmail.Name = "LblEmail"
        ' 
        ' TxtName
        ' 
        TxtName.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtName, "TxtName")
        TxtName.Name = "TxtName"
        ' 
        ' TxtEmail
        ' 
        TxtEmail.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtEmail, "TxtEmail")
        TxtEmail.Name = "TxtEmail"
        ' 
        ' TxtExtra
        ' 
        TxtExtra.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtExtra, "TxtExtra")
        TxtExtra.Name = "TxtExtra"
        ' 
        ' LblExtra
        ' 
        resources.ApplyResources(LblExtra, "LblExtra")
        LblExtra.Name = "LblExtra"
        ' 
        ' BtnCancel
        ' 
        resources.ApplyResources(BtnCancel, "BtnCancel")
        BtnCancel.DialogResult = DialogResult.Cancel
        BtnCancel.Name = "BtnCancel"
        BtnCancel.UseVisualStyleBackColor = True
        ' 
        ' BtnSend
        ' 
        resources.ApplyResources(BtnSend, "BtnSend")
        BtnSend.Name = "BtnSend"
        BtnSend.UseVisualStyleBackColor = True
        ' 
        ' TlpMain
        ' 
        resources.ApplyResources(TlpMain, "TlpMain")
        TlpMain.Controls.Add(FlpButtons, 1, 4)
        TlpMain.Controls.Add(LblExplain, 0, 0)
        TlpMain.Controls.Add(LblName, 0, 1)
        TlpMain.Controls.Add(LblEmail, 0, 2)
        TlpMain.Controls.Add(TxtExtra, 1, 3)
        TlpMain.Controls.Add(LblExtra, 0, 3)
        TlpMain.Controls.Add(TxtEmail, 1, 2)
        TlpMain.Controls.Add(TxtName, 1, 1)
        TlpMain.Name = "TlpMain"
        ' 
        ' FlpButtons
        ' 
        resources.ApplyResources(FlpButtons, "FlpButtons")
        FlpButtons.Controls.Add(BtnCancel)
        FlpButtons.Controls.Add(BtnSend)
        FlpButtons.Name = "FlpButtons"
        ' 
        ' LblExplain
        ' 
        resources.ApplyResources(LblExplain, "LblExplain")
        TlpMain.SetColumnSpan(LblExplain, 2)
        LblExplain.Name = "LblExplain"
        ' 
        ' FrmCreateFeedbackReport
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = BtnCancel
        Controls.Add(TlpMain)
        Controls.Add(PicImage)
        KeyPreview = True
        MaximizeBox = False
        Name = "FrmCreateFeedbackReport"
        CType(PicImage, ComponentModel.ISupportInitialize).EndInit()
        TlpMain.ResumeLayout(False)
        TlpMain.PerformLayout()
        FlpButtons.ResumeLayout(False)
        FlpButtons.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents PicImage As PictureBox
    Friend WithEvents LblName As Label
    Friend WithEvents LblEmail As Label
    Friend WithEvents TxtName As TextBox
    Friend WithEvents TxtEmail As TextBox
    Friend WithEvents TxtExtra As TextBox
    Friend WithEvents LblExtra As Label
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnSend As Button
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents LblExplain As Label
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
