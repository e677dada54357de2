Partial Class PanEntity
    Inherits PanBase

    ''' <summary>
    ''' Releases the references held by the panel and disposes the context menus.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
            _Manifest = Nothing
            _EntityType = Nothing
            Me._EntityFormManager = Nothing
            _Filter = Nothing
            _AppearanceInfo = Nothing
            Me.cachedEntities = Nothing
            Me.printContextMenu.Dispose()
            Me.exportContextMenu.Dispose()
            Me.actionsContextMenu.Dispose()
            Me.tagsContextMenu.Dispose()
            Me.clipboardContextMenu.Dispose()
            Me.printContextMenu = Nothing
            Me.exportContextMenu = Nothing
            Me.actionsContextMenu = Nothing
            Me.tagsContextMenu = Nothing
            Me.clipboardContextMenu = Nothing
        End If
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents StaMain As System.Windows.Forms.StatusStrip
    Friend WithEvents StaMainSep As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StaMainTimeLoaded As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CmsEntityHeader As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CmsEntityHeaderShowConditions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsEntitySingle As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CmsEntitySingleOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsEntitySingleSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmsEntitySingleDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsEntityMultiple As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CmsEntityMultipleOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsEntityMultipleSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmsEntityMultipleDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StaMainTotalSelected As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LstEntities As LanviRio.UI.EntityTable.EntityTable.DynamicEntityTable
    Friend WithEvents CmsEntitySingleSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmsEntitySingleExport As Components.Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsEntityMultipleSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmsEntityMultipleExport As Components.Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsEntityMultiplePrint As Components.Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsEntitySinglePrint As Components.Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsEntitySingleActions As Components.Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsEntityMultipleAction As Components.Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsEntitySingleSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmsEntitySingleTags As Components.Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsEntityMultipleTags As Components.Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsEntityMultipleSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StaMainResultTooLarge As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CmsEntitySingleClipboard As Components.Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsEntitySingleSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmsEntityMultipleClipboard As Components.Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsEntityMultipleSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StaMainIsTimeDependant As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PrgProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents CmsEntityColumnHeader As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CmsEntityColumnHeaderEditColumns As System.Windows.Forms.ToolStripMenuItem

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PanEntity))
        Dim DataSourceColumnBinder1 As XPTable.Models.DataSourceColumnBinder = New XPTable.Models.DataSourceColumnBinder()
        Dim DragDropRenderer1 As XPTable.Renderers.DragDropRenderer = New XPTable.Renderers.DragDropRenderer()
        Me.CmsEntityMultiple = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsEntityMultipleOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsEntityMultipleSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsEntityMultipleDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsEntityMultipleSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsEntityMultipleTags = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsEntityMultipleSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsEntityMultipleExport = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsEntityMultiplePrint = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsEntityMultipleClipboard = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsEntityMultipleSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsEntityMultipleAction = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsEntitySingle = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsEntitySingleOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsEntitySingleSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsEntitySingleDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsEntitySingleSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsEntitySingleTags = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsEntitySingleSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsEntitySingleExport = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsEntitySinglePrint = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsEntitySingleClipboard = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsEntitySingleSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsEntitySingleActions = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.StaMain = New System.Windows.Forms.StatusStrip()
        Me.StaMainResultTooLarge = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainSep = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainIsTimeDependant = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainTotalSelected = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainTimeLoaded = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CmsEntityHeader = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsEntityHeaderShowConditions = New System.Windows.Forms.ToolStripMenuItem()
        Me.LstEntities = New LanviRio.UI.EntityTable.EntityTable.DynamicEntityTable()
        Me.CmsEntityColumnHeader = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsEntityColumnHeaderEditColumns = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrgProgress = New System.Windows.Forms.ProgressBar()
        Me.CmsEntityMultiple.SuspendLayout()
        Me.CmsEntitySingle.SuspendLayout()
        Me.StaMain.SuspendLayout()
        Me.CmsEntityHeader.SuspendLayout()
        CType(Me.LstEntities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CmsEntityColumnHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmsEntityMultiple
        '
        Me.CmsEntityMultiple.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsEntityMultiple.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsEntityMultipleOpen, Me.CmsEntityMultipleSep1, Me.CmsEntityMultipleDelete, Me.CmsEntityMultipleSep2, Me.CmsEntityMultipleTags, Me.CmsEntityMultipleSep3, Me.CmsEntityMultipleExport, Me.CmsEntityMultiplePrint, Me.CmsEntityMultipleClipboard, Me.CmsEntityMultipleSep5, Me.CmsEntityMultipleAction})
        Me.CmsEntityMultiple.Name = "CmsEntitySingle"
        resources.ApplyResources(Me.CmsEntityMultiple, "CmsEntityMultiple")
        '
        'CmsEntityMultipleOpen
        '
        resources.ApplyResources(Me.CmsEntityMultipleOpen, "CmsEntityMultipleOpen")
        Me.CmsEntityMultipleOpen.Name = "CmsEntityMultipleOpen"
        '
        'CmsEntityMultipleSep1
        '
        Me.CmsEntityMultipleSep1.Name = "CmsEntityMultipleSep1"
        resources.ApplyResources(Me.CmsEntityMultipleSep1, "CmsEntityMultipleSep1")
        '
        'CmsEntityMultipleDelete
        '
        resources.ApplyResources(Me.CmsEntityMultipleDelete, "CmsEntityMultipleDelete")
        Me.CmsEntityMultipleDelete.Name = "CmsEntityMultipleDelete"
        '
        'CmsEntityMultipleSep2
        '
        Me.CmsEntityMultipleSep2.Name = "CmsEntityMultipleSep2"
        resources.ApplyResources(Me.CmsEntityMultipleSep2, "CmsEntityMultipleSep2")
        '
        'CmsEntityMultipleTags
        '
        resources.ApplyResources(Me.CmsEntityMultipleTags, "CmsEntityMultipleTags")
        Me.CmsEntityMultipleTags.Name = "CmsEntityMultipleTags"
        '
        'CmsEntityMultipleSep3
        '
        Me.CmsEntityMultipleSep3.Name = "CmsEntityMultipleSep3"
        resources.ApplyResources(Me.CmsEntityMultipleSep3, "CmsEntityMultipleSep3")
        '
        'CmsEntityMultipleExport
        '
        resources.ApplyResources(Me.CmsEntityMultipleExport, "CmsEntityMultipleExport")
        Me.CmsEntityMultipleExport.Name = "CmsEntityMultipleExport"
        '
        'CmsEntityMultiplePrint
        '
        resources.ApplyResources(Me.CmsEntityMultiplePrint, "CmsEntityMultiplePrint")
        Me.CmsEntityMultiplePrint.Name = "CmsEntityMultiplePrint"
        '
        'CmsEntityMultipleClipboard
        '
        resources.ApplyResources(Me.CmsEntityMultipleClipboard, "CmsEntityMultipleClipboard")
        Me.CmsEntityMultipleClipboard.Name = "CmsEntityMultipleClipboard"
        '
        'CmsEntityMultipleSep5
        '
        Me.CmsEntityMultipleSep5.Name = "CmsEntityMultipleSep5"
        resources.ApplyResources(Me.CmsEntityMultipleSep5, "CmsEntityMultipleSep5")
        '
        'CmsEntityMultipleAction
        '
        resources.ApplyResources(Me.CmsEntityMultipleAction, "CmsEntityMultipleAction")
        Me.CmsEntityMultipleAction.Name = "CmsEntityMultipleAction"
        '
        'CmsEntitySingle
        '
        Me.CmsEntitySingle.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsEntitySingle.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsEntitySingleOpen, Me.CmsEntitySingleSep1, Me.CmsEntitySingleDelete, Me.CmsEntitySingleSep2, Me.CmsEntitySingleTags, Me.CmsEntitySingleSep3, Me.CmsEntitySingleExport, Me.CmsEntitySinglePrint, Me.CmsEntitySingleClipboard, Me.CmsEntitySingleSep5, Me.CmsEntitySingleActions})
        Me.CmsEntitySingle.Name = "CmsEntitySingle"
        resources.ApplyResources(Me.CmsEntitySingle, "CmsEntitySingle")
        '
        'CmsEntitySingleOpen
        '
        resources.ApplyResources(Me.CmsEntitySingleOpen, "CmsEntitySingleOpen")
        Me.CmsEntitySingleOpen.Name = "CmsEntitySingleOpen"
        '
        'CmsEntitySingleSep1
        '
        Me.CmsEntitySingleSep1.Name = "CmsEntitySingleSep1"
        resources.ApplyResources(Me.CmsEntitySingleSep1, "CmsEntitySingleSep1")
        '
        'CmsEntitySingleDelete
        '
        resources.ApplyResources(Me.CmsEntitySingleDelete, "CmsEntitySingleDelete")
        Me.CmsEntitySingleDelete.Name = "CmsEntitySingleDelete"
        '
        'CmsEntitySingleSep2
        '
        Me.CmsEntitySingleSep2.Name = "CmsEntitySingleSep2"
        resources.ApplyResources(Me.CmsEntitySingleSep2, "CmsEntitySingleSep2")
        '
        'CmsEntitySingleTags
        '
        resources.ApplyResources(Me.CmsEntitySingleTags, "CmsEntitySingleTags")
        Me.CmsEntitySingleTags.Name = "CmsEntitySingleTags"
        '
        'CmsEntitySingleSep3
        '
        Me.CmsEntitySingleSep3.Name = "CmsEntitySingleSep3"
        resources.ApplyResources(Me.CmsEntitySingleSep3, "CmsEntitySingleSep3")
        '
        'CmsEntitySingleExport
        '
        resources.ApplyResources(Me.CmsEntitySingleExport, "CmsEntitySingleExport")
        Me.CmsEntitySingleExport.Name = "CmsEntitySingleExport"
        '
        'CmsEntitySinglePrint
        '
        resources.ApplyResources(Me.CmsEntitySinglePrint, "CmsEntitySinglePrint")
        Me.CmsEntitySinglePrint.Name = "CmsEntitySinglePrint"
        '
        'CmsEntitySingleClipboard
        '
        resources.ApplyResources(Me.CmsEntitySingleClipboard, "CmsEntitySingleClipboard")
        Me.CmsEntitySingleClipboard.Name = "CmsEntitySingleClipboard"
        '
        'CmsEntitySingleSep5
        '
        Me.CmsEntitySingleSep5.Name = "CmsEntitySingleSep5"
        resources.ApplyResources(Me.CmsEntitySingleSep5, "CmsEntitySingleSep5")
        '
        'CmsEntitySingleActions
        '
        resources.ApplyResources(Me.CmsEntitySingleActions, "CmsEntitySingleActions")
        Me.CmsEntitySingleActions.Name = "CmsEntitySingleActions"
        '
        'StaMain
        '
        Me.StaMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StaMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StaMainResultTooLarge, Me.StaMainSep, Me.StaMainIsTimeDependant, Me.StaMainTotalSelected, Me.StaMainTimeLoaded})
        resources.ApplyResources(Me.StaMain, "StaMain")
        Me.StaMain.Name = "StaMain"
        Me.StaMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StaMain.ShowItemToolTips = True
        Me.StaMain.SizingGrip = False
        '
        'StaMainResultTooLarge
        '
        Me.StaMainResultTooLarge.BackColor = System.Drawing.SystemColors.Info
        resources.ApplyResources(Me.StaMainResultTooLarge, "StaMainResultTooLarge")
        Me.StaMainResultTooLarge.Name = "StaMainResultTooLarge"
        '
        'StaMainSep
        '
        Me.StaMainSep.Name = "StaMainSep"
        resources.ApplyResources(Me.StaMainSep, "StaMainSep")
        Me.StaMainSep.Spring = True
        '
        'StaMainIsTimeDependant
        '
        resources.ApplyResources(Me.StaMainIsTimeDependant, "StaMainIsTimeDependant")
        Me.StaMainIsTimeDependant.Margin = New System.Windows.Forms.Padding(5, 4, 5, 2)
        Me.StaMainIsTimeDependant.Name = "StaMainIsTimeDependant"
        '
        'StaMainTotalSelected
        '
        resources.ApplyResources(Me.StaMainTotalSelected, "StaMainTotalSelected")
        Me.StaMainTotalSelected.Margin = New System.Windows.Forms.Padding(5, 4, 5, 2)
        Me.StaMainTotalSelected.Name = "StaMainTotalSelected"
        '
        'StaMainTimeLoaded
        '
        resources.ApplyResources(Me.StaMainTimeLoaded, "StaMainTimeLoaded")
        Me.StaMainTimeLoaded.Margin = New System.Windows.Forms.Padding(5, 4, 0, 2)
        Me.StaMainTimeLoaded.Name = "StaMainTimeLoaded"
        '
        'CmsEntityHeader
        '
        Me.CmsEntityHeader.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsEntityHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsEntityHeaderShowConditions})
        Me.CmsEntityHeader.Name = "CmsEntity"
        resources.ApplyResources(Me.CmsEntityHeader, "CmsEntityHeader")
        '
        'CmsEntityHeaderShowConditions
        '
        resources.ApplyResources(Me.CmsEntityHeaderShowConditions, "CmsEntityHeaderShowConditions")
        Me.CmsEntityHeaderShowConditions.Name = "CmsEntityHeaderShowConditions"
        '
        'LstEntities
        '
        Me.LstEntities.BorderColor = System.Drawing.Color.Black
        Me.LstEntities.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstEntities.ColumnFields = Nothing
        Me.LstEntities.ContextMenuStripColumnHeader = Me.CmsEntityColumnHeader
        Me.LstEntities.ContextMenuStripMultiple = Me.CmsEntityMultiple
        Me.LstEntities.ContextMenuStripSingle = Me.CmsEntitySingle
        Me.LstEntities.DataMember = Nothing
        Me.LstEntities.DataSourceColumnBinder = DataSourceColumnBinder1
        resources.ApplyResources(Me.LstEntities, "LstEntities")
        DragDropRenderer1.ForeColor = System.Drawing.Color.Red
        Me.LstEntities.DragDropRenderer = DragDropRenderer1
        Me.LstEntities.Entities = Nothing
        Me.LstEntities.EntityType = Nothing
        Me.LstEntities.ExternalTotalCount = 0
        Me.LstEntities.FullRowSelect = True
        Me.LstEntities.GridLines = XPTable.Models.GridLines.Both
        Me.LstEntities.GridLinesContrainedToData = False
        Me.LstEntities.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 7.8!)
        Me.LstEntities.Manifest = Nothing
        Me.LstEntities.MultiSelect = True
        Me.LstEntities.Name = "LstEntities"
        Me.LstEntities.UnfocusedBorderColor = System.Drawing.Color.Black
        '
        'CmsEntityColumnHeader
        '
        Me.CmsEntityColumnHeader.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsEntityColumnHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsEntityColumnHeaderEditColumns})
        Me.CmsEntityColumnHeader.Name = "CmsEntity"
        resources.ApplyResources(Me.CmsEntityColumnHeader, "CmsEntityColumnHeader")
        '
        'CmsEntityColumnHeaderEditColumns
        '
        resources.ApplyResources(Me.CmsEntityColumnHeaderEditColumns, "CmsEntityColumnHeaderEditColumns")
        Me.CmsEntityColumnHeaderEditColumns.Name = "CmsEntityColumnHeaderEditColumns"
        '
        'PrgProgress
        '
        resources.ApplyResources(Me.PrgProgress, "PrgProgress")
        Me.PrgProgress.MarqueeAnimationSpeed = 1
        Me.PrgProgress.Name = "PrgProgress"
        Me.PrgProgress.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'PanEntity
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.LstEntities)
        Me.Controls.Add(Me.PrgProgress)
        Me.Controls.Add(Me.StaMain)
        Me.IconBitmap = CType(resources.GetObject("$this.IconBitmap"), System.Drawing.Bitmap)
        Me.Name = "PanEntity"
        Me.CmsEntityMultiple.ResumeLayout(False)
        Me.CmsEntitySingle.ResumeLayout(False)
        Me.StaMain.ResumeLayout(False)
        Me.StaMain.PerformLayout()
        Me.CmsEntityHeader.ResumeLayout(False)
        CType(Me.LstEntities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CmsEntityColumnHeader.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
