<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmQuickSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmQuickSearch))
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.LblSearchFor = New System.Windows.Forms.Label()
        Me.TxtSearchFor = New System.Windows.Forms.TextBox()
        Me.LblConditions = New System.Windows.Forms.Label()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.CntFields = New LanviRio.UI.Components.CheckedListBoxEx()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'LblSearchFor
        '
        resources.ApplyResources(Me.LblSearchFor, "LblSearchFor")
        Me.LblSearchFor.Name = "LblSearchFor"
        '
        'TxtSearchFor
        '
        Me.TxtSearchFor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtSearchFor, "TxtSearchFor")
        Me.TxtSearchFor.Name = "TxtSearchFor"
        '
        'LblConditions
        '
        resources.ApplyResources(Me.LblConditions, "LblConditions")
        Me.LblConditions.Name = "LblConditions"
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.FlpButtons, 1, 3)
        Me.TlpMain.Controls.Add(Me.LblConditions, 0, 2)
        Me.TlpMain.Controls.Add(Me.TxtSearchFor, 1, 1)
        Me.TlpMain.Controls.Add(Me.LblSearchFor, 0, 1)
        Me.TlpMain.Controls.Add(Me.LblDescription, 0, 0)
        Me.TlpMain.Controls.Add(Me.CntFields, 1, 2)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Controls.Add(Me.BtnOk)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'LblDescription
        '
        resources.ApplyResources(Me.LblDescription, "LblDescription")
        Me.TlpMain.SetColumnSpan(Me.LblDescription, 2)
        Me.LblDescription.Name = "LblDescription"
        '
        'CntFields
        '
        resources.ApplyResources(Me.CntFields, "CntFields")
        Me.CntFields.Name = "CntFields"
        '
        'FrmQuickSearch
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.PicImage)
        Me.KeyPreview = True
        Me.Name = "FrmQuickSearch"
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicImage As PictureBox
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnOk As Button
    Friend WithEvents LblSearchFor As Label
    Friend WithEvents TxtSearchFor As TextBox
    Friend WithEvents LblConditions As Label
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents LblDescription As Label
    Friend WithEvents CntFields As Components.CheckedListBoxEx
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
