Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Printing.Labels.My.Resources
Imports LanviRio.Common.Theme
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityLabelsheet

''' <summary>
''' Shows the saved label sheet templates for the manifest's records in a ListView, where each
''' item's Tag holds its PrintEntityLabelSheet, and routes toolbar buttons, double-clicks and
''' hotkeys to new, edit, print and delete actions on the single selected item. Templates are read
''' through the repository in the constructor. That first result also decides in Shown whether a new
''' template opens at once. Editing opens FrmEntityLabelSheetDesigner modally, and its saved,
''' deleted and closed events reload the list, keeping the selection by Id. A successful print, or
''' an OK result from the designer, closes this dialog.
''' </summary>
Public Class FrmEntityLabelSheetBrowser

    ''' <summary>
    ''' Snapshot from construction time, read only by the Shown handler. Later reloads do not update
    ''' it.
    ''' </summary>
    Private ReadOnly entityLabelSheetOnConstructor As IEnumerable(Of PrintEntityLabelSheet)
    Private ReadOnly FormHelp As FormHelpHelper

    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), defaultColumns As EntityListColumnCollectionStatic)

        FormHelp = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Printing)

        ' Dieser Aufruf ist für den Designer erforderlich.
        Font = Helpers.FontSizePercentageHelper.AdjustFont(Font)
        InitializeComponent()

        If ThemeHelper.IsDarkMode Then
            LstReports.GridLines = False
        End If

        ' One Graphics from the form is used for both scaling calls below: toolbar images and list
        ' images.
        Dim g = CreateGraphics()
        TlbMain.Font = Helpers.FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        Helpers.ImageScalingHelper.ScaleToolStrip(TlbMain, g)

        ' The properties are read-only auto-properties, so their backing fields are set directly.
        _Manifest = manifest
        _Entities = entities
        _DefaultColumns = defaultColumns

        ' Setup Image List Printing Dialog
        ImgListview.Images.Add(My.Resources.BitmapResource.tag_hash)

        ' The single bitmap sits at index 0 and is copied, scaled, into ImgListviewScaled, the
        ' list's SmallImageList. Every row's ImageIndex of 0 relies on this.
        Helpers.ImageScalingHelper.ScaleImageList(ImgListview, ImgListviewScaled, g)
        g.Dispose()

        ' Vorlagen laden
        Dim rep As IPrintEntityLabelSheetRepository = DAL.Factory.GetPrintEntityLabelsheetRepositoryInstance(manifest)
        entityLabelSheetOnConstructor = rep.GetAll()
        LoadEntityLabelSheets(entityLabelSheetOnConstructor)

        ' BtnCancel_Click takes no parameters, which Visual Basic's relaxed delegate conversion
        ' allows here.
        AddHandler BtnCancel.Click, AddressOf BtnCancel_Click

    End Sub

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
    Public ReadOnly Property DefaultColumns As EntityListColumnCollectionStatic

    ''' <summary>
    ''' A new template starts from the entity's display name field. When default columns exist, it
    ''' takes their sort field and order and is then marked clean, so these presets form its
    ''' starting state.
    ''' </summary>
    Private Sub NewEntityLabelSheet() Handles TlbMainNew.Click

        Dim labelSheet As New PrintEntityLabelSheet(Manifest.EntityDefinition.DisplayNameField)
        If DefaultColumns IsNot Nothing Then
            labelSheet.SortField = DefaultColumns.SortColumn.Field
            labelSheet.SortOrder = DefaultColumns.SortOrder

            labelSheet.MarkClean()
        End If

        OpenEntityLabelSheet(labelSheet)

    End Sub

    ''' <summary>
    ''' The designer runs modally and is disposed explicitly, because a form shown with ShowDialog
    ''' is not disposed on close. FormClosed always fires, so the list reloads at least once even
    ''' when nothing was saved. An OK result closes this browser as well.
    ''' </summary>
    Private Sub OpenEntityLabelSheet(entityLabelSheet As PrintEntityLabelSheet)

        Dim frm As New FrmEntityLabelSheetDesigner(Manifest, Entities, entityLabelSheet)

        AddHandler frm.EntityLabelSheetDeleted, AddressOf FrmEntityLabelSheetDesigner_EntityLabelSheetDeleted
        AddHandler frm.EntityLabelSheetSaved, AddressOf FrmEntityLabelSheetDesigner_EntityLabelSheetSaved
        AddHandler frm.FormClosed, AddressOf FrmEntityLabelSheetDesigner_FormClosed

        Dim dr = frm.ShowDialog()
        frm.Dispose()

        If dr = DialogResult.OK Then
            Close()
        End If

    End Sub

    ''' <summary>
    ''' Closes the browser only when the shared print reports success. On a font error or a failed
    ''' print, the dialog stays open.
    ''' </summary>
    Private Sub PrintEntityLabelSheet(entityLabelSheet As PrintEntityLabelSheet, askOffset As Boolean)

        If PrintEntityLabelSheet(Manifest, Entities, entityLabelSheet, askOffset) Then
            Close()
        End If

    End Sub

    ''' <summary>
    ''' Shared print path that needs no instance of this form. It returns True only when
    ''' LabelPrinterController.Print returns True, and False on a font error.
    ''' </summary>
    Public Shared Function PrintEntityLabelSheet(manifest As IManifest,
                                                 entities As IEnumerable(Of DynamicEntityBase),
                                                 entityLabelSheet As PrintEntityLabelSheet,
                                                 askOffset As Boolean
                                                 ) As Boolean

        Try
            ' GetFont is called only to test whether the font can be built. Any exception shows
            ' the error that points to the editor and stops before anything is printed.
            entityLabelSheet.GetFont()
        Catch ex As Exception
            MessageBox.Show(LangResource.ErrorWhenCreatingFontObjectOpenLabelsheetInEditorToResolveError, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        ' Without askOffset, printing starts with an offset of 1. Otherwise
        ' FrmEntityLabelSheetDesigner.AskPrintOffset supplies the value.
        Dim offset As Integer = 1
        If askOffset Then
            offset = FrmEntityLabelSheetDesigner.AskPrintOffset()
        End If

        ' Etikettendruck
        Dim document = New Library.PrintDocuments.LabelDocument()
        document.LabelSheet = entityLabelSheet.LabelSheet
        document.TestPage = False
        document.StartLabelOffset = offset

        ' CREATE A NEW LABEL SHEET, make sure it is not CONNECTED to the DB.
        Dim newPage = New PrintEntityLabelSheet()
        ' The copy gets only these five values. Everything else keeps the defaults of the
        ' parameterless constructor, so the repository-loaded template is not passed to the
        ' printer.
        newPage.LabelSheet = entityLabelSheet.LabelSheet
        newPage.CopiesPerLabel = entityLabelSheet.CopiesPerLabel
        newPage.IsPrinterConfigured = entityLabelSheet.IsPrinterConfigured
        newPage.PrinterName = entityLabelSheet.PrinterName
        newPage.PaperName = entityLabelSheet.PaperName

        ' Create label content
        Dim contentFactory = New LabelContentFactory(manifest, entities, entityLabelSheet)

        ' Content comes from the original template and the given entities, with Preview switched
        ' off before GetLabelContent runs.
        contentFactory.Preview = False
        document.Content = contentFactory.GetLabelContent()

        ' PrintEngine
        Dim printer As New LabelPrinterController()
        If printer.Print(newPage, document) Then
            Return True
        End If

        Return False

    End Function

    Private Function DeleteEntityLabelSheet(entityLabelSheet As PrintEntityLabelSheet) As Boolean

        ' Only a Yes answer deletes the template through the repository and returns True. With No,
        ' nothing is deleted and the caller keeps the row.
        If MessageBox.Show(LangResource.DoYouWantToDeleteThisEntityLabelSheet2, LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then

            Dim rep As IPrintEntityLabelSheetRepository
            rep = DAL.Factory.GetPrintEntityLabelsheetRepositoryInstance(Manifest)
            rep.Delete(entityLabelSheet)
            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Reloads from the repository. Used after the designer saves, deletes or closes.
    ''' </summary>
    Private Sub LoadEntityLabelSheets()

        Dim rep As IPrintEntityLabelSheetRepository
        rep = DAL.Factory.GetPrintEntityLabelsheetRepositoryInstance(Manifest)

        LoadEntityLabelSheets(rep.GetAll())

    End Sub

    ''' <summary>
    ''' Rebuilds the list and remembers the selected template's Id before clearing. Example: with Id
    ''' 7 selected and a reload returning Ids 3, 7 and 9, the row for 7 is selected again. If 7 is
    ''' gone, nothing is selected and the toolbar is updated directly.
    ''' </summary>
    Private Sub LoadEntityLabelSheets(entityLabelSheets As IEnumerable(Of PrintEntityLabelSheet))

        ' Auszuwählenden Report merken
        Dim reselct As Boolean
        Dim oldId As Integer
        If LstReports.SelectedItems.Count = 1 Then
            reselct = True
            oldId = CType(LstReports.SelectedItems(0).Tag, PrintEntityLabelSheet).Id
        End If

        LstReports.Items.Clear()

        Dim itemSelect As New Dictionary(Of Integer, ListViewItem)

        For Each i In entityLabelSheets

            Dim item As New ListViewItem(i.Name)
            item.SubItems.Add(i.Description)
            ' Templates without a configured printer get empty cells, so every row fills all four
            ' columns.
            If i.IsPrinterConfigured Then
                item.SubItems.Add(i.PrinterName)
                item.SubItems.Add(i.PaperName)
            Else
                item.SubItems.Add(String.Empty)
                item.SubItems.Add(String.Empty)
            End If
            item.Tag = i
            item.ImageIndex = 0
            LstReports.Items.Add(item)
            ' Dictionary.Add throws ArgumentException if two templates share an Id.
            itemSelect.Add(i.Id, item)

        Next

        LstReports.AutoResizeColumns()

        If reselct AndAlso itemSelect.ContainsKey(oldId) Then
            ' Selecting the row raises SelectedIndexChanged, which updates the toolbar, so the
            ' else branch is only needed when nothing is reselected.
            itemSelect(oldId).Selected = True
        Else
            UpdateToolbarState(Me, New EventArgs)
        End If

    End Sub

    Private Sub FrmReportBrowser_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Immer "innerhalb" des Screens halten
        Me.ClampSizeWithinCurrentScreen()

        ' With no templates at construction, the designer opens at once for a new one. Otherwise
        ' the list gets focus.
        If Not entityLabelSheetOnConstructor.Any() Then
            NewEntityLabelSheet()
        Else
            LstReports.Select()
        End If

    End Sub

    Private Sub LstReports_DoubleClick(sender As Object, e As EventArgs) Handles LstReports.DoubleClick

        ' Ctrl plus double-click edits. A plain double-click prints without asking for an offset.
        If My.Computer.Keyboard.CtrlKeyDown Then
            TlbMainEdit_Click(sender, e)
        Else
            TlbMainPrint_ButtonClick(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Delete, edit and print are enabled only for exactly one selected row. New and the layout
    ''' editor button stay enabled.
    ''' </summary>
    Private Sub UpdateToolbarState(sender As Object, e As EventArgs) Handles LstReports.SelectedIndexChanged

        Dim test As Boolean = LstReports.SelectedItems.Count = 1
        TlbMainDelete.Enabled = test
        TlbMainEdit.Enabled = test
        TlbMainPrint.Enabled = test

    End Sub

    Private Sub TlbMainEdit_Click(sender As Object, e As EventArgs) Handles TlbMainEdit.Click

        If LstReports.SelectedItems.Count = 1 Then
            Dim entityLabelSheet = CType(LstReports.SelectedItems(0).Tag, PrintEntityLabelSheet)
            OpenEntityLabelSheet(entityLabelSheet)
        End If

    End Sub

    Private Sub TlbMainPrint_ButtonClick(sender As Object, e As EventArgs) Handles TlbMainPrint.ButtonClick

        If LstReports.SelectedItems.Count = 1 Then
            Dim entityLabelSheet = CType(LstReports.SelectedItems(0).Tag, PrintEntityLabelSheet)
            PrintEntityLabelSheet(entityLabelSheet, False)
        End If

    End Sub

    Private Sub TlbMainPrintOffset_Click(sender As Object, e As EventArgs) Handles TlbMainPrintOffset.Click
        If LstReports.SelectedItems.Count = 1 Then
            Dim entityLabelSheet = CType(LstReports.SelectedItems(0).Tag, PrintEntityLabelSheet)
            PrintEntityLabelSheet(entityLabelSheet, True)
        End If
    End Sub

    Private Sub TlbMainDelete_Click(sender As Object, e As EventArgs) Handles TlbMainDelete.Click

        If LstReports.SelectedItems.Count = 1 Then
            Dim entityLabelSheet = CType(LstReports.SelectedItems(0).Tag, PrintEntityLabelSheet)
            If DeleteEntityLabelSheet(entityLabelSheet) Then
                ' The row is removed locally instead of reloading from the repository.
                LstReports.Items.Remove(LstReports.SelectedItems(0))
            End If
        End If

    End Sub

    Private Sub TlbMainOpenLabelsheetEditor_Click(sender As Object, e As EventArgs) Handles TlbMainOpenLabelsheetEditor.Click
        ' Opens the layout editor modally and disposes it afterwards. The template list is not
        ' reloaded.
        Using frm As New FrmLabelSheetContainerEditor()
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub ListviewHotkeys(sender As Object, e As KeyEventArgs) Handles LstReports.KeyDown

        ' Entf => Löschen
        If e.KeyCode = Keys.Delete And LstReports.SelectedItems.Count = 1 Then
            TlbMainDelete_Click(sender, e)
            Return
        End If

        ' Strg+Enter => Bearbeiten
        If e.ControlOnly() And e.KeyCode = Keys.Enter And LstReports.SelectedItems.Count = 1 Then
            TlbMainEdit_Click(sender, e)
            Return
        End If

        ' Enter => Drucken
        If e.KeyCode = Keys.Enter And LstReports.SelectedItems.Count = 1 Then
            TlbMainPrint_ButtonClick(sender, e)
            Return
        End If

    End Sub

    Private Sub FormHotkeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' The form's KeyPreview lets Ctrl+N work whichever control has focus. e.Control is also
        ' true when other modifiers are held.
        If e.Control And e.KeyCode = Keys.N Then
            NewEntityLabelSheet()
            Return
        End If

    End Sub

    Private Sub BtnCancel_Click()
        Close()
    End Sub

    Private Sub FrmEntityLabelSheetDesigner_EntityLabelSheetDeleted(sender As Object, e As EventArgs)
        LoadEntityLabelSheets()
    End Sub

    Private Sub FrmEntityLabelSheetDesigner_EntityLabelSheetSaved(sender As Object, e As EventArgs)
        LoadEntityLabelSheets()
    End Sub

    Private Sub FrmEntityLabelSheetDesigner_FormClosed(sender As Object, e As FormClosedEventArgs)
        ' Reloading on close also refreshes the list after a cancelled edit.
        LoadEntityLabelSheets()
    End Sub

End Class
