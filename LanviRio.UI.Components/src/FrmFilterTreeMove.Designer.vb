<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFilterTreeMove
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFilterTreeMove))
        PicImage = New PictureBox()
        LblDescription = New Label()
        BtnOk = New Button()
        BtnCancel = New Button()
        LblSelectNewParent = New Label()
        TxtCurrentParentName = New TextBox()
        TxtNodeName = New TextBox()
        LblCurrentParentName = New Label()
        LblName = New Label()
        TlpMove = New TableLayoutPanel()
        FlpButtons = New FlowLayoutPanel()
        LblNewParentName = New Label()
        TxtNewParentName = New TextBox()
        CntFilterTreeNewParent = New FilterTreeDirectoryOnly()
        StaMain = New StatusStrip()
        StaMainSep = New ToolStripStatusLabel()
        StaMainIsDirty = New ToolStripStatusLabel()
        CType(PicImage, ComponentModel.ISupportInitialize).BeginInit()
        TlpMove.SuspendLayout()
        FlpButtons.SuspendLayout()
        StaMain.SuspendLayout()
        SuspendLayout()
        ' 
        ' PicImage
        ' 
        resources.ApplyResources(PicImage, "PicImage")
        PicImage.Name = "PicImage"
        PicImage.TabStop = False
        ' 
        ' LblDescription
        ' 
        resources.ApplyResources(LblDescription, "LblDescription")
        TlpMove.SetColumnSpan(LblDescription, 2)
        LblDescription.Name = "LblDescription"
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
        BtnCancel.Name = "BtnCancel"
        BtnCancel.UseVisualStyleBackColor = True
        ' 
        ' LblSelectNewParent
        ' 
        resources.ApplyResources(LblSelectNewParent, "LblSelectNewParent")
        LblSelectNewParent.Name = "LblSelectNewParent"
        ' 
        ' TxtCurrentParentName
        ' 
        TxtCurrentParentName.BackColor = SystemColors.Control
        TxtCurrentParentName.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtCurrentParentName, "TxtCurrentParentName")
        TxtCurrentParentName.Name = "TxtCurrentParentName"
        TxtCurrentParentName.ReadOnly = True
        ' 
        ' TxtNodeName
        ' 
        TxtNodeName.BackColor = SystemColors.Control
        TxtNodeName.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtNodeName, "TxtNodeName")
        TxtNodeName.Name = "TxtNodeName"
        TxtNodeName.ReadOnly = True
        ' 
        ' LblCurrentParentName
        ' 
        resources.ApplyResources(LblCurrentParentName, "LblCurrentParentName")
        LblCurrentParentName.Name = "LblCurrentParentName"
        ' 
        ' LblName
        ' 
        resources.ApplyResources(LblName, "LblName")
        LblName.Name = "LblName"
        ' 
        ' TlpMove
        ' 
        resources.ApplyResources(TlpMove, "TlpMove")
        TlpMove.Controls.Add(FlpButtons, 0, 5)
        TlpMove.Controls.Add(LblName, 0, 1)
        TlpMove.Controls.Add(LblCurrentParentName, 0, 2)
        TlpMove.Controls.Add(TxtNodeName, 1, 1)
        TlpMove.Controls.Add(TxtCurrentParentName, 1, 2)
        TlpMove.Controls.Add(LblDescription, 0, 0)
        TlpMove.Controls.Add(LblSelectNewParent, 0, 4)
        TlpMove.Controls.Add(LblNewParentName, 0, 3)
        TlpMove.Controls.Add(TxtNewParentName, 1, 3)
        TlpMove.Controls.Add(CntFilterTreeNewParent, 1, 4)
        TlpMove.Name = "TlpMove"
        ' 
        ' FlpButtons
        ' 
        resources.ApplyResources(FlpButtons, "FlpButtons")
        TlpMove.SetColumnSpan(FlpButtons, 2)
        FlpButtons.Controls.Add(BtnCancel)
        FlpButtons.Controls.Add(BtnOk)
        FlpButtons.Name = "FlpButtons"
        ' 
        ' LblNewParentName
        ' 
        resources.ApplyResources(LblNewParentName, "LblNewParentName")
        LblNewParentName.Name = "LblNewParentName"
        ' 
        ' TxtNewParentName
        ' 
        TxtNewParentName.BackColor = SystemColors.Control
        TxtNewParentName.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtNewParentName, "TxtNewParentName")
        TxtNewParentName.Name = "TxtNewParentName"
        TxtNewParentName.ReadOnly = True
        ' 
        ' CntFilterTreeNewParent
        ' 
        resources.ApplyResources(CntFilterTreeNewParent, "CntFilterTreeNewParent")
        CntFilterTreeNewParent.Manifest = Nothing
        CntFilterTreeNewParent.MoveFilterNodeId = 0
        CntFilterTreeNewParent.Name = "CntFilterTreeNewParent"
        ' 
        ' StaMain
        ' 
        StaMain.ImageScalingSize = New Size(20, 20)
        StaMain.Items.AddRange(New ToolStripItem() {StaMainSep, StaMainIsDirty})
        resources.ApplyResources(StaMain, "StaMain")
        StaMain.Name = "StaMain"
        StaMain.RenderMode = ToolStripRenderMode.ManagerRenderMode
        StaMain.SizingGrip = False
        ' 
        ' StaMainSep
        ' 
        StaMainSep.Name = "StaMainSep"
        resources.ApplyResources(StaMainSep, "StaMainSep")
        StaMainSep.Spring = True
        ' 
        ' StaMainIsDirty
        ' 
        resources.ApplyResources(StaMainIsDirty, "StaMainIsDirty")
        StaMainIsDirty.Name = "StaMainIsDirty"
        ' 
        ' FrmFilterTreeMove
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(StaMain)
        Controls.Add(TlpMove)
        Controls.Add(PicImage)
        KeyPreview = True
        Name = "FrmFilterTreeMove"
        CType(PicImage, ComponentModel.ISupportInitialize).EndInit()
        TlpMove.ResumeLayout(False)
        TlpMove.PerformLayout()
        FlpButtons.ResumeLayout(False)
        FlpButtons.PerformLayout()
        StaMain.ResumeLayout(False)
        StaMain.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents PicImage As PictureBox
    Friend WithEvents LblDescription As Label
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents LblSelectNewParent As Label
    Friend WithEvents TxtCurrentParentName As TextBox
    Friend WithEvents TxtNodeName As TextBox
    Friend WithEvents LblCurrentParentName As Label
    Friend WithEvents LblName As Label
    Friend WithEvents TlpMove As TableLayoutPanel
    Friend WithEvents LblNewParentName As Label
    Friend WithEvents TxtNewParentName As TextBox
    Friend WithEvents CntFilterTreeNewParent As FilterTreeDirectoryOnly
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents StaMainSep As ToolStripStatusLabel
    Friend WithEvents StaMainIsDirty As ToolStripStatusLabel
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
