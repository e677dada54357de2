Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport

''' <summary>
''' Base for row fillers: LoadEntitiesIntoPrintFormat configures DataGrid from Report, builds
''' the columns, then hands each record's cells to the FillEntityRow that a subclass supplies.
''' </summary>
Public MustInherit Class BaseEntityToPrintEntityReport

    ''' <summary>
    ''' The loader finds this signature through GetConstructor, so changing it also means
    ''' changing the params array there.
    ''' </summary>
    Public Sub New(manifest As IManifest, dataGrid As DataGridViewPrint, entities As IEnumerable(Of DynamicEntityBase), report As PrintEntityReport)
        _Manifest = manifest
        _DataGrid = dataGrid
        _Entities = entities
        _Report = report
    End Sub

    Public ReadOnly Property DataGrid As New DataGridViewPrint

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
    Public ReadOnly Property Report As PrintEntityReport


    ''' <summary>
    ''' The cells arrive in the column order built by AddColumns, so implementations address
    ''' cells by position.
    ''' </summary>
    Public MustOverride Sub FillEntityRow(cells As DataGridViewCellCollection, ent As DynamicEntityBase)

    Public Event EntityDataChanged(ByVal sender As Object, ByVal e As EventArgs)


    Public Sub LoadEntitiesIntoPrintFormat()
        DataGrid.Rows.Clear()
        DataGrid.Columns.Clear()

        With DataGrid
            .ColumnsSizeToFit = Report.ColumnsSizeToFit
            .Landscape = Report.Landscape
            .AllowImageUpscaling = Report.AllowImageUpscaling
            .ReportTitle = Report.Title
            .CustomMarginsEnabled = Report.CustomMargins
            ' Margins takes left, right, top, bottom in that order, matching the arguments
            ' here.
            .CustomMargins = New System.Drawing.Printing.Margins(Report.CustomMarginLeft, Report.CustomMarginRight, Report.CustomMarginTop, Report.CustomMarginBottom)
        End With

        AddColumns()

        ' With no visible columns, no rows are added, but the event below is still raised.
        If DataGrid.Columns.Cast(Of DataGridViewColumn).Any(Function(c) c.Visible) Then
            ' The sorted sequence, not Entities, decides the printed row order.
            Dim sortedEntities As IEnumerable(Of DynamicEntityBase) = DynamicEntitySorter.SortOrDefault(Manifest.EntityType, Entities, Report.SortField, Report.SortOrder)

            For Each ent As DynamicEntityBase In sortedEntities
                Dim dgvRow As New DataGridViewRow()
                ' CreateCells builds one cell per grid column from that column's template, so
                ' image and color columns get matching cell types.
                dgvRow.CreateCells(DataGrid)
                FillEntityRow(dgvRow.Cells, ent)
                dgvRow.Height = Report.RowHeight
                DataGrid.Rows.Add(dgvRow)
            Next
        End If


        RaiseEvent EntityDataChanged(Me, New EventArgs)

    End Sub
    ''' <summary>
    ''' Adds one column per report column, in Order, choosing the column class from the field
    ''' definition and marking the header of the sort field.
    ''' </summary>
    Public Sub AddColumns()
        Dim sortClns = (From x In Report.Columns Order By x.Order)


        ' One style object is shared by all columns created below.
        Dim defaultCellStyle As New System.Windows.Forms.DataGridViewCellStyle()

        Dim i As Integer
        For Each clnRep In sortClns

            Dim objNewColumn As DataGridViewColumn = New DataGridViewTextBoxColumn()

            If TypeOf clnRep.Field Is PictureFieldDefinition Then
                objNewColumn = New DataGridViewImageColumn
            End If
            If TypeOf clnRep.Field Is ColorFieldDefinition Then
                objNewColumn = New DataGridViewColorColumn
            End If

            defaultCellStyle.WrapMode = DataGridViewTriState.[True]
            objNewColumn.DefaultCellStyle = defaultCellStyle
            ' Names are the running index "0", "1" and so on, since i starts at zero.
            objNewColumn.Name = i.ToString
            objNewColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            objNewColumn.Width = clnRep.Width

            Dim sHeaderText As String
            ' Custom header text wins unless it is null or whitespace; a value of "  " falls
            ' back to the field's Name.
            If Not clnRep.CustomHeaderText Is Nothing AndAlso Not String.IsNullOrWhiteSpace(clnRep.CustomHeaderText) Then
                sHeaderText = clnRep.CustomHeaderText
            Else
                sHeaderText = clnRep.Field.Name
            End If

            ' Is compares references, so the marker appears only when the column holds the
            ' same field object as Report.SortField. For example, field "Name" sorted
            ' Ascending gives "Name ▲", and any other order gives "Name ▼".
            If clnRep.Field Is Report.SortField Then
                If Report.SortOrder = ComponentModel.ListSortDirection.Ascending Then
                    sHeaderText &= " ▲"
                Else
                    sHeaderText &= " ▼"
                End If
            End If


            objNewColumn.HeaderText = sHeaderText

            DataGrid.Columns.Add(objNewColumn)
            i += 1
        Next

    End Sub


#Region "Printout Convert"


    Public Function FormatString(value As String) As String
        Return value
    End Function

    Public Function FormatInteger(value As Integer) As String
        Return value.ToString
    End Function
    Public Function FormatDouble(value As Double) As String
        Return value.ToString
    End Function

    ''' <summary>
    ''' Nothing here is the default Date, 1/1/0001, which prints as an empty cell instead of a
    ''' date.
    ''' </summary>
    Public Function FormatDate(value As Date) As String
        If value = Nothing Then
            Return Nothing
        Else
            Return value.ToShortDateString
        End If
    End Function


    Public Function FormatTime(value As TimeOnly) As String
        ' Comparing with Nothing tests for the default TimeOnly, which is midnight, so
        ' 00:00:00 prints as an empty cell.
        If value = Nothing Then
            Return Nothing
        Else
            Return value.ToLongTimeString
        End If
    End Function

    Public Function FormatDateTime(value As Date) As String
        If value = Nothing Then
            Return Nothing
        Else
            Return value.ToString(GlobalizationHelper.ShortDateTimePattern)
        End If
    End Function

    Public Function FormatBoolean(value As Boolean) As String
        Return value.ToLocalizedString
    End Function

    ''' <summary>
    ''' Returning Object boxes the Color here, so the emitted IL needs no Box before set_Value.
    ''' </summary>
    Public Function FormatColor(value As Color) As Object
        Return value
    End Function

    Public Function FormatPicture(value As Image) As Image
        Return value
    End Function

    Public Function FormatEnum(value As EnumFieldItem) As String
        If value Is Nothing Then
            Return Nothing
        Else
            Return value.Value
        End If
    End Function
#End Region

End Class
