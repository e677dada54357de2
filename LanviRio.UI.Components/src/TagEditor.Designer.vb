Imports LanviRio.Domain.Tag

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TagEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)

        Try

            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If

            Manifest = Nothing
            Tags = Nothing

            If visibleAvailableTags IsNot Nothing Then
                For Each availableTag As Tag In visibleAvailableTags
                    availableTag.Dispose()
                Next
            End If

            visibleAvailableTags = Nothing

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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(TagEditor))
        TlpTags = New TableLayoutPanel()
        PanButtons = New Panel()
        TableLayoutPanel2 = New TableLayoutPanel()
        BtnRemoveAll = New Button()
        BtnAdd = New Button()
        BtnRemove = New Button()
        BtnAddAll = New Button()
        GbxAvailableTags = New GroupBox()
        TableLayoutPanel1 = New TableLayoutPanel()
        PicImage = New PictureBox()
        BtnAddNewTag = New Button()
        TxtNewTag = New Controls.ExtendedBasis.TextBoxEx()
        TxtSearch = New Controls.ExtendedBasis.TextBoxEx()
        LstAvailableTags = New TagList()
        GbxSelectedTags = New GroupBox()
        LstSelectedTags = New TagList()
        TlpTags.SuspendLayout()
        PanButtons.SuspendLayout()
        TableLayoutPanel2.SuspendLayout()
        GbxAvailableTags.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        CType(PicImage, ComponentModel.ISupportInitialize).BeginInit()
        GbxSelectedTags.SuspendLayout()
        SuspendLayout()
        ' 
        ' TlpTags
        ' 
        resources.ApplyResources(TlpTags, "TlpTags")
        TlpTags.Controls.Add(PanButtons, 1, 0)
        TlpTags.Controls.Add(GbxAvailableTags, 0, 0)
        TlpTags.Controls.Add(GbxSelectedTags, 2, 0)
        TlpTags.Name = "TlpTags"
        ' 
        ' PanButtons
        ' 
        PanButtons.Controls.Add(TableLayoutPanel2)
        resources.ApplyResources(PanButtons, "PanButtons")
        PanButtons.Name = "PanButtons"
        ' 
        ' TableLayoutPanel2
        ' 
        resources.ApplyResources(TableLayoutPanel2, "TableLayoutPanel2")
        TableLayoutPanel2.Controls.Add(BtnRemoveAll, 0, 4)
        TableLayoutPanel2.Controls.Add(BtnAdd, 0, 2)
        TableLayoutPanel2.Controls.Add(BtnRemove, 0, 3)
        TableLayoutPanel2.Controls.Add(BtnAddAll, 0, 1)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        ' 
        ' BtnRemoveAll
        ' 
        resources.ApplyResources(BtnRemoveAll, "BtnRemoveAll")
        BtnRemoveAll.Name = "BtnRemoveAll"
        BtnRemoveAll.UseVisualStyleBackColor = True
        ' 
        ' BtnAdd
        ' 
        resources.ApplyResources(BtnAdd, "BtnAdd")
        BtnAdd.Name = "BtnAdd"
        BtnAdd.UseVisualStyleBackColor = True
        ' 
        ' BtnRemove
        ' 
        resources.ApplyResources(BtnRemove, "BtnRemove")
        BtnRemove.Name = "BtnRemove"
        BtnRemove.UseVisualStyleBackColor = True
        ' 
        ' BtnAddAll
        ' 
        resources.ApplyResources(BtnAddAll, "BtnAddAll")
        BtnAddAll.Name = "BtnAddAll"
        BtnAddAll.UseVisualStyleBackColor = True
        ' 
        ' GbxAvailableTags
        ' 
        GbxAvailableTags.Controls.Add(TableLayoutPanel1)
        resources.ApplyResources(GbxAvailableTags, "GbxAvailableTags")
        GbxAvailableTags.Name = "GbxAvailableTags"
        GbxAvailableTags.TabStop = False
        ' 
        ' TableLayoutPanel1
        ' 
        resources.ApplyResources(TableLayoutPanel1, "TableLayoutPanel1")
        TableLayoutPanel1.Controls.Add(PicImage, 0, 0)
        TableLayoutPanel1.Controls.Add(BtnAddNewTag, 2, 2)
        TableLayoutPanel1.Controls.Add(TxtNewTag, 1, 2)
        TableLayoutPanel1.Controls.Add(TxtSearch, 1, 1)
        TableLayoutPanel1.Controls.Add(LstAvailableTags, 1, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        ' 
        ' PicImage
        ' 
        resources.ApplyResources(PicImage, "PicImage")
        PicImage.Name = "PicImage"
        PicImage.TabStop = False
        ' 
        ' BtnAddNewTag
        ' 
        resources.ApplyResources(BtnAddNewTag, "BtnAddNewTag")
        BtnAddNewTag.Name = "BtnAddNewTag"
        BtnAddNewTag.UseVisualStyleBackColor = True
        ' 
        ' TxtNewTag
        ' 
        TxtNewTag.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(TxtNewTag, "TxtNewTag")
        TxtNewTag.Name = "TxtNewTag"
        ' 
        ' TxtSearch
        ' 
        TxtSearch.BorderStyle = BorderStyle.FixedSingle
        TableLayoutPanel1.SetColumnSpan(TxtSearch, 2)
        resources.ApplyResources(TxtSearch, "TxtSearch")
        TxtSearch.Name = "TxtSearch"
        ' 
        ' LstAvailableTags
        ' 
        TableLayoutPanel1.SetColumnSpan(LstAvailableTags, 2)
        resources.ApplyResources(LstAvailableTags, "LstAvailableTags")
        LstAvailableTags.FullRowSelect = True
        LstAvailableTags.GridLines = True
        LstAvailableTags.HeaderStyle = ColumnHeaderStyle.Nonclickable
        LstAvailableTags.Name = "LstAvailableTags"
        LstAvailableTags.Tags = Nothing
        LstAvailableTags.UseCompatibleStateImageBehavior = False
        LstAvailableTags.View = View.Details
        ' 
        ' GbxSelectedTags
        ' 
        GbxSelectedTags.Controls.Add(LstSelectedTags)
        resources.ApplyResources(GbxSelectedTags, "GbxSelectedTags")
        GbxSelectedTags.Name = "GbxSelectedTags"
        GbxSelectedTags.TabStop = False
        ' 
        ' LstSelectedTags
        ' 
        resources.ApplyResources(LstSelectedTags, "LstSelectedTags")
        LstSelectedTags.FullRowSelect = True
        LstSelectedTags.GridLines = True
        LstSelectedTags.HeaderStyle = ColumnHeaderStyle.Nonclickable
        LstSelectedTags.Name = "LstSelectedTags"
        LstSelectedTags.Tags = Nothing
        LstSelectedTags.UseCompatibleStateImageBehavior = False
        LstSelectedTags.View = View.Details
        ' 
        ' TagEditor
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(TlpTags)
        DoubleBuffered = True
        Name = "TagEditor"
        TlpTags.ResumeLayout(False)
        PanButtons.ResumeLayout(False)
        TableLayoutPanel2.ResumeLayout(False)
        GbxAvailableTags.ResumeLayout(False)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        CType(PicImage, ComponentModel.ISupportInitialize).EndInit()
        GbxSelectedTags.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents TlpTags As TableLayoutPanel
    Friend WithEvents PanButtons As Panel
    Friend WithEvents BtnAddAll As Button
    Friend WithEvents BtnAdd As Button
    Friend WithEvents BtnRemoveAll As Button
    Friend WithEvents BtnRemove As Button
    Friend WithEvents GbxAvailableTags As GroupBox
    Friend WithEvents BtnAddNewTag As Button
    Friend WithEvents PicImage As PictureBox
    Friend WithEvents GbxSelectedTags As GroupBox
    Friend WithEvents LstAvailableTags As TagList
    Friend WithEvents TxtNewTag As Controls.ExtendedBasis.TextBoxEx
    Friend WithEvents LstSelectedTags As TagList
    Friend WithEvents TxtSearch As Controls.ExtendedBasis.TextBoxEx
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
End Class
