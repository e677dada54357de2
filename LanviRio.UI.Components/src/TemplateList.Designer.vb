<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemplateList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TemplateList))
        Dim DataSourceColumnBinder5 As XPTable.Models.DataSourceColumnBinder = New XPTable.Models.DataSourceColumnBinder()
        Dim DragDropRenderer4 As XPTable.Renderers.DragDropRenderer = New XPTable.Renderers.DragDropRenderer()
        Me.CntColumnModel = New XPTable.Models.ColumnModel()
        Me.ClnImage = New XPTable.Models.ImageColumn()
        Me.ClnName = New XPTable.Models.TextColumn()
        Me.CntTableModel = New XPTable.Models.TableModel()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtSeletedDatabaseDesc = New System.Windows.Forms.TextBox()
        Me.LstDatabases = New LanviRio.UI.EntityTable.XPTableEx()
        Me.TlpMain.SuspendLayout()
        CType(Me.LstDatabases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntColumnModel
        '
        Me.CntColumnModel.Columns.AddRange(New XPTable.Models.Column() {Me.ClnImage, Me.ClnName})
        '
        'ClnImage
        '
        Me.ClnImage.IsTextTrimmed = False
        Me.ClnImage.Resizable = False
        Me.ClnImage.Sortable = False
        resources.ApplyResources(Me.ClnImage, "ClnImage")
        '
        'ClnName
        '
        Me.ClnName.Editable = False
        Me.ClnName.IsTextTrimmed = False
        Me.ClnName.Resizable = False
        Me.ClnName.Sortable = False
        '
        'CntTableModel
        '
        Me.CntTableModel.RowHeight = 32
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.TxtSeletedDatabaseDesc, 0, 0)
        Me.TlpMain.Controls.Add(Me.LstDatabases, 0, 0)
        Me.TlpMain.Name = "TlpMain"
        '
        'TxtSeletedDatabaseDesc
        '
        Me.TxtSeletedDatabaseDesc.BackColor = System.Drawing.SystemColors.Info
        Me.TxtSeletedDatabaseDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TxtSeletedDatabaseDesc, "TxtSeletedDatabaseDesc")
        Me.TxtSeletedDatabaseDesc.Name = "TxtSeletedDatabaseDesc"
        Me.TxtSeletedDatabaseDesc.ReadOnly = True
        Me.TxtSeletedDatabaseDesc.TabStop = False
        '
        'LstDatabases
        '
        Me.LstDatabases.BorderColor = System.Drawing.Color.Black
        Me.LstDatabases.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstDatabases.ColumnModel = Me.CntColumnModel
        Me.LstDatabases.DataMember = Nothing
        Me.LstDatabases.DataSourceColumnBinder = DataSourceColumnBinder5
        resources.ApplyResources(Me.LstDatabases, "LstDatabases")
        DragDropRenderer4.ForeColor = System.Drawing.Color.Red
        Me.LstDatabases.DragDropRenderer = DragDropRenderer4
        Me.LstDatabases.FullRowSelect = True
        Me.LstDatabases.GridLinesContrainedToData = False
        Me.LstDatabases.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstDatabases.Name = "LstDatabases"
        Me.LstDatabases.TableModel = Me.CntTableModel
        Me.LstDatabases.UnfocusedBorderColor = System.Drawing.Color.Black
        '
        'TemplateList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Name = "TemplateList"
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        CType(Me.LstDatabases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CntColumnModel As XPTable.Models.ColumnModel
    Friend WithEvents CntTableModel As XPTable.Models.TableModel
    Friend WithEvents ClnImage As XPTable.Models.ImageColumn
    Friend WithEvents ClnName As XPTable.Models.TextColumn
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents TxtSeletedDatabaseDesc As TextBox
    Friend WithEvents LstDatabases As EntityTable.XPTableEx
End Class
