<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CntNewMainFormToolbarItem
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
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntNewMainFormToolbarItem))
        TreMain = New NativeTreeView()
        ImgTreeviewScaled = New ImageList(components)
        ImgTreeview = New ImageList(components)
        SuspendLayout()
        ' 
        ' TreMain
        ' 
        TreMain.Dock = DockStyle.Fill
        TreMain.FullRowSelect = True
        TreMain.HideSelection = False
        TreMain.ImageIndex = 0
        TreMain.ImageList = ImgTreeview
        TreMain.Location = New Point(0, 0)
        TreMain.Margin = New Padding(4, 5, 4, 5)
        TreMain.Name = "TreMain"
        TreMain.SelectedImageIndex = 0
        TreMain.ShowPlusMinus = False
        TreMain.ShowRootLines = False
        TreMain.Size = New Size(624, 480)
        TreMain.TabIndex = 12
        ' 
        ' ImgTreeviewScaled
        ' 
        ImgTreeviewScaled.ColorDepth = ColorDepth.Depth32Bit
        ImgTreeviewScaled.ImageStream = CType(resources.GetObject("ImgTreeviewScaled.ImageStream"), ImageListStreamer)
        ImgTreeviewScaled.TransparentColor = Color.Transparent
        ImgTreeviewScaled.Images.SetKeyName(0, "books_infront.png")
        ImgTreeviewScaled.Images.SetKeyName(1, "text_dropcaps.png")
        ImgTreeviewScaled.Images.SetKeyName(2, "text_dropcaps_system.png")
        ' 
        ' ImgTreeview
        ' 
        ImgTreeview.ColorDepth = ColorDepth.Depth32Bit
        ImgTreeview.ImageSize = New Size(32, 32)
        ImgTreeview.TransparentColor = Color.Transparent
        ' 
        ' CntNewMainFormToolbarItem
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(TreMain)
        Name = "CntNewMainFormToolbarItem"
        Size = New Size(624, 480)
        ResumeLayout(False)
    End Sub

    Friend WithEvents TreMain As NativeTreeView
    Friend WithEvents ImgTreeview As ImageList
    Friend WithEvents ImgTreeviewScaled As ImageList
End Class
