Imports XPTable.Models
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain
Imports System.Windows.Forms
Imports LanviRio.Common

''' <summary>
''' Single-column list of saved filters, one row per EntityFilter, each row with the filter icon.
''' Rows are rebuilt only when LoadList is called.
''' </summary>
Public Class EntityFilterList

	Private ReadOnly Images As New ImageList
	Private ReadOnly ImagesScaled As New ImageList

	Public Sub New()
		InitializeComponent()

		Images.ColorDepth = ColorDepth.Depth32Bit
		Images.Images.Add(My.Resources.BitmapResource.filter)

		Using g As System.Drawing.Graphics = CreateGraphics()
			Helpers.ImageScalingHelper.ScaleImageList(Images, ImagesScaled, g)
		End Using
		SmallImageList = ImagesScaled
	End Sub

	Private _EntityFilters As IEnumerable(Of EntityFilter)

	Public Property EntityFilters() As IEnumerable(Of EntityFilter)
		Get
			Return _EntityFilters
		End Get
		Set(ByVal value As IEnumerable(Of EntityFilter))
			_EntityFilters = value
		End Set
	End Property

	Public Sub LoadList()
		' If EntityFilters is Nothing, the existing rows stay. An empty collection clears the
		' list.
		If EntityFilters Is Nothing Then Return

		BeginUpdate()

		ClearList()

		For Each ef As EntityFilter In EntityFilters
			Dim lvi As New ListViewItem
			lvi.Text = ef.Name
			lvi.ImageIndex = 0

			lvi.SubItems.Add(String.Empty)

			' The filter object rides on the row, so a selection resolves to its EntityFilter.
			lvi.Tag = ef
			Items.Add(lvi)
		Next

		' Columns are sized to their header text, then the name column is widened to at least 200
		' pixels. A 120-pixel header becomes 200; a 250-pixel one stays 250.
		AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
		If ClnName.Width < 200 Then ClnName.Width = 200

		EndUpdate()
	End Sub

	Public Sub ClearList()
		Items.Clear()
	End Sub

End Class
