Imports LanviRio.Plugin


''' <summary>
''' Loads templates from ManifestTemplateFactory into an XPTable list, one row per template with its
''' image and name, keeping the template object in the row's Tag. Selecting a row reads that Tag
''' back into SelectedTemplate and shows its description in the read-only text box. A double-click
''' refreshes the selection first and then raises ManifestTemplateDoubleClick. The constructor only
''' scales fonts and row heights, so the list stays empty until LoadTemplates is called.
''' </summary>
Public Class TemplateList

#Region " Constructor "

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LstDatabases.HeaderFont = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(LstDatabases.HeaderFont)
        LstDatabases.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(LstDatabases.Font)
        LstDatabases.ColumnModel.HeaderHeight = LstDatabases.HeaderFont.Height
        ' This replaces the designer's fixed 32 pixels, so rows follow the adjusted font; a font
        ' height of 16 gives rows of 24.
        LstDatabases.TableModel.RowHeight = CInt(LstDatabases.Font.Height * 1.5)
    End Sub

#End Region

#Region " Properties "

    <System.ComponentModel.Browsable(True)> Public Property ShowBlankTemplate As Boolean = False

    Public ReadOnly Property SelectedTemplate As UI.Templates.IManifestTemplate

#End Region

#Region " Methods "

    ''' <summary>
    ''' Rows are cleared first, so calling this again replaces the list instead of appending to it.
    ''' </summary>
    Public Sub LoadTemplates()

        '--- Get templates
        Dim templates = New LanviRio.UI.Templates.ManifestTemplateFactory().GetTemplates(ShowBlankTemplate)

        '--- Load data
        CntTableModel.Rows.Clear()
        For Each template In templates
            Dim row = New XPTable.Models.Row()

            row.Cells.Add(New XPTable.Models.Cell(String.Empty, template.Image))
            row.Cells.Add(New XPTable.Models.Cell(template.Name))
            row.Tag = template

            CntTableModel.Rows.Add(row)
        Next

        '--- Extend Column Width
        ClnName.Width = LstDatabases.Width - ClnImage.Width - 20

        CntTableModel.Selections.AddCell(0, 0)
    End Sub

#End Region

#Region " Event Handler "

    Private Sub TemplateSelectionChanged(sender As Object, e As EventArgs) _
        Handles LstDatabases.SelectionChanged

        ' With nothing selected, the previous SelectedTemplate and description are kept.
        If LstDatabases.SelectedItems.Count > 0 Then
            ' Every row built by LoadTemplates carries its template in Tag, so this cast matches
            ' those rows.
            _SelectedTemplate = CType(LstDatabases.SelectedItems(0).Tag, LanviRio.UI.Templates.IManifestTemplate)
            TxtSeletedDatabaseDesc.Text = SelectedTemplate.Description
        End If
    End Sub

    Private Sub LstDatabases_DoubleClick(sender As Object, e As EventArgs) Handles LstDatabases.DoubleClick
        TemplateSelectionChanged(sender, e)
        ' The event is raised only while a row is selected and its template was read.
        If SelectedTemplate IsNot Nothing AndAlso LstDatabases.SelectedItems.Count > 0 Then
            RaiseEvent ManifestTemplateDoubleClick(Me, New EventArgs())
        End If
    End Sub

#End Region

#Region " Events "

    Public Event ManifestTemplateDoubleClick(sender As Object, e As EventArgs)

#End Region
End Class
