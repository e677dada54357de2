<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmFieldMergeBrowser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFieldMergeBrowser))
        Me.LblDesc = New System.Windows.Forms.Label()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LstExports = New System.Windows.Forms.ListView()
        Me.ClnName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnDesc = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnOutputType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImgListviewScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainNew = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainEdit = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainExport = New System.Windows.Forms.ToolStripButton()
        Me.ImgListview = New System.Windows.Forms.ImageList(Me.components)
        Me.StaMain = New System.Windows.Forms.StatusStrip()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TlbMain.SuspendLayout()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblDesc
        '
        resources.ApplyResources(Me.LblDesc, "LblDesc")
        Me.LblDesc.Name = "LblDesc"
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LstExports)
        Me.GroupBox1.Controls.Add(Me.TlbMain)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'LstExports
        '
        Me.LstExports.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnName, Me.ClnDesc, Me.ClnOutputType})
        resources.ApplyResources(Me.LstExports, "LstExports")
        Me.LstExports.FullRowSelect = True
        Me.LstExports.GridLines = True
        Me.LstExports.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstExports.MultiSelect = False
        Me.LstExports.Name = "LstExports"
        Me.LstExports.SmallImageList = Me.ImgListviewScaled
        Me.LstExports.UseCompatibleStateImageBehavior = False
        Me.LstExports.View = System.Windows.Forms.View.Details
        '
        'ClnName
        '
        resources.ApplyResources(Me.ClnName, "ClnName")
        '
        'ClnDesc
        '
        resources.ApplyResources(Me.ClnDesc, "ClnDesc")
        '
        'ClnOutputType
        '
        resources.ApplyResources(Me.ClnOutputType, "ClnOutputType")
        '
        'ImgListviewScaled
        '
        Me.ImgListviewScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImgListviewScaled, "ImgListviewScaled")
        Me.ImgListviewScaled.TransparentColor = System.Drawing.Color.Transparent
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainNew, Me.TlbMainSep1, Me.TlbMainEdit, Me.TlbMainDelete, Me.TlbMainSep2, Me.TlbMainExport})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainNew
        '
        Me.TlbMainNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainNew, "TlbMainNew")
        Me.TlbMainNew.Name = "TlbMainNew"
        '
        'TlbMainSep1
        '
        Me.TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
        '
        'TlbMainEdit
        '
        Me.TlbMainEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainEdit, "TlbMainEdit")
        Me.TlbMainEdit.Name = "TlbMainEdit"
        '
        'TlbMainDelete
        '
        Me.TlbMainDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainDelete, "TlbMainDelete")
        Me.TlbMainDelete.Name = "TlbMainDelete"
        '
        'TlbMainSep2
        '
        Me.TlbMainSep2.Name = "TlbMainSep2"
        resources.ApplyResources(Me.TlbMainSep2, "TlbMainSep2")
        '
        'TlbMainExport
        '
        Me.TlbMainExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainExport, "TlbMainExport")
        Me.TlbMainExport.Name = "TlbMainExport"
        '
        'ImgListview
        '
        Me.ImgListview.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImgListview, "ImgListview")
        Me.ImgListview.TransparentColor = System.Drawing.Color.Transparent
        '
        'StaMain
        '
        Me.StaMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        resources.ApplyResources(Me.StaMain, "StaMain")
        Me.StaMain.Name = "StaMain"
        Me.StaMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.FlpButtons, 0, 2)
        Me.TlpMain.Controls.Add(Me.LblDesc, 0, 0)
        Me.TlpMain.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'FrmFieldMergeBrowser
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.StaMain)
        Me.Controls.Add(Me.PicImage)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "FrmFieldMergeBrowser"
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PicImage As PictureBox
    Friend WithEvents LblDesc As Label
    Friend WithEvents BtnCancel As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents LstExports As ListView
    Friend WithEvents ClnName As ColumnHeader
    Friend WithEvents ClnDesc As ColumnHeader
    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainNew As ToolStripButton
    Friend WithEvents TlbMainDelete As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainEdit As ToolStripButton
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainExport As ToolStripButton
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents ImgListviewScaled As ImageList
    Friend WithEvents ImgListview As ImageList
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents FlpButtons As FlowLayoutPanel
    Friend WithEvents ClnOutputType As ColumnHeader
End Class
