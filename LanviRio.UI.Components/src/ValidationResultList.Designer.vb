<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValidationResultList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing AndAlso RowIcons IsNot Nothing Then Array.ForEach(RowIcons, Sub(icon) icon.Dispose())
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValidationResultList))
        Dim DataSourceColumnBinder3 As XPTable.Models.DataSourceColumnBinder = New XPTable.Models.DataSourceColumnBinder()
        Dim DragDropRenderer2 As XPTable.Renderers.DragDropRenderer = New XPTable.Renderers.DragDropRenderer()
        Me.ImgImages = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainErrors = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainWarnings = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainMessages = New System.Windows.Forms.ToolStripButton()
        Me.LstResults = New LanviRio.UI.EntityTable.XPTableEx()
        Me.CntColumnModel = New XPTable.Models.ColumnModel()
        Me.ClnImage = New XPTable.Models.ImageColumn()
        Me.ClnModule = New XPTable.Models.TextColumn()
        Me.ClnDesc = New XPTable.Models.TextColumn()
        Me.ClnObject = New XPTable.Models.TextColumn()
        Me.ClnViewEx = New XPTable.Models.ButtonColumn()
        Me.CntTableModel = New XPTable.Models.TableModel()
        Me.ImgImagesScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain.SuspendLayout()
        CType(Me.LstResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImgImages
        '
        Me.ImgImages.ImageStream = CType(resources.GetObject("ImgImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgImages.Images.SetKeyName(0, "cross_circle.png")
        Me.ImgImages.Images.SetKeyName(1, "error.png")
        Me.ImgImages.Images.SetKeyName(2, "information.png")
        '
        'TlbMain
        '
        Me.TlbMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainErrors, Me.TlbMainWarnings, Me.TlbMainMessages})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainErrors
        '
        Me.TlbMainErrors.CheckOnClick = True
        resources.ApplyResources(Me.TlbMainErrors, "TlbMainErrors")
        Me.TlbMainErrors.Name = "TlbMainErrors"
        '
        'TlbMainWarnings
        '
        Me.TlbMainWarnings.CheckOnClick = True
        resources.ApplyResources(Me.TlbMainWarnings, "TlbMainWarnings")
        Me.TlbMainWarnings.Name = "TlbMainWarnings"
        '
        'TlbMainMessages
        '
        Me.TlbMainMessages.CheckOnClick = True
        resources.ApplyResources(Me.TlbMainMessages, "TlbMainMessages")
        Me.TlbMainMessages.Name = "TlbMainMessages"
        '
        'LstResults
        '
        Me.LstResults.BorderColor = System.Drawing.Color.Black
        Me.LstResults.ColumnModel = Me.CntColumnModel
        Me.LstResults.DataMember = Nothing
        Me.LstResults.DataSourceColumnBinder = DataSourceColumnBinder3
        resources.ApplyResources(Me.LstResults, "LstResults")
        DragDropRenderer2.ForeColor = System.Drawing.Color.Red
        Me.LstResults.DragDropRenderer = DragDropRenderer2
        Me.LstResults.FullRowSelect = True
        Me.LstResults.GridLines = XPTable.Models.GridLines.Both
        Me.LstResults.GridLinesContrainedToData = False
        Me.LstResults.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstResults.Name = "LstResults"
        Me.LstResults.TableModel = Me.CntTableModel
        Me.LstResults.UnfocusedBorderColor = System.Drawing.Color.Black
        '
        'CntColumnModel
        '
        Me.CntColumnModel.Columns.AddRange(New XPTable.Models.Column() {Me.ClnImage, Me.ClnModule, Me.ClnDesc, Me.ClnObject, Me.ClnViewEx})
        '
        'ClnImage
        '
        Me.ClnImage.IsTextTrimmed = False
        resources.ApplyResources(Me.ClnImage, "ClnImage")
        '
        'ClnModule
        '
        Me.ClnModule.Editable = False
        Me.ClnModule.IsTextTrimmed = False
        Me.ClnModule.Sortable = False
        resources.ApplyResources(Me.ClnModule, "ClnModule")
        '
        'ClnDesc
        '
        Me.ClnDesc.Editable = False
        Me.ClnDesc.IsTextTrimmed = False
        Me.ClnDesc.Sortable = False
        resources.ApplyResources(Me.ClnDesc, "ClnDesc")
        '
        'ClnObject
        '
        Me.ClnObject.Editable = False
        Me.ClnObject.IsTextTrimmed = False
        Me.ClnObject.Sortable = False
        resources.ApplyResources(Me.ClnObject, "ClnObject")
        '
        'ClnViewEx
        '
        Me.ClnViewEx.Editable = True
        Me.ClnViewEx.IsTextTrimmed = False
        Me.ClnViewEx.Sortable = False
        resources.ApplyResources(Me.ClnViewEx, "ClnViewEx")
        '
        'ImgImagesScaled
        '
        Me.ImgImagesScaled.ImageStream = CType(resources.GetObject("ImgImagesScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgImagesScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgImagesScaled.Images.SetKeyName(0, "cross_circle.png")
        Me.ImgImagesScaled.Images.SetKeyName(1, "error.png")
        Me.ImgImagesScaled.Images.SetKeyName(2, "information.png")
        '
        'ValidationResultList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LstResults)
        Me.Controls.Add(Me.TlbMain)
        Me.Name = "ValidationResultList"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        CType(Me.LstResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TlbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents ImgImages As System.Windows.Forms.ImageList
    Friend WithEvents TlbMainErrors As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainWarnings As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlbMainMessages As System.Windows.Forms.ToolStripButton
    Friend WithEvents LstResults As LanviRio.UI.EntityTable.XPTableEx
    Friend WithEvents CntColumnModel As XPTable.Models.ColumnModel
    Friend WithEvents CntTableModel As XPTable.Models.TableModel
    Friend WithEvents ClnModule As XPTable.Models.TextColumn
    Friend WithEvents ClnDesc As XPTable.Models.TextColumn
    Friend WithEvents ClnObject As XPTable.Models.TextColumn
    Friend WithEvents ClnViewEx As XPTable.Models.ButtonColumn
    Friend WithEvents ClnImage As XPTable.Models.ImageColumn
    Friend WithEvents ImgImagesScaled As System.Windows.Forms.ImageList

End Class
