Imports LanviRio.Common.Helpers
Imports LanviRio.Common
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Export.Word.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity

''' <summary>
''' Holds the manifest and record set handed in at construction and passes them unchanged to every
''' designer it opens and every export it starts. The list view is the only view of the saved
''' exports: each row's Tag holds its ExportWordFieldMerge, and the edit, run and delete actions all
''' read the export from the single selected row.
''' </summary>
Public Class FrmFieldMergeBrowser
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Main)
    'Manifest
    Dim _Manifest As Manifest.IManifest
    ''' <summary>
    ''' Records to run the merge over; only passed through to the designer and to StartExport.
    ''' </summary>
    Dim _Entities As IEnumerable(Of DynamicEntityBase)

    ''' <summary>
    ''' The form font is adjusted before InitializeComponent, so the controls built there start from
    ''' the adjusted size. The list is also filled before the form is shown, so the Shown handler
    ''' can test whether any exports exist.
    ''' </summary>
    Public Sub New(manifest As Manifest.IManifest, entities As IEnumerable(Of DynamicEntityBase))
        'Font scaling properties
        Font = FontSizePercentageHelper.AdjustFont(Font)

        InitializeComponent()
        ' In dark mode the grid lines are turned off, overriding the designer setting.
        If Theme.ThemeHelper.IsDarkMode Then LstExports.GridLines = False

        ' One Graphics from this form is used to scale both the toolbar icons and the list icon.
        Dim graphic As Graphics = CreateGraphics

        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)

        'Scale icons
        ImageScalingHelper.ScaleToolStrip(TlbMain, graphic)

        _Manifest = manifest
        _Entities = entities

        'Listview
        ImgListview.Images.Add(My.Resources.BitmapResource.page_word)
        ' ImgListview holds only the source bitmap. The scaled copy goes into ImgListviewScaled,
        ' which is the list's SmallImageList, so every row uses image index 0.
        ImageScalingHelper.ScaleImageList(ImgListview, ImgListviewScaled, graphic)
        graphic.Dispose()

        'Get all exports
        Dim repo = DAL.Factory.GetExportWordFieldMergeRepositoryInstance(manifest)
        ' Nothing is selected yet, so the first load never reselects a row.
        Dim fieldMerges = repo.GetAll
        LoadExports(fieldMerges)

        'Events
        AddHandler BtnCancel.Click, Sub() Close()
    End Sub

#Region "Properties"
    Public ReadOnly Property Manifest As Manifest.IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property
#End Region

#Region "Subs"
    Private Sub NewExport() Handles TlbMainNew.Click
        Dim export As New ExportWordFieldMerge
        OpenExport(export)
    End Sub

    ''' <summary>
    ''' The list is reloaded when the designer deletes, saves or closes, so it can reload more than
    ''' once for a single session. ShowDialog blocks until the designer closes. An OK result also
    ''' closes this browser; any other result leaves it open with a refreshed list.
    ''' </summary>
    Private Sub OpenExport(export As ExportWordFieldMerge)
        Dim designer As New FrmFieldMergeDesigner(Manifest, Entities, export)
        AddHandler designer.ExportDeleted, Sub() LoadExports()
        AddHandler designer.ExportSaved, Sub() LoadExports()
        AddHandler designer.FormClosed, Sub() LoadExports()
        Dim result = designer.ShowDialog()
        designer.Dispose()
        If result = DialogResult.OK Then Close()
    End Sub

    Private Sub StartExport(export As ExportWordFieldMerge)
        ' The browser closes only when the shared StartExport returns True; otherwise it stays
        ' open for another attempt.
        If FrmFieldMergeDesigner.StartExport(Manifest, export, Entities) Then Close()
    End Sub

    ''' <summary>
    ''' Returns True only after the user answers Yes and the repository delete has been called. The
    ''' caller then removes the row itself instead of reloading.
    ''' </summary>
    Private Function DeleteExport(export As ExportWordFieldMerge) As Boolean
        If MessageBox.Show(LangResource.DoYouWantToDeleteThisWordFieldMerge, LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
            DAL.Factory.GetExportWordFieldMergeRepositoryInstance(Manifest).Delete(export)
            Return True
        End If
        Return False
    End Function

    Private Sub LoadExports()
        Dim repo = DAL.Factory.GetExportWordFieldMergeRepositoryInstance(Manifest)
        LoadExports(repo.GetAll())
    End Sub

    ''' <summary>
    ''' Rebuilds every row while keeping the selection by Id. For example, if export 7 is selected
    ''' and is still present after the reload, its row is selected again, which raises
    ''' SelectedIndexChanged and refreshes the toolbar. If it is gone, nothing is selected and the
    ''' toolbar is refreshed directly. Duplicate Ids would make the dictionary Add throw.
    ''' </summary>
    Private Sub LoadExports(items As IEnumerable(Of ExportWordFieldMerge))
        'Remember seleted
        Dim reselect As Boolean
        Dim reselectId As Integer
        If LstExports.SelectedItems.Count = 1 Then
            reselect = True
            reselectId = DirectCast(LstExports.SelectedItems(0).Tag, ExportWordFieldMerge).Id
        End If

        'Reload all
        LstExports.Items.Clear()
        Dim lstItemsById As New Dictionary(Of Integer, ListViewItem)
        Dim typeDisplayNames = FrmFieldMergeDesigner.GetSaveAsTypeDisplayNames()

        For Each itm In items
            Dim lstItm As New ListViewItem(itm.Name)

            lstItm.SubItems.Add(itm.Description)
            ' A SaveAsType with no display name falls back to the name stored under key 0.
            If typeDisplayNames.ContainsKey(itm.SaveAsType) Then
                lstItm.SubItems.Add(typeDisplayNames(itm.SaveAsType))
            Else
                lstItm.SubItems.Add(typeDisplayNames(0))
            End If

            lstItm.Tag = itm
            lstItm.ImageIndex = 0
            LstExports.Items.Add(lstItm)
            lstItemsById.Add(itm.Id, lstItm)
        Next

        ' Columns are sized once, after all rows exist, so every row's text counts.
        Extensions.AutoResizeColumns(LstExports)

        If reselect AndAlso lstItemsById.ContainsKey(reselectId) Then
            lstItemsById(reselectId).Selected = True
        Else
            UpdateToolbarState(Me, New EventArgs)
        End If
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' An empty list opens the designer for a new export straight away.
    ''' </summary>
    Private Sub FrmTableBrowser_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'Resize form
        Me.ClampSizeWithinCurrentScreen()

        If LstExports.Items.Count = 0 Then
            NewExport()
        Else
            LstExports.Select()
        End If
    End Sub

    Private Sub LstExports_DoubleClick(sender As Object, e As EventArgs) Handles LstExports.DoubleClick
        ' Ctrl+double-click opens the designer; a plain double-click runs the export.
        If My.Computer.Keyboard.CtrlKeyDown Then
            TlbMainEdit_Click(sender, e)
        Else
            TlbMainExport_Click(sender, e)
        End If
    End Sub
