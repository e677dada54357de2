Imports XPTable.Models
Imports LanviRio.Domain.Tag
Imports LanviRio.Common

''' <summary>
''' XPTable version of the tag list: one non-sortable image column, one read-only row per tag
''' ordered by name. Each cell carries its own scaled icon.
''' </summary>
Public Class TagListEx
  Inherits LanviRio.UI.EntityTable.XPTableEx

  Private clnIcon As ImageColumn

  Private ReadOnly Images As New ImageList
  Private ReadOnly ImagesScaled As New ImageList
  Private TagIcon As Image

  Public Sub New()
    ' Only one row can be selected, and right-clicks do not change the selection.
    MultiSelect = False

    FullRowSelect = True
    Scrollable = True
    AllowRMBSelection = False
    HideSelection = False
    GridLinesContrainedToData = False
    NoItemsText = String.Empty
    BorderStyle = BorderStyle.None

    GridLines = GridLines.Both

    ' Fresh models must exist before the column is added and before the heights are set below.
    ColumnModel = New ColumnModel
    TableModel = New TableModel

    Images.ColorDepth = ColorDepth.Depth32Bit
    Images.Images.Add(My.Resources.BitmapResource.tag_blue)
    Images.Images.Add(My.Resources.BitmapResource.tag_blue_new)

    ' The scaled images are used directly by the cells rather than through an image-list property.
    Using g = CreateGraphics()
      Helpers.ImageScalingHelper.ScaleImageList(Images, ImagesScaled, g)
    End Using
    TagIcon = ImagesScaled.Images(0)

    clnIcon = New ImageColumn(My.Resources.LangResource.Tags)
    clnIcon.Sortable = False
    ColumnModel.Columns.Add(clnIcon)

    ' Fonts are adjusted first because the header and row heights below are taken from the
    ' adjusted fonts.
    HeaderFont = Helpers.FontSizePercentageHelper.AdjustFont(HeaderFont)
    Font = Helpers.FontSizePercentageHelper.AdjustFont(Font)

    ColumnModel.HeaderHeight = HeaderFont.Height
    TableModel.RowHeight = Font.Height
  End Sub

  Private _Tags As IEnumerable(Of Tag)

  ''' <summary>
  ''' Hidden from the designer so the tag collection is never written into form code.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Property Tags() As IEnumerable(Of Tag)
    Get
      Return _Tags
    End Get
    Set(ByVal value As IEnumerable(Of Tag))
      _Tags = value
    End Set
  End Property

  Public Sub LoadList()
    If Tags Is Nothing Then Return

    BeginUpdate()

    ClearList()

    Dim sortedTags = From x In Tags Order By x.Name

    For Each t As Tag In sortedTags
      Dim Row As New Row
      Row.Editable = False

      ' Every cell gets the first scaled icon, tag_blue.
      Dim cell = New Cell(t.Name, TagIcon)
      ' Content width is the measured text plus 20 pixels. A name measuring 80 pixels yields 100.
      cell.ContentWidth = System.Windows.Forms.TextRenderer.MeasureText(cell.Text, cell.Font).Width + 20

      Row.Cells.Add(cell)

      TableModel.Rows.Add(Row)
    Next

    EndUpdate()

    ' Sizing runs after all rows exist, then the column is held to at least 400 pixels. For
    ' example, 320 becomes 400.
    AutoResizeColumnWidths()
    If clnIcon.Width < 400 Then clnIcon.Width = 400
  End Sub

  Public Sub ClearList()
    TableModel.Rows.Clear()
  End Sub

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      ' Rows are cleared and the Tags reference is dropped before the source image list is
      ' disposed.
      ClearList()
      Tags = Nothing
      Images.Dispose()
      ImagesScaled.Dispose()
      If TagIcon IsNot Nothing Then TagIcon.Dispose()
    End If

    MyBase.Dispose(disposing)
  End Sub
End Class
