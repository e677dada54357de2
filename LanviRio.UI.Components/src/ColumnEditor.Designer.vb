<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColumnEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColumnEditor))
        Me.TlpColumns = New System.Windows.Forms.TableLayoutPanel()
        Me.PanButtons = New System.Windows.Forms.Panel()
        Me.BtnResetToDefaults = New System.Windows.Forms.Button()
        Me.BtnDown = New System.Windows.Forms.Button()
        Me.BtnAddAll = New System.Windows.Forms.Button()
        Me.BtnUp = New System.Windows.Forms.Button()
        Me.BtnAdd = New System.Windows.Forms.Button()
        Me.BtnRemoveAll = New System.Windows.Forms.Button()
        Me.BtnRemove = New System.Windows.Forms.Button()
        Me.GbxAvailableTags = New System.Windows.Forms.GroupBox()
        Me.LstAvailable = New LanviRio.UI.Components.ColumnList()
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GbxSelectedTags = New System.Windows.Forms.GroupBox()
        Me.TlpSortColumns = New System.Windows.Forms.TableLayoutPanel()
        Me.LblRowHeight = New System.Windows.Forms.Label()
        Me.LstSelected = New LanviRio.UI.Components.ColumnList()
        Me.LblSortColumn = New System.Windows.Forms.Label()
        Me.LblSortOrder = New System.Windows.Forms.Label()
        Me.CmbSortOrder = New LanviRio.UI.Components.SortOrderCombobox()
        Me.CmbSortColumn = New LanviRio.UI.Components.ColumnCombobox()
        Me.NupRowHeight = New System.Windows.Forms.NumericUpDown()
        Me.TlpColumns.SuspendLayout()
        Me.PanButtons.SuspendLayout()
        Me.GbxAvailableTags.SuspendLayout()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GbxSelectedTags.SuspendLayout()
        Me.TlpSortColumns.SuspendLayout()
        CType(Me.NupRowHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TlpColumns
        '
        resources.ApplyResources(Me.TlpColumns, "TlpColumns")
        Me.TlpColumns.Controls.Add(Me.PanButtons, 1, 0)
        Me.TlpColumns.Controls.Add(Me.GbxAvailableTags, 0, 0)
        Me.TlpColumns.Controls.Add(Me.Panel1, 2, 0)
        Me.TlpColumns.Name = "TlpColumns"
        '
        'PanButtons
        '
        Me.PanButtons.Controls.Add(Me.BtnResetToDefaults)
        Me.PanButtons.Controls.Add(Me.BtnDown)
        Me.PanButtons.Controls.Add(Me.BtnAddAll)
        Me.PanButtons.Controls.Add(Me.BtnUp)
        Me.PanButtons.Controls.Add(Me.BtnAdd)
        Me.PanButtons.Controls.Add(Me.BtnRemoveAll)
        Me.PanButtons.Controls.Add(Me.BtnRemove)
        resources.ApplyResources(Me.PanButtons, "PanButtons")
        Me.PanButtons.Name = "PanButtons"
        '
        'BtnResetToDefaults
        '
        resources.ApplyResources(Me.BtnResetToDefaults, "BtnResetToDefaults")
        Me.BtnResetToDefaults.Name = "BtnResetToDefaults"
        Me.BtnResetToDefaults.UseVisualStyleBackColor = True
        '
        'BtnDown
        '
        resources.ApplyResources(Me.BtnDown, "BtnDown")
        Me.BtnDown.Name = "BtnDown"
        Me.BtnDown.UseVisualStyleBackColor = True
        '
        'BtnAddAll
        '
        resources.ApplyResources(Me.BtnAddAll, "BtnAddAll")
        Me.BtnAddAll.Name = "BtnAddAll"
        Me.BtnAddAll.UseVisualStyleBackColor = True
        '
        'BtnUp
        '
        resources.ApplyResources(Me.BtnUp, "BtnUp")
        Me.BtnUp.Name = "BtnUp"
        Me.BtnUp.UseVisualStyleBackColor = True
        '
        'BtnAdd
        '
        resources.ApplyResources(Me.BtnAdd, "BtnAdd")
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.UseVisualStyleBackColor = True
        '
        'BtnRemoveAll
        '
        resources.ApplyResources(Me.BtnRemoveAll, "BtnRemoveAll")
        Me.BtnRemoveAll.Name = "BtnRemoveAll"
        Me.BtnRemoveAll.UseVisualStyleBackColor = True
        '
        'BtnRemove
        '
        resources.ApplyResources(Me.BtnRemove, "BtnRemove")
        Me.BtnRemove.Name = "BtnRemove"
        Me.BtnRemove.UseVisualStyleBackColor = True
        '
        'GbxAvailableTags
        '
        Me.GbxAvailableTags.Controls.Add(Me.LstAvailable)
        Me.GbxAvailableTags.Controls.Add(Me.PicImage)
        resources.ApplyResources(Me.GbxAvailableTags, "GbxAvailableTags")
        Me.GbxAvailableTags.Name = "GbxAvailableTags"
        Me.GbxAvailableTags.TabStop = False
        '
        'LstAvailable
        '
        resources.ApplyResources(Me.LstAvailable, "LstAvailable")
        Me.LstAvailable.EntityColumns = Nothing
        Me.LstAvailable.FullRowSelect = True
        Me.LstAvailable.GridLines = True
        Me.LstAvailable.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstAvailable.HideSelection = False
        Me.LstAvailable.Name = "LstAvailable"
        Me.LstAvailable.UseCompatibleStateImageBehavior = False
        Me.LstAvailable.View = System.Windows.Forms.View.Details
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GbxSelectedTags)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'GbxSelectedTags
        '
        Me.GbxSelectedTags.Controls.Add(Me.TlpSortColumns)
        resources.ApplyResources(Me.GbxSelectedTags, "GbxSelectedTags")
        Me.GbxSelectedTags.Name = "GbxSelectedTags"
        Me.GbxSelectedTags.TabStop = False
        '
        'TlpSortColumns
        '
        resources.ApplyResources(Me.TlpSortColumns, "TlpSortColumns")
        Me.TlpSortColumns.Controls.Add(Me.LblRowHeight, 0, 3)
        Me.TlpSortColumns.Controls.Add(Me.LstSelected, 0, 0)
        Me.TlpSortColumns.Controls.Add(Me.LblSortColumn, 0, 1)
        Me.TlpSortColumns.Controls.Add(Me.LblSortOrder, 0, 2)
        Me.TlpSortColumns.Controls.Add(Me.CmbSortOrder, 1, 2)
        Me.TlpSortColumns.Controls.Add(Me.CmbSortColumn, 1, 1)
        Me.TlpSortColumns.Controls.Add(Me.NupRowHeight, 1, 3)
        Me.TlpSortColumns.Name = "TlpSortColumns"
        '
        'LblRowHeight
        '
        resources.ApplyResources(Me.LblRowHeight, "LblRowHeight")
        Me.LblRowHeight.Name = "LblRowHeight"
        '
        'LstSelected
        '
        Me.TlpSortColumns.SetColumnSpan(Me.LstSelected, 2)
        resources.ApplyResources(Me.LstSelected, "LstSelected")
        Me.LstSelected.EntityColumns = Nothing
        Me.LstSelected.FullRowSelect = True
        Me.LstSelected.GridLines = True
        Me.LstSelected.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstSelected.HideSelection = False
        Me.LstSelected.Name = "LstSelected"
        Me.LstSelected.UseCompatibleStateImageBehavior = False
        Me.LstSelected.View = System.Windows.Forms.View.Details
        '
        'LblSortColumn
        '
        resources.ApplyResources(Me.LblSortColumn, "LblSortColumn")
        Me.LblSortColumn.Name = "LblSortColumn"
        '
        'LblSortOrder
        '
        resources.ApplyResources(Me.LblSortOrder, "LblSortOrder")
        Me.LblSortOrder.Name = "LblSortOrder"
        '
        'CmbSortOrder
        '
        resources.ApplyResources(Me.CmbSortOrder, "CmbSortOrder")
        Me.CmbSortOrder.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbSortOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSortOrder.FormattingEnabled = True
        Me.CmbSortOrder.Name = "CmbSortOrder"
        Me.CmbSortOrder.SortOrder = System.ComponentModel.ListSortDirection.Ascending
        '
        'CmbSortColumn
        '
        Me.CmbSortColumn.Columns = Nothing
        resources.ApplyResources(Me.CmbSortColumn, "CmbSortColumn")
        Me.CmbSortColumn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbSortColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSortColumn.FormattingEnabled = True
        Me.CmbSortColumn.Name = "CmbSortColumn"
        Me.CmbSortColumn.SelectedColumn = Nothing
        '
        'NupRowHeight
        '
        Me.NupRowHeight.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.NupRowHeight, "NupRowHeight")
        Me.NupRowHeight.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.NupRowHeight.Minimum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.NupRowHeight.Name = "NupRowHeight"
        Me.NupRowHeight.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'ColumnEditor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpColumns)
        Me.Name = "ColumnEditor"
        Me.TlpColumns.ResumeLayout(False)
        Me.PanButtons.ResumeLayout(False)
        Me.GbxAvailableTags.ResumeLayout(False)
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GbxSelectedTags.ResumeLayout(False)
        Me.TlpSortColumns.ResumeLayout(False)
        Me.TlpSortColumns.PerformLayout()
        CType(Me.NupRowHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TlpColumns As TableLayoutPanel
    Friend WithEvents PanButtons As Panel
    Friend WithEvents BtnAddAll As Button
    Friend WithEvents BtnAdd As Button
    Friend WithEvents BtnRemoveAll As Button
    Friend WithEvents BtnRemove As Button
    Friend WithEvents GbxAvailableTags As GroupBox
    Friend WithEvents PicImage As PictureBox
    Friend WithEvents LstAvailable As ColumnList
    Friend WithEvents Panel1 As Panel
    Friend WithEvents GbxSelectedTags As GroupBox
    Friend WithEvents TlpSortColumns As TableLayoutPanel
    Friend WithEvents LblSortColumn As Label
    Friend WithEvents LblSortOrder As Label
    Friend WithEvents LstSelected As ColumnList
    Friend WithEvents CmbSortOrder As SortOrderCombobox
    Friend WithEvents CmbSortColumn As ColumnCombobox
    Friend WithEvents BtnDown As Button
    Friend WithEvents BtnUp As Button
    Friend WithEvents BtnResetToDefaults As Button
    Friend WithEvents LblRowHeight As Label
    Friend WithEvents NupRowHeight As NumericUpDown
End Class
