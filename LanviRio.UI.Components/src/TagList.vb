Imports XPTable.Models
Imports LanviRio.Domain.Tag
Imports LanviRio.Domain
Imports LanviRio.Common

''' <summary>
''' Single-column list of tags, shown sorted by name. Every row gets the first icon.
''' </summary>
Public Class TagList

	Private ReadOnly Images As New ImageList
	Private ReadOnly ImagesScaled As New ImageList

	Public Sub New()
		InitializeComponent()

		Images.ColorDepth = ColorDepth.Depth32Bit
		Images.Images.Add(My.Resources.BitmapResource.tag_blue)
		Images.Images.Add(My.Resources.BitmapResource.tag_blue_new)

		Using g = CreateGraphics()
			Helpers.ImageScalingHelper.ScaleImageList(Images, ImagesScaled, g)
		End Using
		SmallImageList = ImagesScaled
	End Sub

	Private _Tags As IEnumerable(Of Tag)

	Public Property Tags() As IEnumerable(Of Tag)
		Get
			Return _Tags
		End Get
		Set(ByVal value As IEnumerable(Of Tag))
			_Tags = value
		End Set
	End Property



	Public Sub LoadList()
		' If Tags is Nothing, the list is left unchanged. An empty collection clears it.
		If Tags Is Nothing Then Return

		BeginUpdate()

		ClearList()

		' Order By runs when the loop enumerates it and sorts by Name with the default comparer.
		' Tags with equal names keep their incoming order.
		Dim sortedTags = From x In Tags Order By x.Name

		For Each t As Tag In sortedTags
			Dim lvi As New ListViewItem
			lvi.Text = t.Name
			lvi.ImageIndex = 0

			lvi.SubItems.Add(String.Empty)

			lvi.Tag = t
			Items.Add(lvi)
		Next

		AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
		' Header-based sizing, then a minimum width of 200 pixels for the name column. For
		' example, 90 becomes 200.
		If ClnName.Width < 200 Then ClnName.Width = 200

		EndUpdate()
	End Sub

	Public Sub ClearList()
		Items.Clear()
	End Sub

End Class
