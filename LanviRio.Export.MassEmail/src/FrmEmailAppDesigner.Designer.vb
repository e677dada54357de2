<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEmailAppDesigner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEmailAppDesigner))
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainNew = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSave = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainDelete = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainRefresh = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainExport = New System.Windows.Forms.ToolStripButton()
        Me.StaMain = New System.Windows.Forms.StatusStrip()
        Me.StaMainSep1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainIsDirty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ImgImagesScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgImages = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LblGeneral = New System.Windows.Forms.Label()
        Me.LblName = New System.Windows.Forms.Label()
        Me.LblAdressesPerMessage = New System.Windows.Forms.Label()
        Me.LblAddressTarget = New System.Windows.Forms.Label()
        Me.LblEmailApplication = New System.Windows.Forms.Label()
        Me.LblDesc = New System.Windows.Forms.Label()
        Me.LblEmailApplicationSettings = New System.Windows.Forms.Label()
        Me.LblEmailSettings = New System.Windows.Forms.Label()
        Me.LblSubject = New System.Windows.Forms.Label()
        Me.LblBody = New System.Windows.Forms.Label()
        Me.TxtName = New System.Windows.Forms.TextBox()
        Me.TxtDesc = New System.Windows.Forms.TextBox()
        Me.CmbEmailApplication = New System.Windows.Forms.ComboBox()
        Me.CmbAddressTarget = New System.Windows.Forms.ComboBox()
        Me.NupAdressesPerMessage = New System.Windows.Forms.NumericUpDown()
        Me.TxtSubject = New System.Windows.Forms.TextBox()
        Me.TxtBody = New System.Windows.Forms.TextBox()
        Me.LblEmailField = New System.Windows.Forms.Label()
        Me.CmbEmailField = New LanviRio.UI.Components.FieldCombobox()
        Me.TlbMain.SuspendLayout()
        Me.StaMain.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NupAdressesPerMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainNew, Me.TlbMainSave, Me.TlbMainDelete, Me.TlbMainSep1, Me.TlbMainRefresh, Me.TlbMainSep2, Me.TlbMainExport})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainNew
        '
        resources.ApplyResources(Me.TlbMainNew, "TlbMainNew")
        Me.TlbMainNew.Name = "TlbMainNew"
        '
        'TlbMainSave
        '
        resources.ApplyResources(Me.TlbMainSave, "TlbMainSave")
        Me.TlbMainSave.Name = "TlbMainSave"
        '
        'TlbMainDelete
        '
        resources.ApplyResources(Me.TlbMainDelete, "TlbMainDelete")
        Me.TlbMainDelete.Name = "TlbMainDelete"
        '
        'TlbMainSep1
        '
        Me.TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
        '
        'TlbMainRefresh
        '
        resources.ApplyResources(Me.TlbMainRefresh, "TlbMainRefresh")
        Me.TlbMainRefresh.Name = "TlbMainRefresh"
        '
        'TlbMainSep2
        '
        Me.TlbMainSep2.Name = "TlbMainSep2"
        resources.ApplyResources(Me.TlbMainSep2, "TlbMainSep2")
        '
        'TlbMainExport
        '
        resources.ApplyResources(Me.TlbMainExport, "TlbMainExport")
        Me.TlbMainExport.Name = "TlbMainExport"
        '
        'StaMain
        '
        Me.StaMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StaMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StaMainSep1, Me.StaMainIsDirty})
        resources.ApplyResources(Me.StaMain, "StaMain")
        Me.StaMain.Name = "StaMain"
        Me.StaMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StaMain.ShowItemToolTips = True
        '
        'StaMainSep1
        '
        Me.StaMainSep1.Name = "StaMainSep1"
        resources.ApplyResources(Me.StaMainSep1, "StaMainSep1")
        Me.StaMainSep1.Spring = True
        '
        'StaMainIsDirty
        '
        resources.ApplyResources(Me.StaMainIsDirty, "StaMainIsDirty")
        Me.StaMainIsDirty.Name = "StaMainIsDirty"
        '
        'ImgImagesScaled
        '
        Me.ImgImagesScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgImagesScaled.ImageStream = CType(resources.GetObject("ImgImagesScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgImagesScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgImagesScaled.Images.SetKeyName(0, "column_single.png")
        '
        'ImgImages
        '
        Me.ImgImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgImages.ImageStream = CType(resources.GetObject("ImgImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgImages.Images.SetKeyName(0, "column_single.png")
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.LblGeneral, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LblName, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LblAdressesPerMessage, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LblAddressTarget, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.LblEmailApplication, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LblDesc, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LblEmailApplicationSettings, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LblEmailSettings, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.LblSubject, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.LblBody, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.TxtName, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TxtDesc, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.CmbEmailApplication, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.CmbAddressTarget, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.NupAdressesPerMessage, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TxtSubject, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.TxtBody, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.LblEmailField, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CmbEmailField, 1, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'LblGeneral
        '
        resources.ApplyResources(Me.LblGeneral, "LblGeneral")
        Me.LblGeneral.Name = "LblGeneral"
        '
        'LblName
        '
        resources.ApplyResources(Me.LblName, "LblName")
        Me.LblName.Name = "LblName"
        '
        'LblAdressesPerMessage
        '
        resources.ApplyResources(Me.LblAdressesPerMessage, "LblAdressesPerMessage")
        Me.LblAdressesPerMessage.Name = "LblAdressesPerMessage"
        '
        'LblAddressTarget
        '
        resources.ApplyResources(Me.LblAddressTarget, "LblAddressTarget")
        Me.LblAddressTarget.Name = "LblAddressTarget"
        '
        'LblEmailApplication
        '
        resources.ApplyResources(Me.LblEmailApplication, "LblEmailApplication")
        Me.LblEmailApplication.Name = "LblEmailApplication"
        '
        'LblDesc
        '
        resources.ApplyResources(Me.LblDesc, "LblDesc")
        Me.LblDesc.Name = "LblDesc"
        '
        'LblEmailApplicationSettings
        '
        resources.ApplyResources(Me.LblEmailApplicationSettings, "LblEmailApplicationSettings")
        Me.LblEmailApplicationSettings.Name = "LblEmailApplicationSettings"
        '
        'LblEmailSettings
        '
        resources.ApplyResources(Me.LblEmailSettings, "LblEmailSettings")
        Me.LblEmailSettings.Name = "LblEmailSettings"
        '
        'LblSubject
        '
        resources.ApplyResources(Me.LblSubject, "LblSubject")
        Me.LblSubject.Name = "LblSubject"
        '
        'LblBody
        '
        resources.ApplyResources(Me.LblBody, "LblBody")
        Me.LblBody.Name = "LblBody"
        '
        'TxtName
        '
        Me.TxtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtName, "TxtName")
        Me.TxtName.Name = "TxtName"
        '
        'TxtDesc
        '
        Me.TxtDesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtDesc, "TxtDesc")
        Me.TxtDesc.Name = "TxtDesc"
        '
        'CmbEmailApplication
        '
        resources.ApplyResources(Me.CmbEmailApplication, "CmbEmailApplication")
        Me.CmbEmailApplication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEmailApplication.FormattingEnabled = True
        Me.CmbEmailApplication.Name = "CmbEmailApplication"
        '
        'CmbAddressTarget
        '
        resources.ApplyResources(Me.CmbAddressTarget, "CmbAddressTarget")
        Me.CmbAddressTarget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAddressTarget.FormattingEnabled = True
        Me.CmbAddressTarget.Name = "CmbAddressTarget"
        '
        'NupAdressesPerMessage
        '
        resources.ApplyResources(Me.NupAdressesPerMessage, "NupAdressesPerMessage")
        Me.NupAdressesPerMessage.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NupAdressesPerMessage.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NupAdressesPerMessage.Name = "NupAdressesPerMessage"
        Me.NupAdressesPerMessage.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TxtSubject
        '
        Me.TxtSubject.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtSubject, "TxtSubject")
        Me.TxtSubject.Name = "TxtSubject"
        '
        'TxtBody
        '
        Me.TxtBody.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtBody, "TxtBody")
        Me.TxtBody.Name = "TxtBody"
        '
        'LblEmailField
        '
        resources.ApplyResources(Me.LblEmailField, "LblEmailField")
        Me.LblEmailField.Name = "LblEmailField"
        '
        'CmbEmailField
        '
        resources.ApplyResources(Me.CmbEmailField, "CmbEmailField")
        Me.CmbEmailField.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbEmailField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEmailField.Fields = Nothing
        Me.CmbEmailField.FormattingEnabled = True
        Me.CmbEmailField.Name = "CmbEmailField"
        Me.CmbEmailField.SelectedField = Nothing
        '
        'FrmEmailAppDesigner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StaMain)
        Me.Controls.Add(Me.TlbMain)
        Me.KeyPreview = True
        Me.Name = "FrmEmailAppDesigner"
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.StaMain.ResumeLayout(False)
        Me.StaMain.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.NupAdressesPerMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainNew As ToolStripButton
    Friend WithEvents TlbMainSave As ToolStripButton
    Friend WithEvents TlbMainDelete As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainRefresh As ToolStripButton
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents StaMainSep1 As ToolStripStatusLabel
    Protected WithEvents StaMainIsDirty As ToolStripStatusLabel
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainExport As ToolStripButton
    Friend WithEvents ImgImages As ImageList
    Friend WithEvents ImgImagesScaled As ImageList
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents LblName As Label
    Friend WithEvents LblEmailApplication As Label
    Friend WithEvents LblAddressTarget As Label
    Friend WithEvents LblAdressesPerMessage As Label
    Friend WithEvents LblDesc As Label
    Friend WithEvents LblGeneral As Label
    Friend WithEvents LblEmailApplicationSettings As Label
    Friend WithEvents LblEmailSettings As Label
    Friend WithEvents LblSubject As Label
    Friend WithEvents LblBody As Label
    Friend WithEvents TxtName As TextBox
    Friend WithEvents TxtDesc As TextBox
    Friend WithEvents CmbEmailApplication As ComboBox
    Friend WithEvents CmbAddressTarget As ComboBox
    Friend WithEvents NupAdressesPerMessage As NumericUpDown
    Friend WithEvents TxtSubject As TextBox
    Friend WithEvents TxtBody As TextBox
    Friend WithEvents LblEmailField As Label
    Friend WithEvents CmbEmailField As UI.Components.FieldCombobox
End Class
