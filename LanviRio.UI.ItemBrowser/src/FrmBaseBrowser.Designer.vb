<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBaseBrowser
    Inherits System.Windows.Forms.Form

    'Die Klasse überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBaseBrowser))
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.ImgSmallImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgTreeview = New System.Windows.Forms.ImageList(Me.components)
        Me.TotTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImgTreeviewScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgSmallImagesScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.TxtTemplateDescription = New System.Windows.Forms.TextBox()
        Me.LstTemplates = New System.Windows.Forms.ListView()
        Me.ClnName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ClnDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TreCategories = New System.Windows.Forms.TreeView()
        Me.LblCategories = New System.Windows.Forms.Label()
        Me.LblTemplates = New System.Windows.Forms.Label()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'ImgSmallImages
        '
        Me.ImgSmallImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImgSmallImages, "ImgSmallImages")
        Me.ImgSmallImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgTreeview
        '
        Me.ImgTreeview.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImgTreeview, "ImgTreeview")
        Me.ImgTreeview.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgTreeviewScaled
        '
        Me.ImgTreeviewScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImgTreeviewScaled, "ImgTreeviewScaled")
        Me.ImgTreeviewScaled.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgSmallImagesScaled
        '
        Me.ImgSmallImagesScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImgSmallImagesScaled, "ImgSmallImagesScaled")
        Me.ImgSmallImagesScaled.TransparentColor = System.Drawing.Color.Transparent
        '
        'TxtTemplateDescription
        '
        Me.TxtTemplateDescription.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTemplateDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TlpMain.SetColumnSpan(Me.TxtTemplateDescription, 2)
        resources.ApplyResources(Me.TxtTemplateDescription, "TxtTemplateDescription")
        Me.TxtTemplateDescription.Name = "TxtTemplateDescription"
        Me.TxtTemplateDescription.ReadOnly = True
        '
        'LstTemplates
        '
        Me.LstTemplates.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnName, Me.ClnDescription})
        resources.ApplyResources(Me.LstTemplates, "LstTemplates")
        Me.LstTemplates.FullRowSelect = True
        Me.LstTemplates.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstTemplates.MultiSelect = False
        Me.LstTemplates.Name = "LstTemplates"
        Me.LstTemplates.SmallImageList = Me.ImgSmallImages
        Me.LstTemplates.UseCompatibleStateImageBehavior = False
        Me.LstTemplates.View = System.Windows.Forms.View.Details
        '
        'ClnName
        '
        resources.ApplyResources(Me.ClnName, "ClnName")
        '
        'ClnDescription
        '
        resources.ApplyResources(Me.ClnDescription, "ClnDescription")
        '
        'TreCategories
        '
        resources.ApplyResources(Me.TreCategories, "TreCategories")
        Me.TreCategories.HideSelection = False
        Me.TreCategories.ImageList = Me.ImgTreeviewScaled
        Me.TreCategories.Name = "TreCategories"
        '
        'LblCategories
        '
        resources.ApplyResources(Me.LblCategories, "LblCategories")
        Me.LblCategories.Name = "LblCategories"
        '
        'LblTemplates
        '
        resources.ApplyResources(Me.LblTemplates, "LblTemplates")
        Me.LblTemplates.Name = "LblTemplates"
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.FlpButtons, 1, 3)
        Me.TlpMain.Controls.Add(Me.LblTemplates, 1, 0)
        Me.TlpMain.Controls.Add(Me.LblCategories, 0, 0)
        Me.TlpMain.Controls.Add(Me.TreCategories, 0, 1)
        Me.TlpMain.Controls.Add(Me.LstTemplates, 1, 1)
        Me.TlpMain.Controls.Add(Me.TxtTemplateDescription, 0, 2)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Controls.Add(Me.BtnOk)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'FrmBaseBrowser
        '
        Me.AcceptButton = Me.BtnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Name = "FrmBaseBrowser"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents ImgSmallImages As System.Windows.Forms.ImageList
    Friend WithEvents ImgTreeview As System.Windows.Forms.ImageList
    Friend WithEvents TotTips As System.Windows.Forms.ToolTip
    Friend WithEvents ImgTreeviewScaled As ImageList
    Friend WithEvents ImgSmallImagesScaled As ImageList
    Friend WithEvents TxtTemplateDescription As TextBox
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents LblTemplates As Label
    Friend WithEvents LblCategories As Label
    Friend WithEvents TreCategories As TreeView
    Friend WithEvents LstTemplates As ListView
    Friend WithEvents ClnName As ColumnHeader
    Friend WithEvents ClnDescription As ColumnHeader
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
