<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CntEnterFields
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntEnterFields))
        DgvFields = New DataGridView()
        ClnFieldName = New DataGridViewTextBoxColumn()
        ClnDatatype = New DataGridViewComboBoxColumn()
        TlbMain = New ToolStrip()
        TlbMainAdd = New ToolStripButton()
        TlbMainSep1 = New ToolStripSeparator()
        TlbMainMoveUp = New ToolStripButton()
        TlbMainMoveDown = New ToolStripButton()
        TlbMainSep2 = New ToolStripSeparator()
        TlbMainDelete = New ToolStripButton()

        CType(DgvFields, System.ComponentModel.ISupportInitialize).BeginInit()
        TlbMain.SuspendLayout()
        SuspendLayout()
        ' 
        ' DgvFields
        ' 
        DgvFields.AllowUserToResizeRows = False
        DgvFields.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DgvFields.Columns.AddRange(New DataGridViewColumn() {ClnFieldName, ClnDatatype})
        resources.ApplyResources(DgvFields, "DgvFields")
        DgvFields.Name = "DgvFields"
        DgvFields.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' 
        ' ClnFieldName
        ' 
        resources.ApplyResources(ClnFieldName, "ClnFieldName")
        ClnFieldName.Name = "ClnFieldName"
        ClnFieldName.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' ClnDatatype
        ' 
        resources.ApplyResources(ClnDatatype, "ClnDatatype")
        ClnDatatype.Name = "ClnDatatype"
        ' 
        ' TlbMain
        ' 
        TlbMain.ImageScalingSize = New Size(20, 20)
        TlbMain.Items.AddRange(New ToolStripItem() {TlbMainAdd, TlbMainSep1, TlbMainMoveUp, TlbMainMoveDown, TlbMainSep2, TlbMainDelete})
        resources.ApplyResources(TlbMain, "TlbMain")
        TlbMain.Name = "TlbMain"
        ' 
        ' TlbMainAdd
        ' 
        resources.ApplyResources(TlbMainAdd, "TlbMainAdd")
        TlbMainAdd.Name = "TlbMainAdd"
        ' 
        ' TlbMainSep1
        ' 
        TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(TlbMainSep1, "TlbMainSep1")
        ' 
        ' TlbMainMoveUp
        ' 
        resources.ApplyResources(TlbMainMoveUp, "TlbMainMoveUp")
        TlbMainMoveUp.Name = "TlbMainMoveUp"
        ' 
        ' TlbMainMoveDown
        ' 
        resources.ApplyResources(TlbMainMoveDown, "TlbMainMoveDown")
        TlbMainMoveDown.Name = "TlbMainMoveDown"
        ' 
        ' TlbMainSep2
        ' 
        TlbMainSep2.Name = "TlbMainSep2"
        resources.ApplyResources(TlbMainSep2, "TlbMainSep2")
        ' 
        ' TlbMainDelete
        ' 
        resources.ApplyResources(TlbMainDelete, "TlbMainDelete")
        TlbMainDelete.Name = "TlbMainDelete"
        ' 
        ' CntEnterFields
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(DgvFields)
        Controls.Add(TlbMain)
        Name = "CntEnterFields"
        CType(DgvFields, System.ComponentModel.ISupportInitialize).EndInit()
        TlbMain.ResumeLayout(False)
        TlbMain.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents DgvFields As DataGridView
    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainAdd As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainDelete As ToolStripButton
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainMoveUp As ToolStripButton
    Friend WithEvents TlbMainMoveDown As ToolStripButton
    Friend WithEvents ClnFieldName As DataGridViewTextBoxColumn
    Friend WithEvents ClnDatatype As DataGridViewComboBoxColumn
End Class
