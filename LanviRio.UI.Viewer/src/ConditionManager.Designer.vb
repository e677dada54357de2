<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ConditionManager
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(ConditionManager))
        TlbMain = New ToolStrip()
        TlbMainNewField = New ToolStripButton()
        TlbMainNewTag = New ToolStripButton()
        TlbMainSep4 = New ToolStripSeparator()
        TlbMainNewContainer = New ToolStripButton()
        TlbMainSep1 = New ToolStripSeparator()
        TlbMainRemove = New ToolStripButton()
        TlbMainRemoveAll = New ToolStripButton()
        TlbMainSep2 = New ToolStripSeparator()
        TlbMainEdit = New ToolStripButton()
        TlbMainSep3 = New ToolStripSeparator()
        TlbMainOperatorDesc = New ToolStripLabel()
        TlbMainOperator = New ToolStripComboBox()
        TlbMainOpenHelp = New ToolStripButton()
        LstConditions = New UI.Components.ListviewEx()
        ClnImage = New ColumnHeader()
        ClnProperty = New ColumnHeader()
        ClnOperator = New ColumnHeader()
        ClnValues = New ColumnHeader()
        ImgConditionsScaled = New ImageList(components)
        ImgConditions = New ImageList(components)
        TlbMain.SuspendLayout()
        SuspendLayout()
        ' 
        ' TlbMain
        ' 
        TlbMain.GripStyle = ToolStripGripStyle.Hidden
        TlbMain.ImageScalingSize = New Size(20, 20)
        TlbMain.Items.AddRange(New ToolStripItem() {TlbMainNewField, TlbMainNewTag, TlbMainSep4, TlbMainNewContainer, TlbMainSep1, TlbMainRemove, TlbMainRemoveAll, TlbMainSep2, TlbMainEdit, TlbMainSep3, TlbMainOperatorDesc, TlbMainOperator, TlbMainOpenHelp})
        resources.ApplyResources(TlbMain, "TlbMain")
        TlbMain.Name = "TlbMain"
        ' 
        ' TlbMainNewField
        ' 
        TlbMainNewField.DisplayStyle = ToolStripItemDisplayStyle.Image
        resources.ApplyResources(TlbMainNewField, "TlbMainNewField")
        TlbMainNewField.Name = "TlbMainNewField"
        ' 
        ' TlbMainNewTag
        ' 
        TlbMainNewTag.DisplayStyle = ToolStripItemDisplayStyle.Image
        resources.ApplyResources(TlbMainNewTag, "TlbMainNewTag")
        TlbMainNewTag.Name = "TlbMainNewTag"
        ' 
        ' TlbMainSep4
        ' 
        TlbMainSep4.Name = "TlbMainSep4"
        resources.ApplyResources(TlbMainSep4, "TlbMainSep4")
        ' 
        ' TlbMainNewContainer
        ' 
        TlbMainNewContainer.DisplayStyle = ToolStripItemDisplayStyle.Image
        resources.ApplyResources(TlbMainNewContainer, "TlbMainNewContainer")
        TlbMainNewContainer.Name = "TlbMainNewContainer"
        ' 
        ' TlbMainSep1
        ' 
        TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(TlbMainSep1, "TlbMainSep1")
        ' 
        ' TlbMainRemove
        ' 
        TlbMainRemove.DisplayStyle = ToolStripItemDisplayStyle.Image
        resources.ApplyResources(TlbMainRemove, "TlbMainRemove")
        TlbMainRemove.Name = "TlbMainRemove"
        ' 
        ' TlbMainRemoveAll
        ' 
        TlbMainRemoveAll.DisplayStyle = ToolStripItemDisplayStyle.Image
        resources.ApplyResources(TlbMainRemoveAll, "TlbMainRemoveAll")
        TlbMainRemoveAll.Name = "TlbMainRemoveAll"
        ' 
        ' TlbMainSep2
        ' 
        TlbMainSep2.Name = "TlbMainSep2"
        resources.ApplyResources(TlbMainSep2, "TlbMainSep2")
        ' 
        ' TlbMainEdit
        ' 
        TlbMainEdit.DisplayStyle = ToolStripItemDisplayStyle.Image
        resources.ApplyResources(TlbMainEdit, "TlbMainEdit")
        TlbMainEdit.Name = "TlbMainEdit"
        ' 
        ' TlbMainSep3
        ' 
        TlbMainSep3.Name = "TlbMainSep3"
        resources.ApplyResources(TlbMainSep3, "TlbMainSep3")
        ' 
        ' TlbMainOperatorDesc
        ' 
        TlbMainOperatorDesc.Name = "TlbMainOperatorDesc"
        resources.ApplyResources(TlbMainOperatorDesc, "TlbMainOperatorDesc")
        ' 
        ' TlbMainOperator
        ' 
        TlbMainOperator.DropDownStyle = ComboBoxStyle.DropDownList
        TlbMainOperator.Name = "TlbMainOperator"
        resources.ApplyResources(TlbMainOperator, "TlbMainOperator")
        ' 
        ' TlbMainOpenHelp
        ' 
        TlbMainOpenHelp.Alignment = ToolStripItemAlignment.Right
        resources.ApplyResources(TlbMainOpenHelp, "TlbMainOpenHelp")
        TlbMainOpenHelp.Name = "TlbMainOpenHelp"
        ' 
        ' LstConditions
        ' 
        LstConditions.Columns.AddRange(New ColumnHeader() {ClnImage, ClnProperty, ClnOperator, ClnValues})
        resources.ApplyResources(LstConditions, "LstConditions")
        LstConditions.FullRowSelect = True
        LstConditions.GridLines = True
        LstConditions.HeaderStyle = ColumnHeaderStyle.Nonclickable
        LstConditions.HideSelection = False
        LstConditions.MultiSelect = False
        LstConditions.Name = "LstConditions"
        LstConditions.SmallImageList = ImgConditionsScaled
        LstConditions.UseCompatibleStateImageBehavior = False
        LstConditions.View = View.Details
        ' 
        ' ClnImage
        ' 
        resources.ApplyResources(ClnImage, "ClnImage")
        ' 
        ' ClnProperty
        ' 
        resources.ApplyResources(ClnProperty, "ClnProperty")
        ' 
        ' ClnOperator
        ' 
        resources.ApplyResources(ClnOperator, "ClnOperator")
        ' 
        ' ClnValues
        ' 
        resources.ApplyResources(ClnValues, "ClnValues")
        ' 
        ' ImgConditionsScaled
        ' 
        ImgConditionsScaled.ImageStream = CType(resources.GetObject("ImgConditionsScaled.ImageStream"), ImageListStreamer)
        ImgConditionsScaled.TransparentColor = Color.Transparent
        ImgConditionsScaled.Images.SetKeyName(0, "script_code_red.png")
        ImgConditionsScaled.Images.SetKeyName(1, "script_tag.png")
        ImgConditionsScaled.Images.SetKeyName(2, "scripts_text.png")
        ' 
        ' ImgConditions
        ' 
        ImgConditions.ImageStream = CType(resources.GetObject("ImgConditions.ImageStream"), ImageListStreamer)
        ImgConditions.TransparentColor = Color.Transparent
        ImgConditions.Images.SetKeyName(0, "script_code_red.png")
        ImgConditions.Images.SetKeyName(1, "script_tag.png")
        ImgConditions.Images.SetKeyName(2, "scripts_text.png")
        ' 
        ' ConditionManager
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(LstConditions)
        Controls.Add(TlbMain)
        Name = "ConditionManager"
        TlbMain.ResumeLayout(False)
        TlbMain.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainNewField As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainRemove As ToolStripButton
    Friend WithEvents TlbMainRemoveAll As ToolStripButton
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainEdit As ToolStripButton
    Friend WithEvents LstConditions As UI.Components.ListviewEx
    Friend WithEvents ClnProperty As ColumnHeader
    Friend WithEvents ClnOperator As ColumnHeader
    Friend WithEvents ClnValues As ColumnHeader
    Friend WithEvents TlbMainNewTag As ToolStripButton
    Friend WithEvents ImgConditions As ImageList
    Friend WithEvents ClnImage As ColumnHeader
    Friend WithEvents TlbMainSep3 As ToolStripSeparator
    Friend WithEvents TlbMainOperatorDesc As ToolStripLabel
    Friend WithEvents TlbMainOperator As ToolStripComboBox
    Friend WithEvents TlbMainSep4 As ToolStripSeparator
    Friend WithEvents TlbMainNewContainer As ToolStripButton
    Friend WithEvents ImgConditionsScaled As ImageList
    Friend WithEvents TlbMainOpenHelp As ToolStripButton
End Class
