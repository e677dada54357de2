Namespace UIEditor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEnumListTypeEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEnumListTypeEditor))
        BtnOk = New Button()
        LblDescription = New Label()
        PicImage = New PictureBox()
        LstEnumItems = New ListView()
        ClnEnumName = New ColumnHeader()
        TlpMain = New TableLayoutPanel()
        FlpButtons = New FlowLayoutPanel()
        CType(PicImage, ComponentModel.ISupportInitialize).BeginInit()
        TlpMain.SuspendLayout()
        FlpButtons.SuspendLayout()
        SuspendLayout()
        ' 
        ' BtnOk
        ' 
        resources.ApplyResources(BtnOk, "BtnOk")
        BtnOk.Name = "BtnOk"
        BtnOk.UseVisualStyleBackColor = True
        ' 
        ' LblDescription
        ' 
        resources.ApplyResources(LblDescription, "LblDescription")
        LblDescription.Name = "LblDescription"
        ' 
        ' PicImage
        ' 
        resources.ApplyResources(PicImage, "PicImage")
        PicImage.Name = "PicImage"
        PicImage.TabStop = False
        ' 
        ' LstEnumItems
        ' 
        LstEnumItems.Columns.AddRange(New ColumnHeader() {ClnEnumName})
        resources.ApplyResources(LstEnumItems, "LstEnumItems")
        LstEnumItems.FullRowSelect = True
        LstEnumItems.GridLines = True
        LstEnumItems.Name = "LstEnumItems"
        LstEnumItems.UseCompatibleStateImageBehavior = False
        LstEnumItems.View = View.Details
        ' 
        ' ClnEnumName
        ' 
        resources.ApplyResources(ClnEnumName, "ClnEnumName")
        ' 
        ' TlpMain
        ' 
        resources.ApplyResources(TlpMain, "TlpMain")
        TlpMain.Controls.Add(FlpButtons, 0, 2)
        TlpMain.Controls.Add(LblDescription, 0, 0)
        TlpMain.Controls.Add(LstEnumItems, 0, 1)
        TlpMain.Name = "TlpMain"
        ' 
        ' FlpButtons
        ' 
        resources.ApplyResources(FlpButtons, "FlpButtons")
        FlpButtons.Controls.Add(BtnOk)
        FlpButtons.Name = "FlpButtons"
        ' 
        ' FrmEnumListTypeEditor
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(TlpMain)
        Controls.Add(PicImage)
        KeyPreview = True
        Name = "FrmEnumListTypeEditor"
        SizeGripStyle = SizeGripStyle.Hide
        CType(PicImage, ComponentModel.ISupportInitialize).EndInit()
        TlpMain.ResumeLayout(False)
        TlpMain.PerformLayout()
        FlpButtons.ResumeLayout(False)
        FlpButtons.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents BtnOk As Button
    Friend WithEvents LblDescription As Label
    Friend WithEvents PicImage As PictureBox
    Friend WithEvents LstEnumItems As ListView
    Friend WithEvents ClnEnumName As ColumnHeader
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
End Namespace
