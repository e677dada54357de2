<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldConditionEditor
	Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	' NOTE: The following procedure is required by the Windows Form Designer
	' It can be modified using the Windows Form Designer.
	' Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FieldConditionEditor))
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LblParameters = New System.Windows.Forms.Label()
        Me.LblOperator = New System.Windows.Forms.Label()
        Me.LblField = New System.Windows.Forms.Label()
        Me.CmbField = New System.Windows.Forms.ComboBox()
        Me.GbxSep1 = New System.Windows.Forms.GroupBox()
        Me.CmbOperator = New System.Windows.Forms.ComboBox()
        Me.PrgParameters = New LanviRio.UI.Viewer.ConditionPropertyGrid()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.LblParameters, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LblOperator, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LblField, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CmbField, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GbxSep1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CmbOperator, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.PrgParameters, 1, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'LblParameters
        '
        resources.ApplyResources(Me.LblParameters, "LblParameters")
        Me.LblParameters.Name = "LblParameters"
        '
        'LblOperator
        '
        resources.ApplyResources(Me.LblOperator, "LblOperator")
        Me.LblOperator.Name = "LblOperator"
        '
        'LblField
        '
        resources.ApplyResources(Me.LblField, "LblField")
        Me.LblField.Name = "LblField"
        '
        'CmbField
        '
        resources.ApplyResources(Me.CmbField, "CmbField")
        Me.CmbField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbField.FormattingEnabled = True
        Me.CmbField.Name = "CmbField"
        '
        'GbxSep1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.GbxSep1, 2)
        resources.ApplyResources(Me.GbxSep1, "GbxSep1")
        Me.GbxSep1.Name = "GbxSep1"
        Me.GbxSep1.TabStop = False
        '
        'CmbOperator
        '
        Me.CmbOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CmbOperator, "CmbOperator")
        Me.CmbOperator.FormattingEnabled = True
        Me.CmbOperator.Name = "CmbOperator"
        '
        'PrgParameters
        '
        resources.ApplyResources(Me.PrgParameters, "PrgParameters")
        Me.PrgParameters.Name = "PrgParameters"
        '
        'FieldConditionEditor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.PicImage)
        Me.Name = "FieldConditionEditor"
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents PicImage As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents LblParameters As Label
    Friend WithEvents LblOperator As Label
    Friend WithEvents LblField As Label
    Friend WithEvents CmbField As ComboBox
    Friend WithEvents GbxSep1 As GroupBox
    Friend WithEvents CmbOperator As ComboBox
    Friend WithEvents PrgParameters As ConditionPropertyGrid
#End Region
End Class
