<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DefaultFiltersEditor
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
        components = New ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DefaultFiltersEditor))
        PanButtons = New Panel()
        BtnDown = New Button()
        BtnUp = New Button()
        BtnAdd = New Button()
        BtnRemoveAll = New Button()
        BtnRemove = New Button()
        TlpTags = New TableLayoutPanel()
        GbxAvailableFilters = New GroupBox()
        TlpAvailable = New TableLayoutPanel()
        PicImage = New PictureBox()
        CntFilterTree = New Components.FilterTree()
        GbxSelectedFilters = New GroupBox()
        LstSelectedFilters = New Components.EntityFilterList()
        PanButtons.SuspendLayout()
        TlpTags.SuspendLayout()
        GbxAvailableFilters.SuspendLayout()
        TlpAvailable.SuspendLayout()
        CType(PicImage, ComponentModel.ISupportInitialize).BeginInit()
        GbxSelectedFilters.SuspendLayout()
        SuspendLayout()
        ' 
        ' PanButtons
        ' 
        PanButtons.Controls.Add(BtnDown)
        PanButtons.Controls.Add(BtnUp)
        PanButtons.Controls.Add(BtnAdd)
        PanButtons.Controls.Add(BtnRemoveAll)
        PanButtons.Controls.Add(BtnRemove)
        resources.ApplyResources(PanButtons, "PanButtons")
        PanButtons.Name = "PanButtons"
        ' 
        ' BtnDown
        ' 
        resources.ApplyResources(BtnDown, "BtnDown")
        BtnDown.Name = "BtnDown"
        BtnDown.UseVisualStyleBackColor = True
        ' 
        ' BtnUp
        ' 
        resources.ApplyResources(BtnUp, "BtnUp")
        BtnUp.Name = "BtnUp"
        BtnUp.UseVisualStyleBackColor = True
        ' 
        ' BtnAdd
        ' 
        resources.ApplyResources(BtnAdd, "BtnAdd")
        BtnAdd.Name = "BtnAdd"
        BtnAdd.UseVisualStyleBackColor = True
        ' 
        ' BtnRemoveAll
        ' 
        resources.ApplyResources(BtnRemoveAll, "BtnRemoveAll")
        BtnRemoveAll.Name = "BtnRemoveAll"
        BtnRemoveAll.UseVisualStyleBackColor = True
        ' 
        ' BtnRemove
        ' 
        resources.ApplyResources(BtnRemove, "BtnRemove")
        BtnRemove.Name = "BtnRemove"
        BtnRemove.UseVisualStyleBackColor = True
        ' 
        ' TlpTags
        ' 
        resources.ApplyResources(TlpTags, "TlpTags")
        TlpTags.Controls.Add(PanButtons, 1, 0)
        TlpTags.Controls.Add(GbxAvailableFilters, 0, 0)
        TlpTags.Controls.Add(GbxSelectedFilters, 2, 0)
        TlpTags.Name = "TlpTags"
        ' 
        ' GbxAvailableFilters
        ' 
        GbxAvailableFilters.Controls.Add(TlpAvailable)
        resources.ApplyResources(GbxAvailableFilters, "GbxAvailableFilters")
        GbxAvailableFilters.Name = "GbxAvailableFilters"
        GbxAvailableFilters.TabStop = False
        ' 
        ' TlpAvailable
        ' 
        resources.ApplyResources(TlpAvailable, "TlpAvailable")
        TlpAvailable.Controls.Add(PicImage, 0, 0)
        TlpAvailable.Controls.Add(CntFilterTree, 1, 0)
        TlpAvailable.Name = "TlpAvailable"
        ' 
        ' PicImage
        ' 
        resources.ApplyResources(PicImage, "PicImage")
        PicImage.Name = "PicImage"
        PicImage.TabStop = False
        ' 
        ' CntFilterTree
        ' 
        resources.ApplyResources(CntFilterTree, "CntFilterTree")
        CntFilterTree.Manifest = Nothing
        CntFilterTree.MoveFilterNodeId = 0
        CntFilterTree.Name = "CntFilterTree"
        CntFilterTree.ShowDirtyDataConfirmation = False
        ' 
        ' GbxSelectedFilters
        ' 
        GbxSelectedFilters.Controls.Add(LstSelectedFilters)
        resources.ApplyResources(GbxSelectedFilters, "GbxSelectedFilters")
        GbxSelectedFilters.Name = "GbxSelectedFilters"
        GbxSelectedFilters.TabStop = False
        ' 
        ' LstSelectedFilters
        ' 
        resources.ApplyResources(LstSelectedFilters, "LstSelectedFilters")
        LstSelectedFilters.EntityFilters = Nothing
        LstSelectedFilters.FullRowSelect = True
        LstSelectedFilters.GridLines = True
        LstSelectedFilters.HeaderStyle = ColumnHeaderStyle.Nonclickable
        LstSelectedFilters.HideSelection = False
        LstSelectedFilters.Name = "LstSelectedFilters"
        LstSelectedFilters.UseCompatibleStateImageBehavior = False
        LstSelectedFilters.View = View.Details
        ' 
        ' DefaultFiltersEditor
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(TlpTags)
        Name = "DefaultFiltersEditor"
        PanButtons.ResumeLayout(False)
        TlpTags.ResumeLayout(False)
        GbxAvailableFilters.ResumeLayout(False)
        TlpAvailable.ResumeLayout(False)
        CType(PicImage, ComponentModel.ISupportInitialize).EndInit()
        GbxSelectedFilters.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents PanButtons As Panel
    Friend WithEvents BtnAdd As Button
    Friend WithEvents BtnRemoveAll As Button
    Friend WithEvents BtnRemove As Button
    Friend WithEvents TlpTags As TableLayoutPanel
    Friend WithEvents GbxAvailableFilters As GroupBox
    Friend WithEvents PicImage As PictureBox
    Friend WithEvents GbxSelectedFilters As GroupBox
    Friend WithEvents CntFilterTree As Components.FilterTree
    Friend WithEvents BtnDown As Button
    Friend WithEvents BtnUp As Button
    Friend WithEvents LstSelectedFilters As Components.EntityFilterList
    Friend WithEvents TlpAvailable As TableLayoutPanel

End Class
