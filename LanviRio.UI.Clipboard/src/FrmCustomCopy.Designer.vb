<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCustomCopy
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCustomCopy))
        PicImg = New PictureBox()
        LblDesc = New Label()
        PanFields = New Panel()
        LstFields = New CheckedListBox()
        TlbFields = New ToolStrip()
        TlbFieldsSelectAll = New ToolStripButton()
        TlbFieldsDeselectAll = New ToolStripButton()
        BtnOk = New Button()
        BtnCancel = New Button()
        TlpMain = New TableLayoutPanel()
        FlpButtons = New FlowLayoutPanel()
        CType(PicImg, ComponentModel.ISupportInitialize).BeginInit()
        PanFields.SuspendLayout()
        TlbFields.SuspendLayout()
        TlpMain.SuspendLayout()
        FlpButtons.SuspendLayout()
        SuspendLayout()
        ' 
        ' PicImg
        ' 
        resources.ApplyResources(PicImg, "PicImg")
        PicImg.Name = "PicImg"
        PicImg.TabStop = False
        ' 
        ' LblDesc
        ' 
        resources.ApplyResources(LblDesc, "LblDesc")
        LblDesc.Name = "LblDesc"
        ' 
        ' PanFields
        ' 
        resources.ApplyResources(PanFields, "PanFields")
        PanFields.Controls.Add(LstFields)
        PanFields.Controls.Add(TlbFields)
        PanFields.Name = "PanFields"
        ' 
        ' LstFields
        ' 
        LstFields.CheckOnClick = True
        resources.ApplyResources(LstFields, "LstFields")
        LstFields.FormattingEnabled = True
        LstFields.Name = "LstFields"
        ' 
        ' TlbFields
        ' 
        TlbFields.GripStyle = ToolStripGripStyle.Hidden
        TlbFields.ImageScalingSize = New Size(20, 20)
        TlbFields.Items.AddRange(New ToolStripItem() {TlbFieldsSelectAll, TlbFieldsDeselectAll})
        resources.ApplyResources(TlbFields, "TlbFields")
        TlbFields.Name = "TlbFields"
        ' 
        ' TlbFieldsSelectAll
        ' 
        resources.ApplyResources(TlbFieldsSelectAll, "TlbFieldsSelectAll")
        TlbFieldsSelectAll.Name = "TlbFieldsSelectAll"
        ' 
        ' TlbFieldsDeselectAll
        ' 
        resources.ApplyResources(TlbFieldsDeselectAll, "TlbFieldsDeselectAll")
        TlbFieldsDeselectAll.Name = "TlbFieldsDeselectAll"
        ' 
        ' BtnOk
        ' 
        resources.ApplyResources(BtnOk, "BtnOk")
        BtnOk.Name = "BtnOk"
        BtnOk.UseVisualStyleBackColor = True
        ' 
        ' BtnCancel
        ' 
        resources.ApplyResources(BtnCancel, "BtnCancel")
        BtnCancel.DialogResult = DialogResult.Cancel
        BtnCancel.Name = "BtnCancel"
        BtnCancel.UseVisualStyleBackColor = True
        ' 
        ' TlpMain
        ' 
        resources.ApplyResources(TlpMain, "TlpMain")
        TlpMain.Controls.Add(FlpButtons, 0, 2)
        TlpMain.Controls.Add(LblDesc, 0, 0)
        TlpMain.Controls.Add(PanFields, 0, 1)
        TlpMain.Name = "TlpMain"
        ' 
        ' FlpButtons
        ' 
        resources.ApplyResources(FlpButtons, "FlpButtons")
        FlpButtons.Controls.Add(BtnCancel)
        FlpButtons.Controls.Add(BtnOk)
        FlpButtons.Name = "FlpButtons"
        ' 
        ' FrmCustomCopy
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(TlpMain)
        Controls.Add(PicImg)
        KeyPreview = True
        Name = "FrmCustomCopy"
        CType(PicImg, ComponentModel.ISupportInitialize).EndInit()
        PanFields.ResumeLayout(False)
        PanFields.PerformLayout()
        TlbFields.ResumeLayout(False)
        TlbFields.PerformLayout()
        TlpMain.ResumeLayout(False)
        TlpMain.PerformLayout()
        FlpButtons.ResumeLayout(False)
        FlpButtons.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents PicImg As PictureBox
    Friend WithEvents LblDesc As Label
    Friend WithEvents PanFields As Panel
    Friend WithEvents TlbFields As ToolStrip
    Friend WithEvents TlbFieldsSelectAll As ToolStripButton
    Friend WithEvents TlbFieldsDeselectAll As ToolStripButton
    Friend WithEvents LstFields As CheckedListBox
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
