<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DatabaseTypeList
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataSourceColumnBinder40 As XPTable.Models.DataSourceColumnBinder = New XPTable.Models.DataSourceColumnBinder
        Dim DragDropRenderer11 As XPTable.Renderers.DragDropRenderer = New XPTable.Renderers.DragDropRenderer
        Me.TxtSeletedDatabaseDesc = New System.Windows.Forms.TextBox
        Me.CntColumnModel = New XPTable.Models.ColumnModel
        Me.ClnImage = New XPTable.Models.ImageColumn
        Me.ClnName = New XPTable.Models.TextColumn
        Me.CntTableModel = New XPTable.Models.TableModel
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel
        Me.LstDatabases = New LanviRio.UI.EntityTable.XPTableEx
        Me.TlpMain.SuspendLayout()
        CType(Me.LstDatabases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtSeletedDatabaseDesc
        '
        Me.TxtSeletedDatabaseDesc.BackColor = System.Drawing.SystemColors.Info
        Me.TxtSeletedDatabaseDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSeletedDatabaseDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtSeletedDatabaseDesc.Location = New System.Drawing.Point(490, 5)
        Me.TxtSeletedDatabaseDesc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TxtSeletedDatabaseDesc.Multiline = True
        Me.TxtSeletedDatabaseDesc.Name = "TxtSeletedDatabaseDesc"
        Me.TxtSeletedDatabaseDesc.ReadOnly = True
        Me.TxtSeletedDatabaseDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtSeletedDatabaseDesc.Size = New System.Drawing.Size(723, 419)
        Me.TxtSeletedDatabaseDesc.TabIndex = 9
        Me.TxtSeletedDatabaseDesc.TabStop = False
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
        Me.ClnImage.Text = ""
        Me.ClnImage.ToolTipText = ""
        Me.ClnImage.Width = 32
        '
        'ClnName
        '
        Me.ClnName.Editable = False
        Me.ClnName.IsTextTrimmed = False
        Me.ClnName.Resizable = False
        Me.ClnName.Sortable = False
        Me.ClnName.Text = ""
        Me.ClnName.ToolTipText = ""
        '
        'CntTableModel
        '
        Me.CntTableModel.RowHeight = 32
        '
        'TlpMain
        '
        Me.TlpMain.ColumnCount = 2
        Me.TlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TlpMain.Controls.Add(Me.TxtSeletedDatabaseDesc, 0, 0)
        Me.TlpMain.Controls.Add(Me.LstDatabases, 0, 0)
        Me.TlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TlpMain.Location = New System.Drawing.Point(0, 0)
        Me.TlpMain.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TlpMain.Name = "TlpMain"
        Me.TlpMain.RowCount = 1
        Me.TlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpMain.Size = New System.Drawing.Size(1217, 429)
        Me.TlpMain.TabIndex = 9
        '
        'LstDatabases
        '
        Me.LstDatabases.BorderColor = System.Drawing.Color.Black
        Me.LstDatabases.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstDatabases.ColumnModel = Me.CntColumnModel
        Me.LstDatabases.DataMember = Nothing
        Me.LstDatabases.DataSourceColumnBinder = DataSourceColumnBinder40
        Me.LstDatabases.Dock = System.Windows.Forms.DockStyle.Fill
        DragDropRenderer11.ForeColor = System.Drawing.Color.Red
        Me.LstDatabases.DragDropRenderer = DragDropRenderer11
        Me.LstDatabases.FullRowSelect = True
        Me.LstDatabases.GridLinesContrainedToData = False
        Me.LstDatabases.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstDatabases.Location = New System.Drawing.Point(4, 5)
        Me.LstDatabases.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LstDatabases.Name = "LstDatabases"
        Me.LstDatabases.NoItemsText = "No items available"
        Me.LstDatabases.Size = New System.Drawing.Size(478, 419)
        Me.LstDatabases.TabIndex = 8
        Me.LstDatabases.TableModel = Me.CntTableModel
        Me.LstDatabases.UnfocusedBorderColor = System.Drawing.Color.Black
        '
        'DatabaseTypeList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Name = "DatabaseTypeList"
        Me.Size = New System.Drawing.Size(1217, 429)
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        CType(Me.LstDatabases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TxtSeletedDatabaseDesc As Windows.Forms.TextBox
    Friend WithEvents CntColumnModel As XPTable.Models.ColumnModel
    Friend WithEvents ClnImage As XPTable.Models.ImageColumn
    Friend WithEvents ClnName As XPTable.Models.TextColumn
    Friend WithEvents CntTableModel As XPTable.Models.TableModel
    Friend WithEvents TlpMain As Windows.Forms.TableLayoutPanel
    Friend WithEvents LstDatabases As EntityTable.XPTableEx
End Class