#End Region

#Region "Toolbar"
    ''' <summary>
    ''' With MultiSelect off, a count of 1 means any selection. With no selection, edit, delete and
    ''' export are disabled.
    ''' </summary>
    Private Sub UpdateToolbarState(sender As Object, e As EventArgs) Handles LstExports.SelectedIndexChanged
        Dim isSingleItemSelected = LstExports.SelectedItems.Count = 1
        TlbMainDelete.Enabled = isSingleItemSelected
        TlbMainEdit.Enabled = isSingleItemSelected
        TlbMainExport.Enabled = isSingleItemSelected
    End Sub

    Private Sub TlbMainEdit_Click(sender As Object, e As EventArgs) Handles TlbMainEdit.Click
        If LstExports.SelectedItems.Count = 1 Then
            Dim export = DirectCast(LstExports.SelectedItems(0).Tag, ExportWordFieldMerge)
            OpenExport(export)
        End If
    End Sub

    Private Sub TlbMainExport_Click(sender As Object, e As EventArgs) Handles TlbMainExport.Click
        If LstExports.SelectedItems.Count = 1 Then
            Dim export = DirectCast(LstExports.SelectedItems(0).Tag, ExportWordFieldMerge)
            StartExport(export)
        End If
    End Sub

    Private Sub TlbMainDelete_Click(sender As Object, e As EventArgs) Handles TlbMainDelete.Click
        If LstExports.SelectedItems.Count = 1 Then
            Dim export = DirectCast(LstExports.SelectedItems(0).Tag, ExportWordFieldMerge)
            If DeleteExport(export) Then
                LstExports.Items.Remove(LstExports.SelectedItems(0))
            End If
        End If
    End Sub
#End Region

#Region "Hotkeys"
    ''' <summary>
    ''' The ControlOnly test runs before the plain key 13 test, because the plain test ignores
    ''' modifiers and would also match. Each Exit Sub makes sure one key press triggers only one
    ''' action.
    ''' </summary>
    Private Sub ListviewHotkeys(sender As Object, e As KeyEventArgs) Handles LstExports.KeyDown
        'Delete
        If e.KeyCode = Keys.Delete And LstExports.SelectedItems.Count = 1 Then
            TlbMainDelete_Click(sender, e)
            Exit Sub
        End If

        'Edit
        If e.ControlOnly And e.KeyCode = 13 And LstExports.SelectedItems.Count = 1 Then
            TlbMainEdit_Click(sender, e)
            Exit Sub
        End If

        'Generate
        If e.KeyCode = 13 And LstExports.SelectedItems.Count = 1 Then
            TlbMainExport_Click(sender, e)
            Exit Sub
        End If
    End Sub

    Private Sub FormHotkeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview is on, so this handler also sees keys pressed while the list has focus.
        If e.Control And e.KeyCode = Keys.N Then NewExport()
    End Sub
#End Region

End Class
