<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CntWelcome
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntWelcome))
        Me.GbxMain = New System.Windows.Forms.GroupBox
        Me.BtnOpenDatabase = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BtnNewDatabase = New System.Windows.Forms.Button
        Me.LblDesc = New System.Windows.Forms.Label
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel
        Me.GbxMain.SuspendLayout()
        Me.TlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'GbxMain
        '
        Me.GbxMain.Controls.Add(Me.BtnOpenDatabase)
        Me.GbxMain.Controls.Add(Me.Panel1)
        Me.GbxMain.Controls.Add(Me.BtnNewDatabase)
        Me.GbxMain.Controls.Add(Me.LblDesc)
        resources.ApplyResources(Me.GbxMain, "GbxMain")
        Me.GbxMain.Name = "GbxMain"
        Me.GbxMain.TabStop = False
        '
        'BtnOpenDatabase
        '
        resources.ApplyResources(Me.BtnOpenDatabase, "BtnOpenDatabase")
        Me.BtnOpenDatabase.Name = "BtnOpenDatabase"
        Me.BtnOpenDatabase.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'BtnNewDatabase
        '
        resources.ApplyResources(Me.BtnNewDatabase, "BtnNewDatabase")
        Me.BtnNewDatabase.Name = "BtnNewDatabase"
        Me.BtnNewDatabase.UseVisualStyleBackColor = True
        '
        'LblDesc
        '
        resources.ApplyResources(Me.LblDesc, "LblDesc")
        Me.LblDesc.Name = "LblDesc"
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.GbxMain, 1, 1)
        Me.TlpMain.Name = "TlpMain"
        '
        'CntWelcome
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Name = "CntWelcome"
        Me.GbxMain.ResumeLayout(False)
        Me.TlpMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GbxMain As System.Windows.Forms.GroupBox
    Friend WithEvents BtnOpenDatabase As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnNewDatabase As System.Windows.Forms.Button
    Friend WithEvents LblDesc As System.Windows.Forms.Label
    Friend WithEvents TlpMain As System.Windows.Forms.TableLayoutPanel

End Class
