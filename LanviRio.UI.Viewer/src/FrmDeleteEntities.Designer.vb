Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmDeleteEntities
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDeleteEntities))
        Dim DataSourceColumnBinder1 As XPTable.Models.DataSourceColumnBinder = New XPTable.Models.DataSourceColumnBinder()
        Dim DragDropRenderer1 As XPTable.Renderers.DragDropRenderer = New XPTable.Renderers.DragDropRenderer()
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.LstEntities = New LanviRio.UI.EntityTable.EntityTable.DynamicEntityTable()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnYes = New System.Windows.Forms.Button()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LstEntities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'LblDescription
        '
        resources.ApplyResources(Me.LblDescription, "LblDescription")
        Me.LblDescription.Name = "LblDescription"
        '
        'LstEntities
        '
        Me.LstEntities.BorderColor = System.Drawing.Color.Black
        Me.LstEntities.ColumnFields = Nothing
        Me.LstEntities.ContextMenuStripMultiple = Nothing
        Me.LstEntities.ContextMenuStripSingle = Nothing
        Me.LstEntities.DataMember = Nothing
        Me.LstEntities.DataSourceColumnBinder = DataSourceColumnBinder1
        resources.ApplyResources(Me.LstEntities, "LstEntities")
        DragDropRenderer1.ForeColor = System.Drawing.Color.Red
        Me.LstEntities.DragDropRenderer = DragDropRenderer1
        Me.LstEntities.Entities = Nothing
        Me.LstEntities.EntityType = Nothing
        Me.LstEntities.ExternalTotalCount = 0
        Me.LstEntities.FullRowSelect = True
        Me.LstEntities.GridLines = XPTable.Models.GridLines.Both
        Me.LstEntities.GridLinesContrainedToData = False
        Me.LstEntities.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.LstEntities.Manifest = Nothing
        Me.LstEntities.MultiSelect = True
        Me.LstEntities.Name = "LstEntities"
        Me.LstEntities.UnfocusedBorderColor = System.Drawing.Color.Black
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnYes
        '
        resources.ApplyResources(Me.BtnYes, "BtnYes")
        Me.BtnYes.Name = "BtnYes"
        Me.BtnYes.UseVisualStyleBackColor = True
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.FlpButtons, 0, 2)
        Me.TlpMain.Controls.Add(Me.LstEntities, 0, 1)
        Me.TlpMain.Controls.Add(Me.LblDescription, 0, 0)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Controls.Add(Me.BtnYes)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'FrmDeleteEntities
        '
        Me.AcceptButton = Me.BtnYes
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.PicImage)
        Me.KeyPreview = True
        Me.Name = "FrmDeleteEntities"
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LstEntities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicImage As System.Windows.Forms.PictureBox
    Friend WithEvents LblDescription As System.Windows.Forms.Label
    Friend WithEvents LstEntities As LanviRio.UI.EntityTable.EntityTable.DynamicEntityTable
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnYes As System.Windows.Forms.Button
    Friend WithEvents TlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlpButtons As System.Windows.Forms.FlowLayoutPanel
End Class
