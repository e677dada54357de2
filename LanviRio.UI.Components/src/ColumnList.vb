Imports XPTable.Models
Imports LanviRio.Domain
Imports LanviRio.Common

''' <summary>
''' Detail-view list showing each entity column's field name and its width. LoadList builds the rows
''' from EntityColumns.
''' </summary>
Public Class ColumnList

	Private ReadOnly Images As New ImageList
	Private ReadOnly ImagesScaled As New ImageList

	Public Sub New()
		InitializeComponent()

		Images.ColorDepth = ColorDepth.Depth32Bit
		Images.Images.Add(My.Resources.BitmapResource.column_single)

		' The list shows the DPI-scaled copy. Every row uses ImageIndex 0, the single icon added
		' above.
		Using g = CreateGraphics()
			Helpers.ImageScalingHelper.ScaleImageList(Images, ImagesScaled, g)
		End Using
		SmallImageList = ImagesScaled
	End Sub

	Private _EntityColumns As IEnumerable(Of EntityListColumnInfo)

	Public Property EntityColumns() As IEnumerable(Of EntityListColumnInfo)
		Get
			Return _EntityColumns
		End Get
		Set(ByVal value As IEnumerable(Of EntityListColumnInfo))
			_EntityColumns = value
		End Set
	End Property



	Public Sub LoadList()
		' If EntityColumns is Nothing, the current rows are kept. An empty collection still clears
		' the list.
		If EntityColumns Is Nothing Then Return

		BeginUpdate()

		ClearList()

		For Each ci As EntityListColumnInfo In EntityColumns
			Dim lvi As New ListViewItem
			lvi.Text = ci.Field.Name
			lvi.ImageIndex = 0

			lvi.SubItems.Add(ci.Width.ToString)

			' The row keeps its EntityListColumnInfo, so a selected row maps back to its column.
			lvi.Tag = ci
			Items.Add(lvi)
		Next

		EndUpdate()
	End Sub

	Public Sub ClearList()
		Items.Clear()
	End Sub

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			Images.Dispose()
			ImagesScaled.Dispose()
		End If

		MyBase.Dispose(disposing)
	End Sub

End Class
