<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterTree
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterTree))
        Me.TreFilters = New System.Windows.Forms.TreeView()
        Me.ImgFilterSlave = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgFilterMaster = New System.Windows.Forms.ImageList(Me.components)
        Me.CmsFilter = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsFilterOpenProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsFilterSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsFiltersAddFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsFiltersAddFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsFilterSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsFilterDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsFilterRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsFilterChangeParent = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsFilterSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmsFilterExport = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsFilterExportDummy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsFilterPrint = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsFilterPrintDummy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsFilterClipboard = New LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripMenuItemEx()
        Me.CmsFilterClipboardDummy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreFilters
        '
        Me.TreFilters.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TreFilters, "TreFilters")
        Me.TreFilters.FullRowSelect = True
        Me.TreFilters.HideSelection = False
        Me.TreFilters.ImageList = Me.ImgFilterSlave
        Me.TreFilters.LabelEdit = True
        Me.TreFilters.Name = "TreFilters"
        '
        'ImgFilterSlave
        '
        Me.ImgFilterSlave.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgFilterSlave.ImageStream = CType(resources.GetObject("ImgFilterSlave.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgFilterSlave.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgFilterSlave.Images.SetKeyName(0, "database_blue.png")
        Me.ImgFilterSlave.Images.SetKeyName(1, "filter.png")
        Me.ImgFilterSlave.Images.SetKeyName(2, "folder.png")
        '
        'ImgFilterMaster
        '
        Me.ImgFilterMaster.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgFilterMaster.ImageStream = CType(resources.GetObject("ImgFilterMaster.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgFilterMaster.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgFilterMaster.Images.SetKeyName(0, "database_blue.png")
        Me.ImgFilterMaster.Images.SetKeyName(1, "filter.png")
        Me.ImgFilterMaster.Images.SetKeyName(2, "folder.png")
        '
        'CmsFilter
        '
        Me.CmsFilter.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsFilter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsFilterOpenProperties, Me.CmsFilterSep1, Me.CmsFiltersAddFolder, Me.CmsFiltersAddFilter, Me.CmsFilterSep2, Me.CmsFilterDelete, Me.CmsFilterRename, Me.CmsFilterChangeParent, Me.CmsFilterSep3, Me.CmsFilterExport, Me.CmsFilterPrint, Me.CmsFilterClipboard})
        Me.CmsFilter.Name = "CmsFilter"
        resources.ApplyResources(Me.CmsFilter, "CmsFilter")
        '
        'CmsFilterOpenProperties
        '
        resources.ApplyResources(Me.CmsFilterOpenProperties, "CmsFilterOpenProperties")
        Me.CmsFilterOpenProperties.Name = "CmsFilterOpenProperties"
        '
        'CmsFilterSep1
        '
        Me.CmsFilterSep1.Name = "CmsFilterSep1"
        resources.ApplyResources(Me.CmsFilterSep1, "CmsFilterSep1")
        '
        'CmsFiltersAddFolder
        '
        resources.ApplyResources(Me.CmsFiltersAddFolder, "CmsFiltersAddFolder")
        Me.CmsFiltersAddFolder.Name = "CmsFiltersAddFolder"
        '
        'CmsFiltersAddFilter
        '
        resources.ApplyResources(Me.CmsFiltersAddFilter, "CmsFiltersAddFilter")
        Me.CmsFiltersAddFilter.Name = "CmsFiltersAddFilter"
        '
        'CmsFilterSep2
        '
        Me.CmsFilterSep2.Name = "CmsFilterSep2"
        resources.ApplyResources(Me.CmsFilterSep2, "CmsFilterSep2")
        '
        'CmsFilterDelete
        '
        resources.ApplyResources(Me.CmsFilterDelete, "CmsFilterDelete")
        Me.CmsFilterDelete.Name = "CmsFilterDelete"
        '
        'CmsFilterRename
        '
        resources.ApplyResources(Me.CmsFilterRename, "CmsFilterRename")
        Me.CmsFilterRename.Name = "CmsFilterRename"
        '
        'CmsFilterChangeParent
        '
        Me.CmsFilterChangeParent.Name = "CmsFilterChangeParent"
        resources.ApplyResources(Me.CmsFilterChangeParent, "CmsFilterChangeParent")
        '
        'CmsFilterSep3
        '
        Me.CmsFilterSep3.Name = "CmsFilterSep3"
        resources.ApplyResources(Me.CmsFilterSep3, "CmsFilterSep3")
        '
        'CmsFilterExport
        '
        Me.CmsFilterExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsFilterExportDummy})
        resources.ApplyResources(Me.CmsFilterExport, "CmsFilterExport")
        Me.CmsFilterExport.Name = "CmsFilterExport"
        '
        'CmsFilterExportDummy
        '
        Me.CmsFilterExportDummy.Name = "CmsFilterExportDummy"
        resources.ApplyResources(Me.CmsFilterExportDummy, "CmsFilterExportDummy")
        '
        'CmsFilterPrint
        '
        Me.CmsFilterPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsFilterPrintDummy})
        resources.ApplyResources(Me.CmsFilterPrint, "CmsFilterPrint")
        Me.CmsFilterPrint.Name = "CmsFilterPrint"
        '
        'CmsFilterPrintDummy
        '
        Me.CmsFilterPrintDummy.Name = "CmsFilterPrintDummy"
        resources.ApplyResources(Me.CmsFilterPrintDummy, "CmsFilterPrintDummy")
        '
        'CmsFilterClipboard
        '
        Me.CmsFilterClipboard.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsFilterClipboardDummy})
        resources.ApplyResources(Me.CmsFilterClipboard, "CmsFilterClipboard")
        Me.CmsFilterClipboard.Name = "CmsFilterClipboard"
        '
        'CmsFilterClipboardDummy
        '
        Me.CmsFilterClipboardDummy.Name = "CmsFilterClipboardDummy"
        resources.ApplyResources(Me.CmsFilterClipboardDummy, "CmsFilterClipboardDummy")
        '
        'FilterTree
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreFilters)
        Me.Name = "FilterTree"
        Me.CmsFilter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ImgFilterMaster As ImageList
    Friend WithEvents CmsFilter As ContextMenuStrip
    Friend WithEvents CmsFilterOpenProperties As ToolStripMenuItem
    Friend WithEvents CmsFilterSep1 As ToolStripSeparator
    Friend WithEvents CmsFilterDelete As ToolStripMenuItem
    Friend WithEvents CmsFiltersAddFolder As ToolStripMenuItem
    Friend WithEvents CmsFiltersAddFilter As ToolStripMenuItem
    Friend WithEvents CmsFilterSep2 As ToolStripSeparator
    Friend WithEvents CmsFilterRename As ToolStripMenuItem
    Friend WithEvents CmsFilterChangeParent As ToolStripMenuItem
    Friend WithEvents CmsFilterSep3 As ToolStripSeparator
    Friend WithEvents CmsFilterExport As Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsFilterPrint As Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsFilterPrintDummy As ToolStripMenuItem
    Friend WithEvents CmsFilterExportDummy As ToolStripMenuItem
    Friend WithEvents CmsFilterClipboard As Controls.ExtendedBasis.ToolStripMenuItemEx
    Friend WithEvents CmsFilterClipboardDummy As ToolStripMenuItem
    Private WithEvents TreFilters As TreeView
    Friend WithEvents ImgFilterSlave As ImageList
End Class
