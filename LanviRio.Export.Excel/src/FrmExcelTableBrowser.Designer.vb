<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExcelTableBrowser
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmExcelTableBrowser))
        Me.LblDesc = New System.Windows.Forms.Label
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.PicImage = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LstExports = New System.Windows.Forms.ListView
        Me.ClnName = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ClnDesc = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ClnColumns = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ImgListviewScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain = New System.Windows.Forms.ToolStrip
        Me.TlbMainNew = New System.Windows.Forms.ToolStripButton
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.TlbMainEdit = New System.Windows.Forms.ToolStripButton
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.TlbMainExport = New System.Windows.Forms.ToolStripButton
        Me.ImgListview = New System.Windows.Forms.ImageList(Me.components)
        Me.StaMain = New System.Windows.Forms.StatusStrip
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel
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
        Me.LstExports.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnName, Me.ClnDesc, Me.ClnColumns})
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
        'ClnColumns
        '
        resources.ApplyResources(Me.ClnColumns, "ClnColumns")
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
        'FrmExcelTableBrowser
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.StaMain)
        Me.Controls.Add(Me.PicImage)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "FrmExcelTableBrowser"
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
    Friend WithEvents PicImage As System.Windows.Forms.PictureBox
    Friend WithEvents LblDesc As System.Windows.Forms.Label
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LstExports As System.Windows.Forms.ListView
    Friend WithEvents ClnName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClnDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents TlbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbMainNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents StaMain As System.Windows.Forms.StatusStrip
    Friend WithEvents ImgListviewScaled As System.Windows.Forms.ImageList
    Friend WithEvents ImgListview As System.Windows.Forms.ImageList
    Friend WithEvents TlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlpButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ClnColumns As System.Windows.Forms.ColumnHeader
End Class
