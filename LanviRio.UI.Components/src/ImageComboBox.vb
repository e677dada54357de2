''' <summary>
''' Owner-drawn, non-editable drop-down. Items are expected to be ComboBoxImageItem; any other item
''' is drawn from its ToString text with no image.
''' </summary>
Public Class ImageComboBox
	Inherits ComboBox

	Private ReadOnly _imageList As New ImageList

	Public Sub New()
		DropDownStyle = ComboBoxStyle.DropDownList
		DrawMode = DrawMode.OwnerDrawFixed

		Dim g As Graphics = CreateGraphics()
		' The image size follows the screen DPI relative to 96, reduced by 10 percent. At 144 DPI
		' the factor is 1.5 × 0.9 = 1.35, so the default 16×16 size becomes 22×22 after CInt
		' rounding.
		Dim scaleX As Double = g.DpiX / 96.0F * 0.9
		Dim scaleY As Double = g.DpiY / 96.0F * 0.9
		g.Dispose()
		_imageList.ImageSize = New Size(CInt(_imageList.ImageSize.Width * scaleX), CInt(_imageList.ImageSize.Height * scaleY))
	End Sub

	Public ReadOnly Property ImageList() As ImageList
		Get
			Return _imageList
		End Get
	End Property

	Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
		e.DrawBackground()
		e.DrawFocusRectangle()

		Dim item As New ComboBoxImageItem
		Dim imageSize As New Size
		imageSize = _imageList.ImageSize
		Dim bounds As New Rectangle
		bounds = e.Bounds

		Using textBrush As New SolidBrush(e.ForeColor)
			' An index of -1 (no item) gets only the background and focus rectangle.
			If e.Index <> -1 Then
				Try
					' CType throws when the item is not a ComboBoxImageItem, and the Catch then draws
					' the item's ToString text instead.
					item = CType(Items(e.Index), ComboBoxImageItem)
					If item.ImageIndex <> -1 Then
						ImageList.Draw(e.Graphics, bounds.Left, bounds.Top, item.ImageIndex)
						' The text is shifted right by the image width so it sits beside the icon.
						e.Graphics.DrawString(item.Text, e.Font, textBrush, bounds.Left + imageSize.Width, bounds.Top)
					Else
						e.Graphics.DrawString(item.Text, e.Font, textBrush, bounds.Left, bounds.Top)
					End If
				Catch ex As Exception
					If e.Index <> -1 Then
						e.Graphics.DrawString(Items(e.Index).ToString, e.Font, textBrush, bounds.Left, bounds.Top)
					Else
						e.Graphics.DrawString(Text, e.Font, textBrush, bounds.Left, bounds.Top)
					End If
				End Try
			End If
		End Using

		MyBase.OnDrawItem(e)
	End Sub

End Class
