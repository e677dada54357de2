<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CntActionArgumentsList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntActionArgumentsList))
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainAddField = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainAddStaticText = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainEdit = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton()
        Me.LstMain = New System.Windows.Forms.ListView()
        Me.ClnName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnPrefix = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnPostfix = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImgListScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgList = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainAddField, Me.TlbMainAddStaticText, Me.TlbMainSep1, Me.TlbMainEdit, Me.TlbMainSep3, Me.TlbMainMoveUp, Me.TlbMainMoveDown, Me.TlbMainSep2, Me.TlbMainDelete})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainAddField
        '
        resources.ApplyResources(Me.TlbMainAddField, "TlbMainAddField")
        Me.TlbMainAddField.Name = "TlbMainAddField"
        '
        'TlbMainAddStaticText
        '
        resources.ApplyResources(Me.TlbMainAddStaticText, "TlbMainAddStaticText")
        Me.TlbMainAddStaticText.Name = "TlbMainAddStaticText"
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
        'TlbMainSep3
        '
        Me.TlbMainSep3.Name = "TlbMainSep3"
        resources.ApplyResources(Me.TlbMainSep3, "TlbMainSep3")
        '
        'TlbMainMoveUp
        '
        Me.TlbMainMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainMoveUp, "TlbMainMoveUp")
        Me.TlbMainMoveUp.Name = "TlbMainMoveUp"
        '
        'TlbMainMoveDown
        '
        Me.TlbMainMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainMoveDown, "TlbMainMoveDown")
        Me.TlbMainMoveDown.Name = "TlbMainMoveDown"
        '
        'TlbMainSep2
        '
        Me.TlbMainSep2.Name = "TlbMainSep2"
        resources.ApplyResources(Me.TlbMainSep2, "TlbMainSep2")
        '
        'TlbMainDelete
        '
        Me.TlbMainDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TlbMainDelete, "TlbMainDelete")
        Me.TlbMainDelete.Name = "TlbMainDelete"
        '
        'LstMain
        '
        Me.LstMain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnName, Me.ClnPrefix, Me.ClnPostfix})
        resources.ApplyResources(Me.LstMain, "LstMain")
        Me.LstMain.FullRowSelect = True
        Me.LstMain.GridLines = True
        Me.LstMain.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstMain.HideSelection = False
        Me.LstMain.MultiSelect = False
        Me.LstMain.Name = "LstMain"
        Me.LstMain.SmallImageList = Me.ImgListScaled
        Me.LstMain.UseCompatibleStateImageBehavior = False
        Me.LstMain.View = System.Windows.Forms.View.Details
        '
        'ClnName
        '
        resources.ApplyResources(Me.ClnName, "ClnName")
        '
        'ClnPrefix
        '
        resources.ApplyResources(Me.ClnPrefix, "ClnPrefix")
        '
        'ClnPostfix
        '
        resources.ApplyResources(Me.ClnPostfix, "ClnPostfix")
        '
        'ImgListScaled
        '
        Me.ImgListScaled.ImageStream = CType(resources.GetObject("ImgListScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgListScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgListScaled.Images.SetKeyName(0, "page.png")
        '
        'ImgList
        '
        Me.ImgList.ImageStream = CType(resources.GetObject("ImgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgList.Images.SetKeyName(0, "page.png")
        '
        'CntActionArgumentsList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LstMain)
        Me.Controls.Add(Me.TlbMain)
        Me.Name = "CntActionArgumentsList"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainAddField As ToolStripButton
    Friend WithEvents TlbMainAddStaticText As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainMoveUp As ToolStripButton
    Friend WithEvents TlbMainMoveDown As ToolStripButton
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainDelete As ToolStripButton
    Friend WithEvents LstMain As ListView
    Friend WithEvents ClnName As ColumnHeader
    Friend WithEvents ImgList As ImageList
    Friend WithEvents ClnPrefix As ColumnHeader
    Friend WithEvents ClnPostfix As ColumnHeader
    Friend WithEvents ImgListScaled As ImageList
    Friend WithEvents TlbMainEdit As ToolStripButton
    Friend WithEvents TlbMainSep3 As ToolStripSeparator
End Class
