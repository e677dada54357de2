Imports LanviRio.UI
Imports XPTable.Models
Imports XPTable.Editors
Imports XPTable.Events
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain
Imports LanviRio.Common

''' <summary>
''' A tab page holding a two-column property/value table. It has grid lines from the settings,
''' column widths kept in the settings, a copy menu, and dragging of its rows out as a copy.
''' </summary>
Public Class FieldCategoryTabPage
    Inherits TabPage
    Implements ISummaryTabPage

    Public Sub New(ByVal name As String)

        ' Layout is suspended while the table, columns and menu are built, then resumed once at
        ' the end.
        SuspendLayout() 'FORM

        Me.Text = name

        SummaryListview = New EntityTable.XPTableEx() With {
            .MultiSelect = False,
            .FullRowSelect = True,
            .Scrollable = True,
            .AllowRMBSelection = False,
            .HideSelection = False,
            .GridLinesContrainedToData = False,
            .NoItemsText = String.Empty,
            .BorderStyle = BorderStyle.None}


        ' These three handlers make a small state machine. Mouse down arms a drag point, mouse
        ' move starts the drag, and mouse up disarms it.
        AddHandler SummaryListview.MouseDown, AddressOf ListMouseDown
        AddHandler SummaryListview.MouseMove, AddressOf ListMouseMove
        AddHandler SummaryListview.MouseUp, AddressOf ListMouseUp

        UpdateGridlines()


        SummaryListview.ColumnModel = New ColumnModel
        SummaryListview.TableModel = New TableModel

        ' Both columns default to 200 pixels. The saved widths are used only when both are above
        ' zero. isFirstShown is then set, so FirstShown will not overwrite the user's widths with
        ' proportional ones.
        Dim tabKeyColumnWidth As Integer = 200
        Dim tabValueColumnWidth As Integer = 200

        If Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane.TabKeyColumnWidth > 0 And
            Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane.TabValueColumnWidth > 0 Then
            tabKeyColumnWidth = Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane.TabKeyColumnWidth
            tabValueColumnWidth = Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane.TabValueColumnWidth

            isFirstShown = True
        End If


        ' Sorting is off, so rows stay in the order the Add*Row methods added them.
        clnProperty = New TextColumn(Language.My.Resources.LangResource._Property, tabKeyColumnWidth) With {.Sortable = False}
        clnValue = New TextColumn(Language.My.Resources.LangResource.Value, tabValueColumnWidth) With {.Sortable = False}

        ' Each width change is written back to the settings, which the next page built will read
        ' in its constructor.
        AddHandler clnProperty.PropertyChanged, AddressOf ColumnKeyPropertyChanged
        AddHandler clnValue.PropertyChanged, AddressOf ColumnValuePropertyChanged

        SummaryListview.ColumnModel.Columns.Add(clnProperty)
        SummaryListview.ColumnModel.Columns.Add(clnValue)

        ' Both fonts are scaled first, and the header and row heights come from the scaled fonts.
        ' Moving the height lines above this would size rows for the unscaled text.
        SummaryListview.HeaderFont = Common.Helpers.FontSizePercentageHelper.AdjustFont(SummaryListview.HeaderFont)
        SummaryListview.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(SummaryListview.Font)

        'Height
        SummaryListview.ColumnModel.HeaderHeight = SummaryListview.HeaderFont.Height
        SummaryListview.TableModel.RowHeight = SummaryListview.Font.Height

        SummaryListview.Dock = DockStyle.Fill
        Controls.Add(SummaryListview)

        'CONTEXTMENU
        cmsMainCopyCurrent.Text = Language.My.Resources.LangResource.CopyView
        cmsMainCopyCurrent.Image = My.Resources.BitmapResource.clipboard_sign

        cmsMain.Items.Add(cmsMainCopyCurrent)

        SummaryListview.ContextMenuStrip = cmsMain

        ResumeLayout()
    End Sub

#Region "Private form components"
    Private WithEvents cmsMain As New ContextMenuStrip
    Private WithEvents cmsMainCopyCurrent As New ToolStripMenuItem

    Private clnProperty As TextColumn
    Private clnValue As TextColumn

    ''' <summary>
    ''' An empty Point means no drag is armed. A press exactly at (0,0) therefore also counts as not
    ''' armed.
    ''' </summary>
    Private MouseDownStart As Point

    ''' <summary>
    ''' True once column widths are settled, either loaded from settings or set by FirstShown, so
    ''' proportional sizing happens at most once.
    ''' </summary>
    Private isFirstShown As Boolean

