<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CntEnumsTree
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntEnumsTree))
        Me.ImgTreeviewScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgTreeview = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainAddEnum = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TlbMainAddEnumAddEnum = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainAddEnumSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainAddEnumAddCountryList = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton()
        Me.TreMain = New LanviRio.UI.Editor.NativeTreeView()
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImgTreeviewScaled
        '
        Me.ImgTreeviewScaled.ImageStream = CType(resources.GetObject("ImgTreeviewScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTreeviewScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTreeviewScaled.Images.SetKeyName(0, "buttons.png")
        '
        'ImgTreeview
        '
        Me.ImgTreeview.ImageStream = CType(resources.GetObject("ImgTreeview.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTreeview.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTreeview.Images.SetKeyName(0, "buttons.png")
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainAddEnum, Me.TlbMainSep1, Me.TlbMainDelete})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainAddEnum
        '
        Me.TlbMainAddEnum.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainAddEnumAddEnum, Me.TlbMainAddEnumSep1, Me.TlbMainAddEnumAddCountryList})
        resources.ApplyResources(Me.TlbMainAddEnum, "TlbMainAddEnum")
        Me.TlbMainAddEnum.Name = "TlbMainAddEnum"
        '
        'TlbMainAddEnumAddEnum
        '
        resources.ApplyResources(Me.TlbMainAddEnumAddEnum, "TlbMainAddEnumAddEnum")
        Me.TlbMainAddEnumAddEnum.Name = "TlbMainAddEnumAddEnum"
        '
        'TlbMainAddEnumSep1
        '
        Me.TlbMainAddEnumSep1.Name = "TlbMainAddEnumSep1"
        resources.ApplyResources(Me.TlbMainAddEnumSep1, "TlbMainAddEnumSep1")
        '
        'TlbMainAddEnumAddCountryList
        '
        resources.ApplyResources(Me.TlbMainAddEnumAddCountryList, "TlbMainAddEnumAddCountryList")
        Me.TlbMainAddEnumAddCountryList.Name = "TlbMainAddEnumAddCountryList"
        '
        'TlbMainSep1
        '
        Me.TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
        '
        'TlbMainDelete
        '
        Me.TlbMainDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainDelete, "TlbMainDelete")
        Me.TlbMainDelete.Name = "TlbMainDelete"
        '
        'TreMain
        '
        resources.ApplyResources(Me.TreMain, "TreMain")
        Me.TreMain.FullRowSelect = True
        Me.TreMain.HideSelection = False
        Me.TreMain.ImageList = Me.ImgTreeviewScaled
        Me.TreMain.Name = "TreMain"
        Me.TreMain.ShowPlusMinus = False
        Me.TreMain.ShowRootLines = False
        '
        'CntEnumsTree
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreMain)
        Me.Controls.Add(Me.TlbMain)
        Me.Name = "CntEnumsTree"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TreMain As LanviRio.UI.Editor.NativeTreeView
    Friend WithEvents TlbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TlbMainSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TlbMainDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImgTreeview As System.Windows.Forms.ImageList
    Friend WithEvents ImgTreeviewScaled As System.Windows.Forms.ImageList
    Friend WithEvents TlbMainAddEnum As ToolStripDropDownButton
    Friend WithEvents TlbMainAddEnumAddEnum As ToolStripMenuItem
    Friend WithEvents TlbMainAddEnumSep1 As ToolStripSeparator
    Friend WithEvents TlbMainAddEnumAddCountryList As ToolStripMenuItem
End Class
