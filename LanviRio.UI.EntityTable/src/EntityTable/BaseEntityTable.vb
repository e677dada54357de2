Imports LanviRio.Domain
Imports XPTable.Models

Namespace EntityTable

    ''' <summary>
    ''' Entity list on an XPTableEx: it holds the entities the rows show (each row's Tag is its
    ''' entity), builds one column per field kind, opens the single or multiple selection menu on a
    ''' right click, reports a drag of the selected rows and passes column width changes on as
    ''' column infos. Subclasses build the columns and rows in LoadColumns and LoadEntities.
    ''' </summary>
    Public MustInherit Class BaseEntityTable(Of T)
        Inherits XPTableEx

        ''' <summary>
        ''' Raised once when the left button, pressed on a selected row, moves further than the
        ''' system drag size.
        ''' </summary>
        Public Event EntitiesDragStarted As EventHandler
        Public Event ColumnWidthChanged(ByVal sender As Object, ByVal e As EntityListColumnInfoEventArgs)

        ''' <summary>
        ''' Where the left button went down on a selected row; an empty Point means no drag is armed.
        ''' </summary>
        Private dragStart As Point

        Public Sub New()
            MyBase.New()
            ColumnModel = New ColumnModel
            TableModel = New TableModel
        End Sub

        Public Property Entities As IEnumerable(Of T)

        ''' <summary>
        ''' Number of entities the query found, which can exceed the number loaded into the table.
        ''' </summary>
        Public Property ExternalTotalCount As Integer

        Public Property ContextMenuStripSingle As ContextMenuStrip
        Public Property ContextMenuStripMultiple As ContextMenuStrip
        Public Property ContextMenuStripColumnHeader As ContextMenuStrip

        ''' <summary>
        ''' The entities of the selected rows, in row order.
        ''' </summary>
        <System.ComponentModel.Browsable(False)>
        Public ReadOnly Property SelectedEntities As IEnumerable(Of T)
            Get
                Return (From r As Row In SelectedItems Select CType(r.Tag, T)).ToList()
            End Get
        End Property

        ''' <summary>
        ''' The font the header is built from: the table's own font, so the header follows a
        ''' scaled table font.
        ''' </summary>
        <System.ComponentModel.Browsable(False)>
        Public ReadOnly Property HeaderFontPrototype As Font
            Get
                Return Font
            End Get
        End Property

        Public MustOverride Sub LoadColumns()
        Public MustOverride Sub LoadEntities()

        ''' <summary>
        ''' Text such as "120 total, 3 selected". The total is ExternalTotalCount when it is set,
        ''' otherwise the number of rows.
        ''' </summary>
        Public Function GetTotalAndSelectedItemCountString() As String
            Dim total As Integer = If(ExternalTotalCount > 0, ExternalTotalCount, TableModel.Rows.Count)
            Return String.Format(LanviRio.Common.Language.My.Resources.LangResource.Total0Selected1, total, SelectedItems.Count)
        End Function

        Protected Sub OnColumnWidthChanged(ByVal cln As EntityListColumnInfo)
            RaiseEvent ColumnWidthChanged(Me, New EntityListColumnInfoEventArgs(cln))
        End Sub

#Region "Columns per field kind"

        ''' <summary>
        ''' Header text of a column: the field's EntityListHeaderText, or its name where the
        ''' manifest gives none.
        ''' </summary>
        Private Shared Function GetHeaderText(ByVal cln As EntityListColumnInfo) As String
            If String.IsNullOrEmpty(cln.Field.EntityListHeaderText) Then Return cln.Field.Name
            Return cln.Field.EntityListHeaderText
        End Function

        Private Shared Function GetTextKindColumn(ByVal cln As EntityListColumnInfo) As Column
            Return New TextColumn(GetHeaderText(cln), cln.Width) With {.Editable = False}
        End Function

        Public Function GetStringColumn(ByVal cln As EntityListColumnInfo) As Column
            Return GetTextKindColumn(cln)
        End Function

        Public Function GetIntegerColumn(ByVal cln As EntityListColumnInfo) As Column
            Return GetTextKindColumn(cln)
        End Function

        Public Function GetDoubleColumn(ByVal cln As EntityListColumnInfo) As Column
            Return GetTextKindColumn(cln)
        End Function

        Public Function GetDateColumn(ByVal cln As EntityListColumnInfo) As Column
            Return GetTextKindColumn(cln)
        End Function

        Public Function GetDateTimeColumn(ByVal cln As EntityListColumnInfo) As Column
            Return GetTextKindColumn(cln)
        End Function

        Public Function GetTimeColumn(ByVal cln As EntityListColumnInfo) As Column
            Return GetTextKindColumn(cln)
        End Function

        Public Function GetEnumColumn(ByVal cln As EntityListColumnInfo) As Column
            Return GetTextKindColumn(cln)
        End Function

        Public Function GetTextColumn(ByVal cln As EntityListColumnInfo) As Column
            Return GetTextKindColumn(cln)
        End Function

        Public Function GetColorColumn(ByVal cln As EntityListColumnInfo) As Column
            Return New ColorColumn(GetHeaderText(cln), cln.Width) With {.Editable = False}
        End Function

        Public Function GetCheckBoxColumn(ByVal cln As EntityListColumnInfo) As Column
            Return New CheckBoxColumn() With {.Text = GetHeaderText(cln), .Width = cln.Width, .Editable = False, .DrawText = False}
        End Function

        Public Function GetBitmapColumn(ByVal cln As EntityListColumnInfo) As Column
            Return New ImageColumn(GetHeaderText(cln)) With {.Width = cln.Width, .Editable = False}
        End Function

#End Region

#Region "Menus and dragging"

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            dragStart = New Point()
            If e.Button = MouseButtons.Left Then
                Dim cell As Cell = CellAt(e.X, e.Y)
                If cell IsNot Nothing AndAlso SelectedItems.Contains(cell.Row) Then dragStart = e.Location
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If e.Button = MouseButtons.Left AndAlso dragStart <> Nothing AndAlso
               (Math.Abs(e.X - dragStart.X) > SystemInformation.DragSize.Width OrElse Math.Abs(e.Y - dragStart.Y) > SystemInformation.DragSize.Height) Then
                dragStart = New Point()
                RaiseEvent EntitiesDragStarted(Me, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' A right click on the rows opens the single menu for one selected row and the multiple
        ''' menu for several; the header has its own menu.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            dragStart = New Point()
            If e.Button <> MouseButtons.Right OrElse HeaderRectangle.Contains(e.Location) Then Return
            Select Case SelectedItems.Count
                Case 1
                    If ContextMenuStripSingle IsNot Nothing Then ContextMenuStripSingle.Show(Me, e.Location)
                Case Is > 1
                    If ContextMenuStripMultiple IsNot Nothing Then ContextMenuStripMultiple.Show(Me, e.Location)
            End Select
        End Sub

#End Region

    End Class

End Namespace
