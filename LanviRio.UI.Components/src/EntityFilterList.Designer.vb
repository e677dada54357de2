Partial Class EntityFilterList
	Inherits ListviewEx

	Friend WithEvents ClnName As System.Windows.Forms.ColumnHeader

	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EntityFilterList))
		Me.ClnName = New System.Windows.Forms.ColumnHeader
		Me.SuspendLayout()
		'
		'ClnName
		'
		resources.ApplyResources(Me.ClnName, "ClnName")
		'
		'EntityFilterList
		'
		Me.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClnName})
		Me.FullRowSelect = True
		Me.GridLines = True
		Me.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.View = System.Windows.Forms.View.Details
		Me.ResumeLayout(False)

	End Sub

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			For Each item As System.Windows.Forms.ListViewItem In Items
				item.Tag = Nothing
			Next

			ClearList()
			EntityFilters = Nothing
			Images.Dispose()
			ImagesScaled.Dispose()
		End If

		MyBase.Dispose(disposing)
	End Sub

End Class
