Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport
Imports PrintEntityReport = LanviRio.Domain.PrintEntityReport

''' <summary>
''' Keeps the manifest, records and list-view column layout passed to the constructor, and stores
''' each report object in its list item's Tag so that the toolbar, hotkey and double-click handlers
''' can all act on the selected row.
''' </summary>
Public Class FrmReportBrowser
    Private ReadOnly FormHelp As LanviRio.Common.FormHelpHelper

    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), defaultColumns As EntityListColumnCollectionStatic)
        FormHelp = New LanviRio.Common.FormHelpHelper(Me, LanviRio.Common.FormHelpHelper.ApplicationId.FrmReportBrowser)
        Font = Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Theme.ThemeHelper.IsDarkMode Then
            LstReports.GridLines = False
        End If

        ' One Graphics object serves both the toolbar scaling and the image list scaling below.
        Dim graphics As Graphics = CreateGraphics()

        TlbMain.Font = Helpers.FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        Helpers.ImageScalingHelper.ScaleToolStrip(TlbMain, graphics)

        _Manifest = manifest
        _Entities = entities
        _DefaultColumns = defaultColumns

        ' The order of these images sets the indices that LoadReports uses: 0 for static reports
        ' and 1 for dynamic ones.
        ImgListview.Images.Add(My.Resources.BitmapResource.table_print)
        ImgListview.Images.Add(My.Resources.BitmapResource.table_print_special)

        ' ImgListviewScaled is the list bound to LstReports.SmallImageList, so it must be built
        ' after both source images have been added.
        Helpers.ImageScalingHelper.ScaleImageList(ImgListview, ImgListviewScaled, graphics)
        graphics.Dispose()

        Dim reports As IEntityCollection(Of PrintEntityReport.PrintEntityReport)
        Dim repository As PrintEntityReport.IPrintEntityReportRepository

        repository = DAL.Factory.GetPrintEntityReportRepositoryInstance(manifest)

        ' The list is filled inside the constructor, so the Shown handler can already see whether
        ' any reports exist.
        reports = repository.GetAll()
        LoadReports(reports)

        ' Cancel takes no parameters, and Visual Basic's relaxed delegate conversion lets it still
        ' handle Click.
        AddHandler BtnCancel.Click, AddressOf Cancel
    End Sub

    Private _Manifest As IManifest

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property


    Private _Entities As IEnumerable(Of DynamicEntityBase)

    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property


    Private _DefaultColumns As EntityListColumnCollectionStatic

    Public ReadOnly Property DefaultColumns As EntityListColumnCollectionStatic
        Get
            Return _DefaultColumns
        End Get
    End Property

    ''' <summary>
    ''' Starts a new report from the current list view's layout when one was given; otherwise the
    ''' designer opens the report with its constructor defaults.
    ''' </summary>
    Private Sub NewReport() Handles TlbMainNew.Click
        Dim report As New PrintEntityReport.PrintEntityReport(Manifest.EntityDefinition.DisplayNameField)

        If DefaultColumns IsNot Nothing Then
            ' The row height is copied only when it exceeds the report's minimum; otherwise the
            ' report keeps the value set by its constructor.
            If DefaultColumns.RowHeight > report.MinRowHeight Then
                report.RowHeight = DefaultColumns.RowHeight
            End If

            Dim col As Integer = 0

            For Each clm As EntityListColumnInfo In DefaultColumns.Columns
                Dim repColumn As New PrintEntityReportColumn()

                repColumn.Field = clm.Field
                repColumn.Width = clm.Width
                ' Order follows the list view's column sequence, so three columns get 0, 1 and 2.
                repColumn.Order = col

                report.Columns.Add(repColumn)

                col += 1
            Next

            report.SortField = DefaultColumns.SortColumn.Field
            report.SortOrder = DefaultColumns.SortOrder

            ' Called after seeding, so the copied layout counts as the report's starting state
            ' rather than as edits.
            report.MarkClean()
        End If

        OpenReport(report)
    End Sub

    ''' <summary>
    ''' Shows the designer modally; its delete, save and close events each reload the list, and an
    ''' OK result also closes this browser.
    ''' </summary>
    Private Sub OpenReport(report As PrintEntityReport.PrintEntityReport)
        Dim designer As New FrmReportDesigner(Manifest, Entities, report)

        AddHandler designer.ReportDeleted, AddressOf ReportDeleted
        AddHandler designer.ReportSaved, AddressOf ReportSaved
        AddHandler designer.FormClosed, AddressOf ReportFormClosed

        Dim result As DialogResult = designer.ShowDialog()

        ' ShowDialog does not dispose the form when it closes, so disposal happens here after the
        ' result has been read.
        designer.Dispose()

        If result = System.Windows.Forms.DialogResult.OK Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' For dynamic reports, the columns and row height are overwritten from the current list view
    ''' just before printing, and the changed report object stays in the list item's Tag.
    ''' </summary>
    Private Sub PrintReport(report As PrintEntityReport.PrintEntityReport)
        Dim listCtrl As DataGridViewPrint

        If report.DynamicColumns And DefaultColumns IsNot Nothing Then
            ' Row height is kept at or above the minimum: with a minimum of 20, a list height of
            ' 15 gives 20 and a list height of 30 gives 30.
            If DefaultColumns.RowHeight > report.MinRowHeight Then
                report.RowHeight = DefaultColumns.RowHeight
            Else
                report.RowHeight = report.MinRowHeight
            End If

            ' Unlike NewReport, the rebuilt columns get no Order value.
            report.Columns.Clear()

            For Each clm As EntityListColumnInfo In DefaultColumns.Columns
                Dim repColumn As New PrintEntityReportColumn()

                repColumn.Field = clm.Field
                repColumn.Width = clm.Width

                report.Columns.Add(repColumn)
            Next
        End If

        listCtrl = New DataGridViewPrint

        ' This browser closes only when the shared print routine returns True.
        If FrmReportDesigner.PrintReport(Manifest, report, Entities, True, listCtrl, Nothing, Nothing, False) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the user confirms and the repository delete has run; the caller then
    ''' removes the list row itself.
    ''' </summary>
    Private Function DeleteReport(report As PrintEntityReport.PrintEntityReport) As Boolean
        If MessageBox.Show(LanviRio.Common.Language.My.Resources.LangResource.DoYouWantToDeleteThisReport, LanviRio.Common.Language.My.Resources.LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
            Dim repository As IPrintEntityReportRepository = DAL.Factory.GetPrintEntityReportRepositoryInstance(Manifest)

            repository.Delete(report)

            Return True
        Else
            Return False
        End If
    End Function

    Private Sub LoadReports()
        Dim reports As IEntityCollection(Of PrintEntityReport.PrintEntityReport)
        Dim repository As IPrintEntityReportRepository

        repository = DAL.Factory.GetPrintEntityReportRepositoryInstance(Manifest)

        reports = repository.GetAll()

        LoadReports(reports)
    End Sub

    ''' <summary>
    ''' Rebuilds every row while keeping the current selection by report Id, so a reload after a
    ''' save leaves the same report selected.
    ''' </summary>
    Private Sub LoadReports(reports As IEnumerable(Of PrintEntityReport.PrintEntityReport))
        Dim toSelect As Boolean
        Dim selectedId As Integer

        If LstReports.SelectedItems.Count = 1 Then
            toSelect = True
            selectedId = CType(LstReports.SelectedItems(0).Tag, PrintEntityReport.PrintEntityReport).Id
        End If

        LstReports.Items.Clear()

        ' Dictionary.Add throws if two reports share an Id.
        Dim idDictionary As New Dictionary(Of Integer, ListViewItem)

        For Each rep As PrintEntityReport.PrintEntityReport In reports
            Dim item As New ListViewItem(rep.Name)

            item.SubItems.Add(rep.Description)

            item.Tag = rep

            If rep.DynamicColumns Then
                item.SubItems.Add(LanviRio.Common.Language.My.Resources.LangResource.Dynamic)

                item.ImageIndex = 1
            Else
                item.SubItems.Add(LanviRio.Common.Language.My.Resources.LangResource.StaticText)

                item.ImageIndex = 0
            End If

            LstReports.Items.Add(item)

            'Map Report Id to ListViewItem
            idDictionary.Add(rep.Id, item)
        Next

        LstReports.AutoResizeColumns()

        ' Selecting an item raises SelectedIndexChanged, which updates the toolbar. When the old
        ' selection no longer exists, for example after a delete, the toolbar is updated directly
        ' so it shows that nothing is selected.
        If toSelect AndAlso idDictionary.ContainsKey(selectedId) Then
            idDictionary(selectedId).Selected = True
        Else
            UpdateToolbarState(Me, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' When there are no reports, the designer opens for a new one right away, and the early return
    ''' skips focusing the empty list.
    ''' </summary>
    Private Sub FrmReportBrowser_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.ClampSizeWithinCurrentScreen()

        If LstReports.Items.Count = 0 Then
            NewReport()
            Return
        End If

        LstReports.Select()
    End Sub

    Private Sub LstReports_DoubleClick(sender As Object, e As EventArgs) Handles LstReports.DoubleClick
        ' Ctrl+double-click edits the report, and a plain double-click prints it.
        If My.Computer.Keyboard.CtrlKeyDown Then
            Me.TlbMainEdit_Click(sender, e)
        Else
            Me.TlbMainPrint_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Delete, Edit and Print are enabled only when one row is selected. MultiSelect is off, so the
    ''' count is only ever 0 or 1.
    ''' </summary>
    Private Sub UpdateToolbarState(sender As Object, e As EventArgs) Handles LstReports.SelectedIndexChanged
        Dim state As Boolean

        state = (LstReports.SelectedItems.Count = 1)

        TlbMainDelete.Enabled = state

        TlbMainEdit.Enabled = state

        TlbMainPrint.Enabled = state
    End Sub

    Private Sub TlbMainEdit_Click(sender As Object, e As EventArgs) Handles TlbMainEdit.Click
        If LstReports.SelectedItems.Count = 1 Then
            Dim report As PrintEntityReport.PrintEntityReport

            report = CType(LstReports.SelectedItems(0).Tag, PrintEntityReport.PrintEntityReport)

            OpenReport(report)
        End If
    End Sub

    Private Sub TlbMainPrint_Click(sender As Object, e As EventArgs) Handles TlbMainPrint.Click
        If LstReports.SelectedItems.Count = 1 Then
            Dim report As PrintEntityReport.PrintEntityReport

            report = CType(LstReports.SelectedItems(0).Tag, PrintEntityReport.PrintEntityReport)

            PrintReport(report)
        End If
    End Sub

    Private Sub TlbMainDelete_Click(sender As Object, e As EventArgs) Handles TlbMainDelete.Click
        If LstReports.SelectedItems.Count = 1 Then
            Dim report As PrintEntityReport.PrintEntityReport

            report = CType(LstReports.SelectedItems(0).Tag, PrintEntityReport.PrintEntityReport)

            If DeleteReport(report) Then
                ' The row is removed locally instead of reloading the whole list.
                LstReports.Items.Remove(LstReports.SelectedItems(0))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+Enter has to be checked before plain Enter, because the plain Enter branch would also
    ''' match it and print instead of edit.
    ''' </summary>
    Private Sub ListviewHotkeys(sender As Object, e As KeyEventArgs) Handles LstReports.KeyDown
        If e.KeyCode = Keys.Delete And LstReports.SelectedItems.Count = 1 Then
            TlbMainDelete_Click(sender, e)
        ElseIf e.ControlOnly() And e.KeyCode = Keys.Enter And LstReports.SelectedItems.Count = 1 Then
            TlbMainEdit_Click(sender, e)
        ElseIf e.KeyCode = Keys.Enter And LstReports.SelectedItems.Count = 1 Then
            TlbMainPrint_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so Ctrl+N reaches this handler from any control on the form. e.Control is
    ''' also true when Shift or Alt is held.
    ''' </summary>
    Private Sub FormHotkeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control And e.KeyCode = Keys.N Then
            NewReport()
        End If
    End Sub

    Private Sub Cancel()
        Me.Close()
    End Sub

    Private Sub ReportDeleted()
        LoadReports()
    End Sub

    Private Sub ReportSaved()
        LoadReports()
    End Sub

    ''' <summary>
    ''' Reloading on close also covers a designer that was closed without saving or deleting.
    ''' </summary>
    Private Sub ReportFormClosed()
        LoadReports()
    End Sub
End Class
