<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")>
Partial Class PanWelcome
    Inherits PanBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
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
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PanWelcome))
        GbxMain = New GroupBox()
        BtnDatabaseEditor = New Button()
        Panel2 = New Panel()
        BtnOpenDatabase = New Button()
        Panel1 = New Panel()
        BtnNewDatabase = New Button()
        LblDesc = New Label()
        TlpMain = New TableLayoutPanel()
        GbxMain.SuspendLayout()
        TlpMain.SuspendLayout()
        SuspendLayout()
        ' 
        ' GbxMain
        ' 
        GbxMain.Controls.Add(BtnDatabaseEditor)
        GbxMain.Controls.Add(Panel2)
        GbxMain.Controls.Add(BtnOpenDatabase)
        GbxMain.Controls.Add(Panel1)
        GbxMain.Controls.Add(BtnNewDatabase)
        GbxMain.Controls.Add(LblDesc)
        resources.ApplyResources(GbxMain, "GbxMain")
        GbxMain.Name = "GbxMain"
        GbxMain.TabStop = False
        ' 
        ' BtnDatabaseEditor
        ' 
        resources.ApplyResources(BtnDatabaseEditor, "BtnDatabaseEditor")
        BtnDatabaseEditor.Name = "BtnDatabaseEditor"
        BtnDatabaseEditor.UseVisualStyleBackColor = True
        ' 
        ' Panel2
        ' 
        resources.ApplyResources(Panel2, "Panel2")
        Panel2.Name = "Panel2"
        ' 
        ' BtnOpenDatabase
        ' 
        resources.ApplyResources(BtnOpenDatabase, "BtnOpenDatabase")
        BtnOpenDatabase.Name = "BtnOpenDatabase"
        BtnOpenDatabase.UseVisualStyleBackColor = True
        ' 
        ' Panel1
        ' 
        resources.ApplyResources(Panel1, "Panel1")
        Panel1.Name = "Panel1"
        ' 
        ' BtnNewDatabase
        ' 
        resources.ApplyResources(BtnNewDatabase, "BtnNewDatabase")
        BtnNewDatabase.Name = "BtnNewDatabase"
        BtnNewDatabase.UseVisualStyleBackColor = True
        ' 
        ' LblDesc
        ' 
        resources.ApplyResources(LblDesc, "LblDesc")
        LblDesc.Name = "LblDesc"
        ' 
        ' TlpMain
        ' 
        resources.ApplyResources(TlpMain, "TlpMain")
        TlpMain.Controls.Add(GbxMain, 1, 1)
        TlpMain.Name = "TlpMain"
        ' 
        ' PanWelcome
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        CloseButton = False
        CloseButtonVisible = False
        Controls.Add(TlpMain)
        IconBitmap = CType(resources.GetObject("$this.IconBitmap"), Bitmap)
        KeyPreview = True
        Name = "PanWelcome"
        TabPageContextMenuStrip = Nothing
        GbxMain.ResumeLayout(False)
        TlpMain.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents GbxMain As GroupBox
    Friend WithEvents BtnDatabaseEditor As Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BtnOpenDatabase As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BtnNewDatabase As Button
    Friend WithEvents LblDesc As Label
    Friend WithEvents TlpMain As TableLayoutPanel
End Class
