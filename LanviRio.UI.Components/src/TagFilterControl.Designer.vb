<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TagFilterControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TagFilterControl))
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainRefresh = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainOperator = New System.Windows.Forms.ToolStripComboBox()
        Me.TlbMainExecuteMultipleSearch = New System.Windows.Forms.ToolStripButton()
        Me.LstTags = New System.Windows.Forms.ListView()
        Me.ClnTag = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImgTagsScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgTags = New System.Windows.Forms.ImageList(Me.components)
        Me.TxtSearch = New System.Windows.Forms.TextBox()
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainRefresh, Me.TlbMainSep1, Me.TlbMainOperator, Me.TlbMainExecuteMultipleSearch})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainRefresh
        '
        Me.TlbMainRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainRefresh, "TlbMainRefresh")
        Me.TlbMainRefresh.Name = "TlbMainRefresh"
        '
        'TlbMainSep1
        '
        Me.TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
        '
        'TlbMainOperator
        '
        Me.TlbMainOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.TlbMainOperator, "TlbMainOperator")
        Me.TlbMainOperator.Name = "TlbMainOperator"
        '
        'TlbMainExecuteMultipleSearch
        '
        Me.TlbMainExecuteMultipleSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainExecuteMultipleSearch, "TlbMainExecuteMultipleSearch")
        Me.TlbMainExecuteMultipleSearch.Name = "TlbMainExecuteMultipleSearch"
        '
        'LstTags
        '
        Me.LstTags.CheckBoxes = True
        Me.LstTags.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnTag})
        resources.ApplyResources(Me.LstTags, "LstTags")
        Me.LstTags.FullRowSelect = True
        Me.LstTags.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstTags.MultiSelect = False
        Me.LstTags.Name = "LstTags"
        Me.LstTags.SmallImageList = Me.ImgTagsScaled
        Me.LstTags.UseCompatibleStateImageBehavior = False
        Me.LstTags.View = System.Windows.Forms.View.Details
        '
        'ClnTag
        '
        resources.ApplyResources(Me.ClnTag, "ClnTag")
        '
        'ImgTagsScaled
        '
        Me.ImgTagsScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgTagsScaled.ImageStream = CType(resources.GetObject("ImgTagsScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTagsScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTagsScaled.Images.SetKeyName(0, "tag_blue.png")
        '
        'ImgTags
        '
        Me.ImgTags.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgTags.ImageStream = CType(resources.GetObject("ImgTags.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTags.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTags.Images.SetKeyName(0, "tag_blue.png")
        '
        'TxtSearch
        '
        resources.ApplyResources(Me.TxtSearch, "TxtSearch")
        Me.TxtSearch.Name = "TxtSearch"
        '
        'TagFilterControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LstTags)
        Me.Controls.Add(Me.TxtSearch)
        Me.Controls.Add(Me.TlbMain)
        Me.Name = "TagFilterControl"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents LstTags As ListView
    Friend WithEvents TxtSearch As TextBox
    Friend WithEvents TlbMainRefresh As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainOperator As ToolStripComboBox
    Friend WithEvents TlbMainExecuteMultipleSearch As ToolStripButton
    Friend WithEvents ClnTag As ColumnHeader
    Friend WithEvents ImgTags As ImageList
    Friend WithEvents ImgTagsScaled As ImageList
End Class
