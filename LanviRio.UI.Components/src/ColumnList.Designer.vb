Partial Class ColumnList
	Inherits ListviewEx

	Friend WithEvents ClnName As System.Windows.Forms.ColumnHeader
	Friend WithEvents ClnWidth As System.Windows.Forms.ColumnHeader

	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColumnList))
		Me.ClnName = New System.Windows.Forms.ColumnHeader()
		Me.ClnWidth = New System.Windows.Forms.ColumnHeader()
		Me.SuspendLayout()
		'
		'ClnName
		'
		resources.ApplyResources(Me.ClnName, "ClnName")
		'
		'ClnWidth
		'
		resources.ApplyResources(Me.ClnWidth, "ClnWidth")
		'
		'ColumnList
		'
		Me.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnName, Me.ClnWidth})
		Me.FullRowSelect = True
		Me.GridLines = True
		Me.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.View = System.Windows.Forms.View.Details
		Me.ResumeLayout(False)

	End Sub

End Class
