<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNewFilter
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNewFilter))
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.LblConditions = New System.Windows.Forms.Label()
        Me.CntConditions = New LanviRio.UI.Viewer.ConditionManager()
        Me.TxtDisplayName = New System.Windows.Forms.TextBox()
        Me.LblFilterName = New System.Windows.Forms.Label()
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblDescription
        '
        resources.ApplyResources(Me.LblDescription, "LblDescription")
        Me.TlpMain.SetColumnSpan(Me.LblDescription, 2)
        Me.LblDescription.Name = "LblDescription"
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.FlpButtons, 1, 3)
        Me.TlpMain.Controls.Add(Me.LblDescription, 0, 0)
        Me.TlpMain.Controls.Add(Me.LblConditions, 0, 2)
        Me.TlpMain.Controls.Add(Me.CntConditions, 1, 2)
        Me.TlpMain.Controls.Add(Me.TxtDisplayName, 1, 1)
        Me.TlpMain.Controls.Add(Me.LblFilterName, 0, 1)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Controls.Add(Me.BtnOk)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'LblConditions
        '
        resources.ApplyResources(Me.LblConditions, "LblConditions")
        Me.LblConditions.Name = "LblConditions"
        '
        'CntConditions
        '
        Me.CntConditions.ConditionContainer = Nothing
        Me.CntConditions.ConditionsReadOnly = False
        resources.ApplyResources(Me.CntConditions, "CntConditions")
        Me.CntConditions.Manifest = Nothing
        Me.CntConditions.Name = "CntConditions"
        '
        'TxtDisplayName
        '
        Me.TxtDisplayName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtDisplayName, "TxtDisplayName")
        Me.TxtDisplayName.Name = "TxtDisplayName"
        '
        'LblFilterName
        '
        resources.ApplyResources(Me.LblFilterName, "LblFilterName")
        Me.LblFilterName.Name = "LblFilterName"
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'FrmNewFilter
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.PicImage)
        Me.KeyPreview = True
        Me.Name = "FrmNewFilter"
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblDescription As Windows.Forms.Label
    Friend WithEvents TlpMain As Windows.Forms.TableLayoutPanel
    Friend WithEvents LblConditions As Windows.Forms.Label
    Friend WithEvents CntConditions As ConditionManager
    Friend WithEvents TxtDisplayName As Windows.Forms.TextBox
    Friend WithEvents LblFilterName As Windows.Forms.Label
    Friend WithEvents PicImage As Windows.Forms.PictureBox

    Friend WithEvents FlpButtons As Windows.Forms.FlowLayoutPanel
    Friend WithEvents BtnCancel As Windows.Forms.Button
    Friend WithEvents BtnOk As Windows.Forms.Button
End Class
