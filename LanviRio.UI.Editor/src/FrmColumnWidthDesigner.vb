Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.FieldDefinition
Imports XPTable.Events
Imports LanviRio.Common
Imports LanviRio.Common.Helpers

''' <summary>
''' Shows the columns of Columns as an XPTable grid filled with fifty rows of placeholder text, so
''' the user can drag column widths, and writes each new width straight back into the matching
''' column object. The caller sets Columns and calls LoadColumns before showing the form. Both the
''' header build and the width handler sort the columns by Id, so a grid column index always maps to
''' the same column object. IsDirty tells the caller whether any width changed. BtnOk only closes
''' the form and sets no DialogResult.
''' </summary>
Public Class FrmColumnWidthDesigner
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Editor)

    Public Sub New()
        InitializeComponent()
        ' Set Schriftgroesse
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)
        'Ein paar Kleinigkeiten
        Me.LstMainTableModel.RowHeight = Me.Font.Height
        ' The header font is scaled like the form font, and the header height is then taken from
        ' it so the larger text is not clipped.
        Me.LstMain.HeaderFont = FontSizePercentageHelper.AdjustFont(Me.LstMain.HeaderFont)
        Me.LstMainColumnModel.HeaderHeight = Me.LstMain.HeaderFont.Height
    End Sub

    Property Columns As EntityListColumnCollectionEditor

    Private _IsDirty As Boolean = False
    Public ReadOnly Property IsDirty As Boolean
        Get
            Return _IsDirty
        End Get
    End Property

    ''' <summary>
    ''' Both models are cleared first, so calling this again rebuilds the grid instead of adding
    ''' more columns and rows. Columns must be set before this is called.
    ''' </summary>
    Public Sub LoadColumns()

        Me.LstMainColumnModel.Columns.Clear()
        Me.LstMainTableModel.Rows.Clear()

        ' The Id order here must match the OrderBy in LstMain_ColumnPropertyChanged, or dragged
        ' widths would land on the wrong column. A column without a Field still gets a column with
        ' its width, but with an empty header.
        For Each col In (From x In Columns.ColumnsMutable
                         Order By x.Id)
            If col.Field IsNot Nothing Then
                Dim oColumnsEx As New XPTable.Models.TextColumn(col.Field.Name, col.Width)
                Me.LstMainColumnModel.Columns.Add(oColumnsEx)
            Else
                Dim oColumnsEx As New XPTable.Models.TextColumn(String.Empty, col.Width)
                Me.LstMainColumnModel.Columns.Add(oColumnsEx)
            End If
        Next

        LoadDummyData()
    End Sub

    ''' <summary>
    ''' Adds 50 rows with one cell per column, taking the columns sorted by Id, the same order as
    ''' the headers.
    ''' </summary>
    Private Sub LoadDummyData()
        Dim sortedColumns = Columns.ColumnsMutable.OrderBy(Function(x) x.Id).ToList()
        For i As Integer = 0 To 49
            Dim row As New XPTable.Models.Row
            For y As Integer = 0 To sortedColumns.Count - 1

                row.Cells.Add(New XPTable.Models.Cell(GenerateDummyString(i, sortedColumns(y).Field)))
            Next
            Me.LstMainTableModel.Rows.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' amountOfChars is the row index and the loops run 0 To amountOfChars, so row i gets i+1
    ''' characters. Row 3 of a numeric column gives "1111", and of an unknown type "####". Date
    ''' types give today's short date, Age gives "999" and Boolean gives "##". The Select matches
    ''' exact runtime types only, so any other type falls to the "#" filler.
    ''' </summary>
    Private Function GenerateDummyString(amountOfChars As Integer, field As IBaseFieldDefinition) As String
        Dim resultstring As String = String.Empty
        If field IsNot Nothing Then
            Select Case field.GetType()
            Case GetType(ModifiedFieldDefinitionEditor)
                resultstring = MicroSoft.VisualBasic.Now.ToShortDateString
            Case GetType(DateFieldDefinitionEditor)
                resultstring = MicroSoft.VisualBasic.Now.ToShortDateString
            Case GetType(AnniversaryFieldDefinitionEditor)
                resultstring = MicroSoft.VisualBasic.Now.ToShortDateString
            Case GetType(IdFieldDefinitionEditor)
                For i As Integer = 0 To amountOfChars
                    resultstring += "1"
                Next
            Case GetType(IntegerFieldDefinitionEditor)
                For i As Integer = 0 To amountOfChars
                    resultstring += "1"
                Next
            Case GetType(DoubleFieldDefinitionEditor)
                For i As Integer = 0 To amountOfChars
                    resultstring += "1"
                Next
            Case GetType(AgeFieldDefinitionEditor)
                resultstring = "999"
            Case GetType(BooleanFieldDefinitionEditor)
                resultstring = "##"
            Case Else
                For i As Integer = 0 To amountOfChars
                    resultstring += "#"
                Next
            End Select
        Else
            For i As Integer = 0 To amountOfChars
                resultstring += "#"
            Next
        End If

        Return resultstring
    End Function

    Private Sub LstMain_ColumnPropertyChanged(sender As Object, e As ColumnEventArgs) Handles LstMain.ColumnPropertyChanged
        If e.EventType = ColumnEventType.WidthChanged Then
            ' The grid index of the resized column picks the column at the same position in Id
            ' order. For example, dragging the third grid column sets Width on the third column by
            ' Id.
            Columns.ColumnsMutable.OrderBy(Function(x) x.Id)(Me.LstMainColumnModel.Columns.IndexOf(e.Column)).Width = e.Column.Width
            _IsDirty = True
        End If
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        Me.Close()
    End Sub
End Class
