Imports LanviRio.Common
Imports LanviRio.Common.Theme
Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Export.SMTP.My.Resources
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Export
Imports LanviRio.Domain.ExportEmailSmtp
Imports LanviRio.Domain.Manifest
Imports LanviRio.Common.FormHelpHelper

''' <summary>
''' Lists the saved e-mail configurations of one manifest and lets the user create, edit, delete or
''' run them. The constructor builds the list once from the repository; afterwards LoadExports
''' reloads it whenever the designer dialog saves, deletes or closes. Selected rows carry their
''' ExportEmailSmtp in Tag, and every action reads it from there only when exactly one row is
''' selected. Opening the designer with OK, or a run that returns True, also closes this window.
''' </summary>
Public Class FrmEmailSmtpBrowser

    Private ReadOnly FormHelp As New FormHelpHelper(Me, ApplicationId.Template)

    Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase))

        ' Set before InitializeComponent so the designer builds its layout on the adjusted font.
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)
        ' This call is required by the designer.
        InitializeComponent()

        If ThemeHelper.IsDarkMode Then LstExports.GridLines = False

        '' Add any initialization after the InitializeComponent() call.
        Dim graphic = CreateGraphics()
        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        ImageScalingHelper.ScaleToolStrip(TlbMain, graphic)

        _Manifest = manifest
        _Entities = entities

        ' The only image, at index 0, which every list row uses; it must be added before
        ' ScaleImageList copies it into the scaled list that LstExports shows.
        ImgListview.Images.Add(My.Resources.BitmapResource.emails_stack)
        ImageScalingHelper.ScaleImageList(ImgListview, ImgListviewScaled, graphic)
        graphic.Dispose()

        '' Load exports into list
        Dim exportrepo = Factory.GetExportEmailSmtpRepositoryInstance(manifest)
        Dim exports = exportrepo.GetAll
        ' Nothing is selected yet, so this load also runs UpdateToolbarState and disables Edit,
        ' Delete and Run.
        LoadExports(exports)

        AddHandler BtnCancel.Click, Sub()
                                        Close()
                                    End Sub

    End Sub

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)

    ''' <summary>
    ''' Creates a new export instance of a given manifest
    ''' </summary>
    Private Sub NewExport() Handles TlbMainNew.Click
        ' A new configuration starts from the entity definition's display name field.
        Dim export = New ExportEmailSmtp(Manifest.EntityDefinition.DisplayNameField)
        OpenExport(export)
    End Sub

    ''' <summary>
    ''' Loads and shows an existing export of a given manifest for further configuration
    ''' </summary>
    ''' <param name="export">The export configuration</param>
    Private Sub OpenExport(export As ExportEmailSmtp)

        Dim frmExportDesigner = New FrmEmailSmtpDesigner(Manifest, Entities, export)

        ' All three events reload from the repository, so one session may reload the list several
        ' times.
        AddHandler frmExportDesigner.ExportDeleted, Sub() LoadExports()
        AddHandler frmExportDesigner.ExportSaved, Sub() LoadExports()
        AddHandler frmExportDesigner.FormClosed, Sub() LoadExports()

        ' ShowDialog blocks until the designer closes; it is disposed before this window may close
        ' itself.
        Dim result = frmExportDesigner.ShowDialog
        frmExportDesigner.Dispose()

        If result = DialogResult.OK Then Close()
    End Sub

    ''' <summary>
    ''' Starts a given export
    ''' </summary>
    ''' <param name="export">The export configuration</param>
    Private Sub StartExport(export As ExportEmailSmtp)

        ' The last argument is passed as Nothing; a True result closes the browser.
        If FrmEmailSmtpDesigner.StartExport(Manifest, export, Entities, Nothing) Then Close()

    End Sub

    ''' <summary>
    ''' Deletes a given export
    ''' </summary>
    ''' <param name="export">The export configuration</param>
    Private Function DeleteExport(export As ExportEmailSmtp) As Boolean

        ' Only Yes deletes; the result tells the caller whether to remove the row.
        If MessageBox.Show(LangResource.DoYouWantToDeleteThisSMTPEmail, LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
            Dim repo = Factory.GetExportEmailSmtpRepositoryInstance(Manifest)
            repo.Delete(export)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Loads and lists all exports for a given manifest
    ''' </summary>
    Private Sub LoadExports()

        Dim exportrepo = Factory.GetExportEmailSmtpRepositoryInstance(Manifest)
        LoadExports(exportrepo.GetAll)

    End Sub

    ''' <summary>
    ''' Loads and lists given exports for a given manifest
    ''' </summary>
    Private Sub LoadExports(emailApps As IEnumerable(Of ExportEmailSmtp))

        ' The selected Id is kept before the rows are cleared, so the same configuration can be
        ' reselected after the reload.
        Dim selected As Boolean
        Dim selectedId As Integer
        If LstExports.SelectedItems.Count = 1 Then
            selected = True
            selectedId = DirectCast(LstExports.SelectedItems.Item(0).Tag, ExportEmailSmtp).Id
        End If

        LstExports.Items.Clear()

        ' Keyed by Id; two configurations with the same Id make Add throw an ArgumentException.
        Dim items As New Dictionary(Of Integer, ListViewItem)

        For Each Export As ExportEmailSmtp In emailApps
            Dim lvi = New ListViewItem(Export.Name)
            lvi.SubItems.Add(Export.Description)
            lvi.SubItems.Add(Export.ToEmailAddressField.Name)
            lvi.Tag = Export
            lvi.ImageIndex = 0

            LstExports.Items.Add(lvi)
            items.Add(Export.Id, lvi)
        Next

        LstExports.AutoResizeColumns()

        ' Selecting a row raises SelectedIndexChanged, which updates the toolbar; otherwise it is
        ' updated here. Example: if Id 7 was selected and still exists it is reselected, and if it
        ' was deleted the buttons turn off.
        If selected AndAlso items.ContainsKey(selectedId) Then
            items(selectedId).Selected = True
        Else
            UpdateToolbarState(Me, New EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' With no configurations, the designer for a new one opens at once.
    ''' </summary>
    Private Sub FrmTableBrowser_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.ClampSizeWithinCurrentScreen
        If LstExports.Items.Count = 0 Then
            NewExport()
        Else
            LstExports.Select()
        End If
    End Sub

    Private Sub LstExports_DoubleClick(sender As Object, e As EventArgs) Handles LstExports.DoubleClick
        ' Ctrl with a double-click edits; a plain double-click runs.
        If My.Computer.Keyboard.CtrlKeyDown Then
            TlbMainEdit_Click(sender, e)
        Else
            TlbMainExport_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Edit, Delete and Run need exactly one selected row; MultiSelect is off.
    ''' </summary>
    Private Sub UpdateToolbarState(sender As Object, e As EventArgs) Handles LstExports.SelectedIndexChanged
        Dim selected = LstExports.SelectedItems.Count = 1
        TlbMainDelete.Enabled = selected
        TlbMainEdit.Enabled = selected
        TlbMainExport.Enabled = selected
    End Sub

    Private Sub TlbMainEdit_Click(sender As Object, e As EventArgs) Handles TlbMainEdit.Click
        If LstExports.SelectedItems.Count = 1 Then
            Dim export = DirectCast(LstExports.SelectedItems.Item(0).Tag, ExportEmailSmtp)
            OpenExport(export)
        End If
    End Sub

    Private Sub TlbMainExport_Click(sender As Object, e As EventArgs) Handles TlbMainExport.Click
        If LstExports.SelectedItems.Count = 1 Then
            Dim export = DirectCast(LstExports.SelectedItems.Item(0).Tag, ExportEmailSmtp)
            StartExport(export)
        End If
    End Sub

    Private Sub TlbMainDelete_Click(sender As Object, e As EventArgs) Handles TlbMainDelete.Click
        If LstExports.SelectedItems.Count = 1 Then
            Dim export = DirectCast(LstExports.SelectedItems.Item(0).Tag, ExportEmailSmtp)
            ' The row is removed directly instead of reloading the list.
            If DeleteExport(export) Then LstExports.Items.Remove(LstExports.SelectedItems(0))
        End If
    End Sub

    Private Sub ListviewHotkeys(sender As Object, e As KeyEventArgs) Handles LstExports.KeyDown
        ' Ctrl+Enter must be tested before plain Enter, or the Enter branch would run the
        ' configuration instead of editing it.
        If e.KeyCode = Keys.Delete And LstExports.SelectedItems.Count = 1 Then
            TlbMainDelete_Click(sender, e)
        ElseIf e.ControlOnly And e.KeyCode = Keys.Enter And LstExports.SelectedItems.Count = 1 Then
            TlbMainEdit_Click(sender, e)
        ElseIf e.KeyCode = Keys.Enter And LstExports.SelectedItems.Count = 1 Then
            TlbMainExport_Click(sender, e)
        End If
    End Sub

    Private Sub FormHotkeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview is on, so Ctrl+N works whichever control has focus.
        If e.Control And e.KeyCode = Keys.N Then NewExport()
    End Sub
End Class
