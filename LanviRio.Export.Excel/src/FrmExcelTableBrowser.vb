Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Export.Excel.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Common.Theme

''' <summary>
''' Dialog listing saved spreadsheet export tables; each list item keeps its ExportExcelEntityTable
''' in Tag, and all toolbar, key and mouse actions work on the single selected item through that
''' Tag.
''' </summary>
Public Class FrmExcelTableBrowser

    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.LanviRio)
    Private _Manifest As IManifest
    Private _Entities As IEnumerable(Of DynamicEntityBase)
    ''' <summary>
    ''' May be Nothing; then new exports start without columns and dynamic exports run with their
    ''' stored columns unchanged.
    ''' </summary>
    Private _DefaultColumns As EntityListColumnCollectionStatic

    Public Sub New(manifest As IManifest,
                   entities As IEnumerable(Of DynamicEntityBase),
                   defaultColumns As EntityListColumnCollectionStatic)
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)

        ' This call is required by the designer.
        InitializeComponent()
        If ThemeHelper.IsDarkMode Then
            Me.LstExports.GridLines = False
        End If
        Dim ts As Graphics = CreateGraphics()
        Me.TlbMain.Font = FontSizePercentageHelper.AdjustFont(Me.TlbMain.Font)
        ImageScalingHelper.ScaleToolStrip(Me.TlbMain, ts)
        ' Add any initialization after the InitializeComponent() call.
        _Manifest = manifest
        _Entities = entities
        _DefaultColumns = defaultColumns
        ' Image order is relied on by LoadExports: index 0 marks static exports, index 1 dynamic
        ' ones.
        ImgListview.Images.Add(My.Resources.BitmapResource.page_excel)
        ImgListview.Images.Add(My.Resources.BitmapResource.page_excel_special)
        ' The ListView draws from ImgListviewScaled, so both bitmaps must be added to ImgListview
        ' before this scaling copies them across.
        ImageScalingHelper.ScaleImageList(ImgListview, ImgListviewScaled, ts)
        ts.Dispose()
        'Load export list
        Dim exportExcelEntityTableRepo As IExportExcelEntityTableRepository = DAL.Factory.GetExportExcelEntityTableRepositoryInstance(manifest)
        Dim exportExcelEntityTables As IEntityCollection(Of ExportExcelEntityTable) = exportExcelEntityTableRepo.GetAll()
        LoadExports(exportExcelEntityTables)

        ' Cancel only closes the browser; nothing is saved or deleted here.
        AddHandler BtnCancel.Click, Sub() [Close]()

    End Sub

    Public ReadOnly Property Manifest() As IManifest
        Get
            Return Me._Manifest
        End Get
    End Property

    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property

    Public ReadOnly Property DefaultColumns() As EntityListColumnCollectionStatic
        Get
            Return _DefaultColumns
        End Get
    End Property

    ''' <summary>
    ''' Builds a new table seeded from the list view defaults, then hands it to the designer. With
    ''' three default columns, their Order values become 0, 1 and 2 in list order.
    ''' </summary>
    Private Sub NewExport() Handles TlbMainNew.Click
        Dim table As New ExportExcelEntityTable(Manifest.EntityDefinition.DisplayNameField)
        Dim columnNo As Integer
        If DefaultColumns IsNot Nothing Then
            'Initialize the table with default columns
            If DefaultColumns.RowHeight > table.MinRowHeight Then
                table.RowHeight = DefaultColumns.RowHeight
            End If

            For Each c As EntityListColumnInfo In DefaultColumns.Columns
                Dim ec As New ExportExcelEntityTableColumn
                ec.Field = c.Field
                ec.Width = c.Width
                ec.Order = columnNo
                table.Columns.Add(ec)
                columnNo += 1
            Next

            table.SortField = DefaultColumns.SortColumn.Field
            table.SortOrder = DefaultColumns.SortOrder
            'Reset dirty flag (since changes to table are expected)
            table.MarkClean()
        End If

        OpenExport(table)
    End Sub

    ''' <summary>
    ''' Shows the designer modally and reloads the list after a save, a delete or closing, so the
    ''' list matches the repository again. An OK result means the designer finished the job, so the
    ''' browser closes as well.
    ''' </summary>
    Private Sub OpenExport(export As ExportExcelEntityTable)
        Dim designer As New FrmExcelTableDesigner(Manifest, Entities, export)
        AddHandler designer.ExportDeleted, Sub() LoadExports()
        AddHandler designer.ExportSaved, Sub() LoadExports()
        AddHandler designer.FormClosed, Sub() LoadExports()
        Dim dr As DialogResult = designer.ShowDialog()
        ' ShowDialog does not dispose the form on close, so it is disposed here.
        designer.Dispose()
        If dr = DialogResult.OK Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Dynamic exports take their layout from the current defaults each time they run, replacing
    ''' the stored columns and row height on this object. Row height is clamped to at least
    ''' MinRowHeight: a default of 12 with a minimum of 15 gives 15, and a default of 20 gives 20.
    ''' Unlike NewExport, Order is left unset on these columns.
    ''' </summary>
    Private Sub StartExport(export As ExportExcelEntityTable)
        If export.DynamicColumns And DefaultColumns IsNot Nothing Then
            'Initialize the table with default columns
            If DefaultColumns.RowHeight > export.MinRowHeight Then
                export.RowHeight = DefaultColumns.RowHeight
            Else
                export.RowHeight = export.MinRowHeight
            End If
            export.Columns.Clear()

            For Each c As EntityListColumnInfo In DefaultColumns.Columns
                Dim ec As New ExportExcelEntityTableColumn
                ec.Field = c.Field
                ec.Width = c.Width
                export.Columns.Add(ec)
            Next

        End If

        ' The browser closes only when the export reports success; otherwise it stays open for
        ' another try.
        If FrmExcelTableDesigner.StartExport(Manifest, export, Entities) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the user confirmed and the repository delete ran; the caller then
    ''' removes the list item itself instead of reloading.
    ''' </summary>
    Private Function DeleteExport(table As ExportExcelEntityTable) As Boolean
        If MessageBox.Show(LangResource.DoYouWantToDeleteThisReport, LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
            'Deleting an export is transactional, so just perform it immediately
            Dim repo As IExportExcelEntityTableRepository = DAL.Factory.GetExportExcelEntityTableRepositoryInstance(Manifest)

            repo.Delete(table)
            Return True
        End If
        Return False
    End Function

    Private Sub LoadExports()
        'Load all tables
        Dim exportExcelEntityTableRepo As IExportExcelEntityTableRepository = DAL.Factory.GetExportExcelEntityTableRepositoryInstance(Manifest)
        LoadExports(exportExcelEntityTableRepo.GetAll())
    End Sub

    ''' <summary>
    ''' Rebuilds the list while keeping the selection. The selected Id is captured before Clear, and
    ''' each new item is indexed by Id so the same export can be found again. Ids must be unique,
    ''' since Dictionary.Add throws on a repeat.
    ''' </summary>
    Private Sub LoadExports(tables As IEnumerable(Of ExportExcelEntityTable))
        Dim selIdUsed As Boolean
        Dim selId As Integer

        If LstExports.SelectedItems.Count = 1 Then
            selIdUsed = True
            selId = CType(LstExports.SelectedItems.Item(0).Tag, ExportExcelEntityTable).Id
        End If

        LstExports.Items.Clear()

        Dim keylookup As New System.Collections.Generic.Dictionary(Of Integer, ListViewItem)

        For Each item As ExportExcelEntityTable In tables
            Dim liItem As New ListViewItem(item.Name)
            liItem.SubItems.Add(item.Description)
            liItem.Tag = item

            If item.DynamicColumns Then
                liItem.SubItems.Add(LangResource.Dynamic)
                liItem.ImageIndex = 1
            Else
                liItem.SubItems.Add(LangResource.StaticText)
                liItem.ImageIndex = 0
            End If

            LstExports.Items.Add(liItem)
            keylookup.Add(item.Id, liItem)
        Next
        Call LstExports.AutoResizeColumns()

        ' Setting Selected raises SelectedIndexChanged, which updates the toolbar. When nothing is
        ' reselected no such event comes, so the toolbar is updated directly.
        If selIdUsed AndAlso keylookup.ContainsKey(selId) Then
            keylookup.Item(selId).Selected = True
        Else
            UpdateToolbarState(Me, New EventArgs)
        End If
    End Sub

#Region " Browser control "

    ''' <summary>
    ''' With no saved exports the designer opens straight away on a new one; otherwise the list gets
    ''' focus so the keyboard shortcuts work at once.
    ''' </summary>
    Private Sub FrmTableBrowser_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Call Me.ClampSizeWithinCurrentScreen()
        If LstExports.Items.Count = 0 Then
            NewExport()
        Else
            LstExports.Select()
        End If
    End Sub

    ''' <summary>
    ''' Holding Ctrl edits the export; a plain double-click runs it.
    ''' </summary>
    Private Sub LstReports_DoubleClick(sender As Object, e As EventArgs) Handles LstExports.DoubleClick
        If My.Computer.Keyboard.CtrlKeyDown Then
            TlbMainEdit_Click(sender, e)
        Else
            TlbMainExport_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Edit, Delete and Export act on one selected export, so they are enabled only when exactly
    ''' one item is selected.
    ''' </summary>
    Private Sub UpdateToolbarState(sender As Object, e As EventArgs) Handles LstExports.SelectedIndexChanged
        Dim enabled As Boolean = LstExports.SelectedItems.Count = 1
        Me.TlbMainDelete.Enabled = enabled
        Me.TlbMainEdit.Enabled = enabled
        Me.TlbMainExport.Enabled = enabled
    End Sub

    Private Sub TlbMainEdit_Click(sender As Object, e As EventArgs) Handles TlbMainEdit.Click
        If LstExports.SelectedItems.Count = 1 Then
            Dim export As ExportExcelEntityTable = CType(LstExports.SelectedItems.Item(0).Tag, ExportExcelEntityTable)
            OpenExport(export)
        End If
    End Sub

    Private Sub TlbMainExport_Click(sender As Object, e As EventArgs) Handles TlbMainExport.Click
        If LstExports.SelectedItems.Count = 1 Then
            Dim export As ExportExcelEntityTable = CType(LstExports.SelectedItems.Item(0).Tag, ExportExcelEntityTable)
            StartExport(export)
        End If
    End Sub

    Private Sub TlbMainDelete_Click(sender As Object, e As EventArgs) Handles TlbMainDelete.Click
        If LstExports.SelectedItems.Count = 1 Then
            Dim export As ExportExcelEntityTable = CType(LstExports.SelectedItems.Item(0).Tag, ExportExcelEntityTable)
            If DeleteExport(export) Then
                LstExports.Items.Remove(LstExports.SelectedItems.Item(0))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+Enter must be tested before plain Enter, because the plain Enter test would also match
    ''' it and run the export instead of opening it for editing.
    ''' </summary>
    Private Sub ListviewHotkeys(sender As Object, e As KeyEventArgs) Handles LstExports.KeyDown
        If e.KeyCode = Keys.Delete And LstExports.SelectedItems.Count = 1 Then
            TlbMainDelete_Click(sender, e)
        ElseIf e.ControlOnly And e.KeyCode = Keys.Enter And LstExports.SelectedItems.Count = 1 Then
            TlbMainEdit_Click(sender, e)
        ElseIf e.KeyCode = Keys.Enter And LstExports.SelectedItems.Count = 1 Then
            TlbMainExport_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' KeyPreview is on for the form, so Ctrl+N reaches this handler whichever control has focus;
    ''' Ctrl+Shift+N also matches, since only the Ctrl flag is checked.
    ''' </summary>
    Private Sub FormHotkeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control And e.KeyCode = Keys.N Then 'new
            NewExport()
        End If
    End Sub

#End Region
End Class
