Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Entity

Imports LanviRio.Domain
Imports LanviRio.Common
Imports LanviRio.Domain.ExportCsv

''' <summary>
''' Lists the saved CSV export definitions held in the record type's repository. Toolbar buttons,
''' double-click and keys all pass the single selected row's ExportCsvEntityTable, kept in the
''' item's Tag, to the open, run or delete helpers.
''' </summary>
Public Class FrmCsvTableBrowser
    Private ReadOnly FormHelp As FormHelpHelper

    Public Sub New(ByVal manifest As IManifest, ByVal entities As IEnumerable(Of DynamicEntityBase), ByVal defaultColumns As EntityListColumnCollectionStatic)
        ' Built before InitializeComponent, so it exists before any designer-created control does.
        FormHelp = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.ExportCSV)

        ' The font is adjusted before InitializeComponent, so the designer layout is built with
        ' the adjusted font.
        Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Font)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        If Common.Theme.ThemeHelper.IsDarkMode Then LstTables.GridLines = False

        'Set DPI scaling
        Dim g As Graphics = CreateGraphics()
        ' Only the toolbar gets its font adjusted and its images scaled here, using the same
        ' Graphics as the image list below.
        TlbMain.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        Common.Helpers.ImageScalingHelper.ScaleToolStrip(TlbMain, g)

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _Manifest = manifest
        _Entities = entities
        _DefaultColumns = defaultColumns

        ' The order of these images fixes the icon indexes used in LoadExports: 0 for static
        ' exports and 1 for dynamic ones. The list view shows them through the scaled copy.
        ImgListview.Images.Add(My.Resources.BitmapResource.page_white_code)
        ImgListview.Images.Add(My.Resources.BitmapResource.page_white_code_special)
        Common.Helpers.ImageScalingHelper.ScaleImageList(ImgListview, ImgListviewScaled, g)
        g.Dispose()

        ' The list is filled before the form is shown, so the Shown handler can tell whether any
        ' definitions exist.
        Dim tables = DAL.Factory.GetExportCsvEntityTableRepositoryInstance(manifest).GetAll
        LoadExports(tables)

        AddHandler BtnCancel.Click, Sub() Close()
    End Sub

    Public ReadOnly Property Manifest As IManifest

    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)

    Public ReadOnly Property DefaultColumns As EntityListColumnCollectionStatic

    Private Sub NewExport() Handles TlbMainNew.Click
        ' With no default columns, the table is opened as the constructor leaves it.
        Dim table As New ExportCsvEntityTable(Manifest.EntityDefinition.DisplayNameField)

        If DefaultColumns IsNot Nothing Then
            Dim order As Integer
            For Each column In DefaultColumns.Columns
                Dim col As New ExportCsvEntityTableColumn
                col.Field = column.Field
                ' Orders run 0, 1, 2 … in the same sequence as the default list columns.
                col.Order = order

                table.Columns.Add(col)
                order += 1
            Next

            'set default sort order
            table.SortField = DefaultColumns.SortColumn.Field
            table.SortOrder = DefaultColumns.SortOrder
            ' Marks the prefilled table as clean, so the defaults copied above count as its
            ' starting state and not as user edits.
            table.MarkClean()
        End If

        OpenExport(table)
    End Sub

    ''' <summary>
    ''' Opens the designer as a modal dialog and reloads the list after a save, a delete or the
    ''' designer closing. If the designer returns OK, the browser closes as well.
    ''' </summary>
    Private Sub OpenExport(export As ExportCsvEntityTable)
        Dim designer As New FrmCsvTableDesigner(Manifest, Entities, export)
        AddHandler designer.ExportDeleted, Sub() LoadExports()
        AddHandler designer.ExportSaved, Sub() LoadExports()
        AddHandler designer.FormClosed, Sub() LoadExports()
        Dim result = designer.ShowDialog
        designer.Dispose()

        If result = DialogResult.OK Then
            Close()
        End If
    End Sub

    Private Sub StartExport(export As ExportCsvEntityTable)
        ' For a dynamic export, each run replaces the stored columns with the current default list
        ' columns. The Order values are left unset here.
        If export.DynamicColumns And DefaultColumns IsNot Nothing Then
            export.Columns.Clear()
            For Each column In DefaultColumns.Columns
                Dim col As New ExportCsvEntityTableColumn
                col.Field = column.Field

                export.Columns.Add(col)
            Next
        End If

        ' The browser closes only when FrmCsvTableDesigner.StartExport returns True.
        If FrmCsvTableDesigner.StartExport(Manifest, export, Entities) Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Deletes from the repository only after the user answers Yes, and returns True in that case.
    ''' The caller then removes the row itself without reloading.
    ''' </summary>
    Private Function DeleteExport(table As ExportCsvEntityTable) As Boolean
        If MessageBox.Show(Common.Language.My.Resources.LangResource.DoYouWantToDeleteThisReport, Common.Language.My.Resources.LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
            DAL.Factory.GetExportCsvEntityTableRepositoryInstance(Manifest).Delete(table)
            Return True
        End If

        Return False
    End Function

    Private Sub LoadExports()
        Dim repo = DAL.Factory.GetExportCsvEntityTableRepositoryInstance(Manifest)

        LoadExports(repo.GetAll)
    End Sub

    ''' <summary>
    ''' Rebuilds the list and restores the previous selection by Id, not by position, because the
    ''' item objects are recreated. An Id that appears twice in tables makes dic.Add throw.
    ''' </summary>
    Private Sub LoadExports(tables As IEnumerable(Of ExportCsvEntityTable))
        Dim selected As Boolean
        Dim selectedId As Integer

        If LstTables.SelectedItems.Count = 1 Then
            selected = True
            selectedId = CType(LstTables.SelectedItems(0).Tag, ExportCsvEntityTable).Id
        End If

        LstTables.Items.Clear()

        Dim dic As New Dictionary(Of Integer, ListViewItem)
        For Each table In tables
            Dim item As New ListViewItem(table.Name)
            item.SubItems.Add(table.Description)
            item.Tag = table

            If table.DynamicColumns Then
                item.SubItems.Add(Common.Language.My.Resources.LangResource.Dynamic)
                item.ImageIndex = 1
            Else
                item.SubItems.Add(Common.Language.My.Resources.LangResource.StaticText)
                item.ImageIndex = 0
            End If

            LstTables.Items.Add(item)
            dic.Add(table.Id, item)
        Next

        LstTables.AutoResizeColumns

        ' Selecting the restored item raises SelectedIndexChanged, which updates the toolbar.
        ' Without a restored selection, the toolbar is updated directly so the buttons get
        ' disabled.
        If selected AndAlso dic.ContainsKey(selectedId) Then
            dic(selectedId).Selected = True
        Else
            UpdateToolbarState(Me, New EventArgs)
        End If
    End Sub

    Private Sub FrmTableBrowser_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        Extensions.ClampSizeWithinCurrentScreen(Me)

        ' With no definitions at all, the designer for a new export opens as soon as the window
        ' appears.
        If LstTables.Items.Count = 0 Then
            NewExport()
        Else
            LstTables.Select()
        End If
    End Sub

    Private Sub LstReports_DoubleClick(sender As Object, e As System.EventArgs) Handles LstTables.DoubleClick
        ' Ctrl+double-click edits the export, while a plain double-click runs it.
        If My.Computer.Keyboard.CtrlKeyDown Then
            TlbMainEdit_Click(sender, e)
        Else
            TlbMainExport_Click(sender, e)
        End If
    End Sub

    Private Sub UpdateToolbarState(sender As Object, e As System.EventArgs) Handles LstTables.SelectedIndexChanged
        ' Edit, delete and export need exactly one selected row, which MultiSelect = False allows
        ' at most.
        Dim selected As Boolean = LstTables.SelectedItems.Count = 1
        TlbMainDelete.Enabled = selected
        TlbMainEdit.Enabled = selected
        TlbMainExport.Enabled = selected
    End Sub

    Private Sub TlbMainEdit_Click(sender As System.Object, e As System.EventArgs) Handles TlbMainEdit.Click
        If LstTables.SelectedItems.Count = 1 Then
            Dim table As ExportCsvEntityTable = LstTables.SelectedItems(0).Tag

            OpenExport(table)
        End If
    End Sub

    Private Sub TlbMainExport_Click(sender As System.Object, e As System.EventArgs) Handles TlbMainExport.Click
        If LstTables.SelectedItems.Count = 1 Then
            Dim table As ExportCsvEntityTable = LstTables.SelectedItems(0).Tag

            StartExport(table)
        End If
    End Sub

    Private Sub TlbMainDelete_Click(sender As Object, e As System.EventArgs) Handles TlbMainDelete.Click
        If LstTables.SelectedItems.Count = 1 Then
            Dim table As ExportCsvEntityTable = LstTables.SelectedItems(0).Tag

            If DeleteExport(table) Then
                LstTables.Items.Remove(LstTables.SelectedItems(0))
            End If
        End If
    End Sub

    Private Sub ListviewHotkeys(sender As Object, e As KeyEventArgs) Handles LstTables.KeyDown
        If e.KeyCode = Keys.Delete And LstTables.SelectedItems.Count = 1 Then
            TlbMainDelete_Click(sender, e)
        ElseIf e.ControlOnly And e.KeyCode = Keys.Enter And LstTables.SelectedItems.Count = 1 Then
            TlbMainEdit_Click(sender, e)
        ElseIf e.KeyCode = Keys.Enter And LstTables.SelectedItems.Count = 1 Then
            TlbMainExport_Click(sender, e)
        End If
    End Sub

    Private Sub FormHotkeys(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview is on, so Ctrl+N reaches this handler whichever control has focus.
        If e.Control And e.KeyCode = Keys.N Then
            NewExport()
        End If
    End Sub
End Class