#End Region


    Private WithEvents _summaryListview As EntityTable.XPTableEx

    Public Property SummaryListview As EntityTable.XPTableEx
        Get
            Return _summaryListview
        End Get
        Private Set(ByVal value As EntityTable.XPTableEx)
            _summaryListview = value
        End Set
    End Property

    ''' <summary>
    ''' Besides removing the rows, this reapplies the grid-line setting, so a changed setting shows
    ''' up on the next clear or load.
    ''' </summary>
    Public Sub Clear()

        SummaryListview.TableModel.Rows.Clear()
        UpdateGridlines()

    End Sub

    Private Sub ContextMenuOpening() Handles cmsMain.Opening
        ' Assumes the page's grandparent is the BaseSummaryControl: page, then SummaryTabControl,
        ' then summary control. CType throws if the page sits elsewhere.
        Dim summaryControl As BaseSummaryControl = CType(Parent.Parent, BaseSummaryControl)
        cmsMainCopyCurrent.Enabled = (summaryControl.Entity IsNot Nothing)
    End Sub

    Private Sub CopyCurrentToClipboard() Handles cmsMainCopyCurrent.Click
        Dim toClipboard As New FieldCategoryTabToClipboard()
        toClipboard.ToClipboard(SummaryListview)
    End Sub

    ''' <summary>
    ''' Releasing the button disarms any pending drag.
    ''' </summary>
    Private Sub ListMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        AllowDrop = False
        MouseDownStart = New Point()
    End Sub

    Private Sub ListMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

        AllowDrop = False


        ' Presses on the header do not arm a drag, so resizing a column by dragging its header
        ' edge never starts a drag-and-drop.
        If Not SummaryListview.HeaderRectangle.Contains(e.Location) Then
            MouseDownStart = e.Location
        Else
            MouseDownStart = New Point()
        End If

    End Sub

    Private Sub ListMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' A drag starts only with the left button held, a drag point armed and at least one row
        ' present.
        If e.Button = MouseButtons.Left And MouseDownStart <> Nothing And SummaryListview.TableModel.Rows.Count > 0 Then
            ' The pointer must move further than the system double-click size on either axis. For
            ' example, with a 4×4 size and a press at (10,10), moving to (15,11) gives dx 5 > 4
            ' and starts the drag, while (13,12) does not.
            If Math.Abs(e.X - MouseDownStart.X) > Windows.Forms.SystemInformation.DoubleClickSize.Width Or
               Math.Abs(e.Y - MouseDownStart.Y) > Windows.Forms.SystemInformation.DoubleClickSize.Height Then
                AllowDrop = True

                Dim toClipBoard As New FieldCategoryTabToClipboard()

                ' The drag is skipped when the clipboard helper produces no text for the current
                ' table.
                If toClipBoard.GetClipboardText(SummaryListview) IsNot Nothing Then
                    SummaryListview.DoDragDrop(toClipBoard.GetDataObject(SummaryListview), DragDropEffects.Copy)
                End If
            End If
        End If
    End Sub

    Private Sub ColumnKeyPropertyChanged(ByVal sender As Object, ByVal e As ColumnEventArgs)
        If e.EventType = ColumnEventType.WidthChanged Then
            ' A zero width is never stored, so a collapsed column cannot block the constructor's
            ' both-above-zero check.
            If e.Column.Width > 0 Then Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane.TabKeyColumnWidth = e.Column.Width
        End If
    End Sub

    Private Sub ColumnValuePropertyChanged(ByVal sender As Object, ByVal e As ColumnEventArgs)
        If e.EventType = ColumnEventType.WidthChanged Then
            If e.Column.Width > 0 Then Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane.TabValueColumnWidth = e.Column.Width
        End If
    End Sub

    Private Sub UpdateGridlines()

        If Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane.Gridlines Then
            SummaryListview.GridLines = GridLines.Both
        Else
            SummaryListview.GridLines = GridLines.None
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the page has three ancestor levels and no widths are settled yet. Width is
    ''' 95% of the tab control's width minus a scrollbar, split 33/67. For example, Parent.Width 620
    ''' and scrollbar 17 give CInt(603 × 0.95) = 573, so the columns get 189 and 384.
    ''' </summary>
    Private Sub ISummaryTabPage_FirstShown() Implements ISummaryTabPage.FirstShown
        If Parent IsNot Nothing AndAlso Parent.Parent IsNot Nothing AndAlso Parent.Parent.Parent IsNot Nothing AndAlso Not isFirstShown Then
            Dim width As Integer = CInt((Parent.Width - SystemInformation.VerticalScrollBarWidth) * 0.95)
            clnProperty.Width = CInt(width * 0.33)
            clnValue.Width = CInt(width * 0.67)

            isFirstShown = True
        End If
    End Sub

    Public Sub AddNoRow(ByVal name As String, ByVal value As Object)
    End Sub

    Public Sub AddStringRow(ByVal name As String, ByVal value As String)
        Dim row As Row = NewRow(name)
        row.Cells.Add(New Cell(value))

        SummaryListview.TableModel.Rows.Add(row)
    End Sub

    Public Sub AddTextRow(ByVal name As String, ByVal value As String)
        Dim row As Row = NewRow(name)

        ' The text is first cut to what GDI+ can draw, then collapsed to a single line so one row
        ' stays one text line high.
        value = value.LimitForGdiPlus()
        value = Common.Helpers.StringHelper.RemoveMultilines(value)

        row.Cells.Add(New Cell(value))

        SummaryListview.TableModel.Rows.Add(row)
    End Sub

    Public Sub AddIntegerRow(ByVal name As String, ByVal value As Integer)
        Dim row As Row = NewRow(name)
        row.Cells.Add(New Cell(value.ToString()))

        SummaryListview.TableModel.Rows.Add(row)
    End Sub

    Public Sub AddBooleanRow(ByVal name As String, ByVal value As Boolean)
        Dim row As Row = NewRow(name)
        ' The Boolean is shown as localized text rather than True or False.
        row.Cells.Add(New Cell(value.ToLocalizedString()))

        SummaryListview.TableModel.Rows.Add(row)
    End Sub


    Public Sub AddDoubleRow(ByVal name As String, ByVal value As Double)
        Dim row As Row = NewRow(name)

        row.Cells.Add(New Cell(value.ToString()))

        SummaryListview.TableModel.Rows.Add(row)
    End Sub

    Public Sub AddDateRow(ByVal name As String, ByVal value As Date)
        Dim row As Row = NewRow(name)
        ' A Date equal to Nothing is the default DateTime, shown as an empty cell instead of that
        ' placeholder date.
        If value = Nothing Then
            row.Cells.Add(New Cell())
        Else
            row.Cells.Add(New Cell(value.ToShortDateString()))
        End If


        SummaryListview.TableModel.Rows.Add(row)
    End Sub

    Public Sub AddTimeRow(ByVal name As String, ByVal value As TimeOnly)
        Dim row As Row = NewRow(name)

        ' TimeOnly Nothing is midnight, so a real midnight value also shows as an empty cell.
        If value = Nothing Then
            row.Cells.Add(New Cell())
        Else
            row.Cells.Add(New Cell(value.ToLongTimeString()))
        End If
        SummaryListview.TableModel.Rows.Add(row)
    End Sub

    Public Sub AddDateTimeRow(ByVal name As String, ByVal value As Date)
        Dim row As Row = NewRow(name)
        If value = Nothing Then
            row.Cells.Add(New Cell())
        Else
            ' Date and time use the short pattern from GlobalizationHelper rather than the
            ' culture's default ToString format.
            row.Cells.Add(New Cell(value.ToString(Common.Helpers.GlobalizationHelper.ShortDateTimePattern())))
        End If
        SummaryListview.TableModel.Rows.Add(row)
    End Sub

    Public Sub AddColorRow(ByVal name As String, ByVal value As Color)
        Dim row As Row = NewRow(name)
        ' The cell keeps the Color object itself and paints its background in that colour. The Tag
        ' records the cell's type as Color.
        row.Cells.Add(New Cell(CObj(value)) With {.BackColor = value, .Tag = GetType(Color)})
        SummaryListview.TableModel.Rows.Add(row)
    End Sub

    Public Sub AddBitmapRow(ByVal name As String, ByVal value As Bitmap)
        Dim row As Row = NewRow(name)
        ' Only whether a bitmap is present is shown, as localized yes/no text. The image itself is
        ' never drawn in the table.
        row.Cells.Add(New Cell((value IsNot Nothing).ToLocalizedString()))

        SummaryListview.TableModel.Rows.Add(row)
    End Sub

    Public Sub AddEnumRow(ByVal name As String, ByVal value As EnumFieldItem)
        Dim cell As Cell
        Dim row As Row = NewRow(name)
        ' A missing enum item gives an empty cell. Otherwise the item's Value is shown.
        If value Is Nothing Then
            cell = New Cell()
        Else
            cell = New Cell(value.Value)
        End If
        row.Cells.Add(cell)
        SummaryListview.TableModel.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Builds a non-editable row whose first cell is the property name. Every Add*Row method then
    ''' adds exactly one value cell, so each row matches the two columns.
    ''' </summary>
    Private Function NewRow(ByVal name As String) As Row
        Dim rowKey As New Cell(name)

        Dim row As New Row() With {.Editable = False}
        row.Cells.Add(rowKey)

        Return row
    End Function
End Class
