<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmColumnWidthDesigner
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataSourceColumnBinder1 As XPTable.Models.DataSourceColumnBinder = New XPTable.Models.DataSourceColumnBinder()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmColumnWidthDesigner))
        Dim DragDropRenderer1 As XPTable.Renderers.DragDropRenderer = New XPTable.Renderers.DragDropRenderer()
        Me.LstMainColumnModel = New XPTable.Models.ColumnModel()
        Me.LstMainTableModel = New XPTable.Models.TableModel()
        Me.PanList = New System.Windows.Forms.Panel()
        Me.LstMain = New LanviRio.UI.EntityTable.XPTableEx()
        Me.TxtDescription = New System.Windows.Forms.TextBox()
        Me.TxtHeader = New System.Windows.Forms.Label()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.PanList.SuspendLayout()
        CType(Me.LstMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanList
        '
        Me.PanList.Controls.Add(Me.LstMain)
        Me.PanList.Controls.Add(Me.TxtDescription)
        Me.PanList.Controls.Add(Me.TxtHeader)
        resources.ApplyResources(Me.PanList, "PanList")
        Me.PanList.Name = "PanList"
        '
        'LstMain
        '
        Me.LstMain.BorderColor = System.Drawing.Color.Black
        Me.LstMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstMain.ColumnModel = Me.LstMainColumnModel
        Me.LstMain.DataMember = Nothing
        Me.LstMain.DataSourceColumnBinder = DataSourceColumnBinder1
        resources.ApplyResources(Me.LstMain, "LstMain")
        DragDropRenderer1.ForeColor = System.Drawing.Color.Red
        Me.LstMain.DragDropRenderer = DragDropRenderer1
        Me.LstMain.FullRowSelect = True
        Me.LstMain.GridLinesContrainedToData = False
        Me.LstMain.Name = "LstMain"
        Me.LstMain.TableModel = Me.LstMainTableModel
        Me.LstMain.UnfocusedBorderColor = System.Drawing.Color.Black
        '
        'TxtDescription
        '
        Me.TxtDescription.BackColor = System.Drawing.SystemColors.Info
        Me.TxtDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtDescription, "TxtDescription")
        Me.TxtDescription.Name = "TxtDescription"
        Me.TxtDescription.ReadOnly = True
        '
        'TxtHeader
        '
        Me.TxtHeader.BackColor = System.Drawing.SystemColors.Info
        resources.ApplyResources(Me.TxtHeader, "TxtHeader")
        Me.TxtHeader.Name = "TxtHeader"
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnOk)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'FrmColumnWidthDesigner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanList)
        Me.Controls.Add(Me.FlpButtons)
        Me.KeyPreview = True
        Me.Name = "FrmColumnWidthDesigner"
        Me.PanList.ResumeLayout(False)
        Me.PanList.PerformLayout()
        CType(Me.LstMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LstMainColumnModel As XPTable.Models.ColumnModel
    Friend WithEvents LstMainTableModel As XPTable.Models.TableModel
    Friend WithEvents PanList As Panel
    Friend WithEvents LstMain As UI.EntityTable.XPTableEx
    Friend WithEvents TxtDescription As TextBox
    Friend WithEvents TxtHeader As Label
    Friend WithEvents BtnOk As Button
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
