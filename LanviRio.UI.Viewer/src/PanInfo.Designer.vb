<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PanInfo
	Inherits PanBase

	'Form reemplaza a Dispose para limpiar la lista de componentes.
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

	'Requerido por el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer

	'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
	'Se puede modificar usando el Diseñador de Windows Forms.  
	'No lo modifique con el editor de código.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PanInfo))
		Me.GbxInfo = New System.Windows.Forms.GroupBox()
		Me.TlpInfo = New System.Windows.Forms.TableLayoutPanel()
		Me.TxtAdministrator = New System.Windows.Forms.TextBox()
		Me.TxtDescription = New System.Windows.Forms.TextBox()
		Me.LblName = New System.Windows.Forms.Label()
		Me.LblDescription = New System.Windows.Forms.Label()
		Me.LblAdministrator = New System.Windows.Forms.Label()
		Me.TxtName = New System.Windows.Forms.TextBox()
		Me.CntToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.GbxInfo.SuspendLayout()
		Me.TlpInfo.SuspendLayout()
		Me.SuspendLayout()
		'
		'GbxInfo
		'
		Me.GbxInfo.Controls.Add(Me.TlpInfo)
		resources.ApplyResources(Me.GbxInfo, "GbxInfo")
		Me.GbxInfo.Name = "GbxInfo"
		Me.GbxInfo.TabStop = False
		'
		'TlpInfo
		'
		resources.ApplyResources(Me.TlpInfo, "TlpInfo")
		Me.TlpInfo.Controls.Add(Me.TxtAdministrator, 1, 2)
		Me.TlpInfo.Controls.Add(Me.TxtDescription, 1, 1)
		Me.TlpInfo.Controls.Add(Me.LblName, 0, 0)
		Me.TlpInfo.Controls.Add(Me.LblDescription, 0, 1)
		Me.TlpInfo.Controls.Add(Me.LblAdministrator, 0, 2)
		Me.TlpInfo.Controls.Add(Me.TxtName, 1, 0)
		Me.TlpInfo.Name = "TlpInfo"
		'
		'TxtAdministrator
		'
		Me.TxtAdministrator.BackColor = System.Drawing.SystemColors.Info
		Me.TxtAdministrator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		resources.ApplyResources(Me.TxtAdministrator, "TxtAdministrator")
		Me.TxtAdministrator.Name = "TxtAdministrator"
		Me.TxtAdministrator.ReadOnly = True
		'
		'TxtDescription
		'
		Me.TxtDescription.BackColor = System.Drawing.SystemColors.Info
		Me.TxtDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		resources.ApplyResources(Me.TxtDescription, "TxtDescription")
		Me.TxtDescription.Name = "TxtDescription"
		Me.TxtDescription.ReadOnly = True
		'
		'LblName
		'
		resources.ApplyResources(Me.LblName, "LblName")
		Me.LblName.Name = "LblName"
		'
		'LblDescription
		'
		resources.ApplyResources(Me.LblDescription, "LblDescription")
		Me.LblDescription.Name = "LblDescription"
		'
		'LblAdministrator
		'
		resources.ApplyResources(Me.LblAdministrator, "LblAdministrator")
		Me.LblAdministrator.Name = "LblAdministrator"
		'
		'TxtName
		'
		Me.TxtName.BackColor = System.Drawing.SystemColors.Info
		Me.TxtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		resources.ApplyResources(Me.TxtName, "TxtName")
		Me.TxtName.Name = "TxtName"
		Me.TxtName.ReadOnly = True
		'
		'PanInfo
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CloseButton = False
		Me.CloseButtonVisible = False
		Me.Controls.Add(Me.GbxInfo)
		Me.IconBitmap = CType(resources.GetObject("$this.IconBitmap"), System.Drawing.Bitmap)
		Me.Name = "PanInfo"
		Me.TabPageContextMenuStrip = Nothing
		Me.GbxInfo.ResumeLayout(False)
		Me.TlpInfo.ResumeLayout(False)
		Me.TlpInfo.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents GbxInfo As System.Windows.Forms.GroupBox
	Friend WithEvents TlpInfo As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents LblName As System.Windows.Forms.Label
	Friend WithEvents LblDescription As System.Windows.Forms.Label
	Friend WithEvents LblAdministrator As System.Windows.Forms.Label
	Friend WithEvents TxtAdministrator As System.Windows.Forms.TextBox
	Friend WithEvents TxtDescription As System.Windows.Forms.TextBox
	Friend WithEvents TxtName As System.Windows.Forms.TextBox

	Friend WithEvents CntToolTip As System.Windows.Forms.ToolTip
End Class
