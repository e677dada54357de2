<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CntNewField
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim cClnExampleData As XPTable.Models.DataSourceColumnBinder = New XPTable.Models.DataSourceColumnBinder()
        Dim cLstMain As XPTable.Renderers.DragDropRenderer = New XPTable.Renderers.DragDropRenderer()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntNewField))
        Me.LstMain = New LanviRio.UI.EntityTable.XPTableEx()
        Me.LstMainColumnModel = New XPTable.Models.ColumnModel()
        Me.ClnCheck = New XPTable.Models.CheckBoxColumn()
        Me.ClnFieldName = New XPTable.Models.TextColumn()
        Me.ClnFieldDesc = New XPTable.Models.TextColumn()
        Me.ClnExampleData = New XPTable.Models.TextColumn()
        Me.LstMainTableModel = New XPTable.Models.TableModel()
        CType(Me.LstMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LstMain
        '
        Me.LstMain.BorderColor = System.Drawing.Color.Black
        Me.LstMain.ColumnModel = Me.LstMainColumnModel
        Me.LstMain.DataMember = Nothing
        Me.LstMain.DataSourceColumnBinder = cClnExampleData
        resources.ApplyResources(Me.LstMain, "LstMain")
        cLstMain.ForeColor = System.Drawing.Color.Red
        Me.LstMain.DragDropRenderer = cLstMain
        Me.LstMain.FullRowSelect = True
        Me.LstMain.GridLines = XPTable.Models.GridLines.Both
        Me.LstMain.GridLinesContrainedToData = False
        Me.LstMain.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstMain.Name = "LstMain"
        Me.LstMain.TableModel = Me.LstMainTableModel
        Me.LstMain.UnfocusedBorderColor = System.Drawing.Color.Black
        '
        'LstMainColumnModel
        '
        Me.LstMainColumnModel.Columns.AddRange(New XPTable.Models.Column() {Me.ClnCheck, Me.ClnFieldName, Me.ClnFieldDesc, Me.ClnExampleData})
        '
        'ClnCheck
        '
        resources.ApplyResources(Me.ClnCheck, "ClnCheck")
        Me.ClnCheck.CheckSize = New System.Drawing.Size(16, 16)
        Me.ClnCheck.DrawText = False
        Me.ClnCheck.Editable = False
        Me.ClnCheck.IsTextTrimmed = False
        Me.ClnCheck.Resizable = False
        Me.ClnCheck.Sortable = False
        '
        'ClnFieldName
        '
        Me.ClnFieldName.Editable = False
        Me.ClnFieldName.IsTextTrimmed = False
        Me.ClnFieldName.Sortable = False
        resources.ApplyResources(Me.ClnFieldName, "ClnFieldName")
        '
        'ClnFieldDesc
        '
        Me.ClnFieldDesc.Editable = False
        Me.ClnFieldDesc.IsTextTrimmed = False
        Me.ClnFieldDesc.Sortable = False
        resources.ApplyResources(Me.ClnFieldDesc, "ClnFieldDesc")
        '
        'ClnExampleData
        '
        Me.ClnExampleData.Editable = False
        Me.ClnExampleData.IsTextTrimmed = False
        Me.ClnExampleData.Sortable = False
        resources.ApplyResources(Me.ClnExampleData, "ClnExampleData")
        '
        'LstMainTableModel
        '
        Me.LstMainTableModel.RowHeight = 16
        '
        'CntNewField
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LstMain)
        Me.Name = "CntNewField"
        CType(Me.LstMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LstMain As UI.EntityTable.XPTableEx
    Friend WithEvents LstMainColumnModel As XPTable.Models.ColumnModel
    Friend WithEvents LstMainTableModel As XPTable.Models.TableModel
    Friend WithEvents ClnCheck As XPTable.Models.CheckBoxColumn
    Friend WithEvents ClnFieldName As XPTable.Models.TextColumn
    Friend WithEvents ClnFieldDesc As XPTable.Models.TextColumn
    Friend WithEvents ClnExampleData As XPTable.Models.TextColumn

End Class
