<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class  FilterTreeDirectoryOnly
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterTreeDirectoryOnly))
        Me.TreFilters = New System.Windows.Forms.TreeView()
        Me.ImgFilterSlave = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgFilterMaster = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'TreFilters
        '
        resources.ApplyResources(Me.TreFilters, "TreFilters")
        Me.TreFilters.FullRowSelect = True
        Me.TreFilters.HideSelection = False
        Me.TreFilters.ImageList = Me.ImgFilterSlave
        Me.TreFilters.Name = "TreFilters"
        '
        'ImgFilterSlave
        '
        Me.ImgFilterSlave.ImageStream = CType(resources.GetObject("ImgFilterSlave.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgFilterSlave.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgFilterSlave.Images.SetKeyName(0, "database_blue.png")
        Me.ImgFilterSlave.Images.SetKeyName(1, "filter.png")
        Me.ImgFilterSlave.Images.SetKeyName(2, "folder.png")
        '
        'ImgFilterMaster
        '
        Me.ImgFilterMaster.ImageStream = CType(resources.GetObject("ImgFilterMaster.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgFilterMaster.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgFilterMaster.Images.SetKeyName(0, "database_blue.png")
        Me.ImgFilterMaster.Images.SetKeyName(1, "filter.png")
        Me.ImgFilterMaster.Images.SetKeyName(2, "folder.png")
        '
        'FilterTreeDirectoryOnly
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreFilters)
        Me.Name = "FilterTreeDirectoryOnly"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreFilters As System.Windows.Forms.TreeView
    Friend WithEvents ImgFilterMaster As System.Windows.Forms.ImageList
    Friend WithEvents ImgFilterSlave As System.Windows.Forms.ImageList

End Class
