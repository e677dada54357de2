Imports System.Collections.Generic
Imports System.Drawing.Printing
Imports System.Windows.Forms.Form
Imports LanviRio.Common
Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Printing.Summary.My.Resources
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.EntityField
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntitySummary

''' <summary>
''' Lists the print summaries saved for one manifest and lets the user create, edit, delete or print
''' them. The list is read from the repository in the constructor and reread whenever the designer
''' dialog reports a save, a delete or its own closing. Create and edit both go through OpenSummary,
''' which shows FrmSummaryDesigner modally. Printing is delegated to
''' FrmSummaryDesigner.PrintSummary. The browser closes itself when the designer returns OK or
''' printing returns True. Edit, Delete and Print are enabled only while exactly one row is
''' selected, and every action handler checks that again.
''' </summary>
Public Class FrmSummaryBrowser
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.LanviRio)

    ''' <summary>
    ''' Snapshot taken once in the constructor. Its only other use is in Shown, to decide whether to
    ''' start a new summary; later saves or deletions never change it.
    ''' </summary>
    Private ReadOnly summaryOnConstructor As IEnumerable(Of PrintEntitySummary)
    Private _Manifest As IManifest
    Private _Entities As IEnumerable(Of DynamicEntityBase)
    Private _DefaultColumns As EntityListColumnCollectionStatic

    Public Sub New(ByVal manifest As IManifest, ByVal entities As IEnumerable(Of DynamicEntityBase), ByVal defaultColumns As EntityListColumnCollectionStatic)


        ' Adjusted before InitializeComponent, so the font is already in place when the designer
        ' code builds and lays out the controls.
        Me.Font = Helpers.FontSizePercentageHelper.AdjustFont(Font)

        InitializeComponent()

        If Theme.ThemeHelper.IsDarkMode Then
            LstSummary.GridLines = False
        End If

        ' One Graphics object is shared by the toolbar scaling and the image list scaling below.
        Dim graphics = Me.CreateGraphics
        TlbMain.Font = Helpers.FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        ImageScalingHelper.ScaleToolStrip(TlbMain, graphics)

        _Manifest = manifest
        _Entities = entities
        _DefaultColumns = defaultColumns

        ' The single icon lands at index 0, which LoadSummaries gives to every row; the scaled
        ' copy is the list's SmallImageList.
        ImgListview.Images.Add(My.Resources.BitmapResource.page_white_text_print)
        ImageScalingHelper.ScaleImageList(ImgListview, ImgListviewScaled, graphics)
        graphics.Dispose()

        Dim repository = Factory.GetPrintEntitySummaryRepositoryInstance(manifest)
        summaryOnConstructor = repository.GetAll
        LoadSummaries(summaryOnConstructor)

        AddHandler BtnCancel.Click, Sub() Me.Close()
    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property

    Public ReadOnly Property DefaultColumns As EntityListColumnCollectionStatic
        Get
            Return _DefaultColumns
        End Get
    End Property

#Region "Report Management"


    ''' <summary>
    ''' Builds an unsaved summary whose title field is the manifest's display name field, with one
    ''' row per default column in collection order. For example, three default columns give rows
    ''' with Order 0, 1 and 2.
    ''' </summary>
    Private Sub NewSummary() Handles TlbMainNew.Click


        Dim newSum As New PrintEntitySummary(Me.Manifest)
        newSum.EntityTitleField = Me.Manifest.EntityDefinition.DisplayNameField

        'Setup default coluns in the form of new empty row for the summary depending on the row order of the default columns
        If DefaultColumns IsNot Nothing Then
            ' Starts at 0, the Integer default.
            Dim i As Integer
            For Each col In DefaultColumns.Columns
                Dim newrow As New PrintEntitySummaryRow()
                newrow.Field = col.Field
                newrow.AutoSizeHeight()
                newrow.Order = i
                newSum.Rows.Add(newrow)
                i += 1
            Next
            newSum.MarkClean()
        End If

        OpenSummary(newSum)
    End Sub

    ''' <summary>
    ''' Disposes the dialog after ShowDialog returns, once its handlers have reloaded the list.
    ''' </summary>
    Private Sub OpenSummary(ByVal report As PrintEntitySummary)
        Dim form As New FrmSummaryDesigner(Manifest, Entities, report)
        AddHandler form.SummaryDeleted, Sub() LoadReports()
        AddHandler form.SummarySaved, Sub() LoadReports()
        AddHandler form.FormClosed, Sub() LoadReports()

        Dim dr As DialogResult = form.ShowDialog()
        form.Dispose()

        If dr = DialogResult.OK Then
            Me.Close()
        End If
    End Sub

    Private Sub PrintSummary(ByVal summary As PrintEntitySummary)

        ' A True result closes the browser as well.
        If FrmSummaryDesigner.PrintSummary(Manifest, Entities, summary, True, Nothing, Nothing, False) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Deletes from the repository only after a Yes answer; the True result tells the caller to
    ''' drop the list row itself.
    ''' </summary>
    Private Function DeleteSummary(ByVal summary As PrintEntitySummary) As Boolean
        If MessageBox.Show(LangResource.DoYouWantToDeleteThisSummary, LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            Dim repository = Factory.GetPrintEntitySummaryRepositoryInstance(Manifest)
            repository.Delete(summary)
            Return True
        Else
            Return False
        End If
    End Function


    Private Sub LoadReports()
        Dim repository = Factory.GetPrintEntitySummaryRepositoryInstance(Manifest)
        LoadSummaries(repository.GetAll)
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch but keeps the selection by Id. If the selected summary has Id
    ''' 7 and a summary with Id 7 comes back, that row is selected again. Ids must be unique,
    ''' because Dictionary.Add throws on a duplicate key.
    ''' </summary>
    Private Sub LoadSummaries(ByVal summaries As IEnumerable(Of PrintEntitySummary))

        Dim reselect As Boolean
        Dim reselectid As Integer
        If LstSummary.SelectedItems.Count = 1 Then
            reselect = True
            reselectid = CType(LstSummary.SelectedItems(0).Tag, PrintEntitySummary).Id
        End If

        LstSummary.Items.Clear()


        Dim toreselect As New Dictionary(Of Integer, ListViewItem)

        For Each sum In summaries
            Dim item = New ListViewItem(sum.Name)
            item.SubItems.Add(sum.Description)
            item.Tag = sum
            item.ImageIndex = 0
            LstSummary.Items.Add(item)
            toreselect.Add(sum.Id, item)
        Next

        LstSummary.AutoResizeColumns()
        ' Selecting the row raises SelectedIndexChanged, which updates the toolbar. Otherwise the
        ' toolbar is updated directly, so the buttons reflect the now empty selection.
        If reselect AndAlso toreselect.ContainsKey(reselectid) Then
            toreselect(reselectid).Selected = True
        Else
            UpdateToolbarState(Me, New EventArgs)
        End If
    End Sub

#End Region

#Region "Form events"

    Private Sub FrmReportBrowser_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' When the constructor found no summaries, the designer opens at once for a new one;
        ' otherwise focus goes to the list.
        Me.ClampSizeWithinCurrentScreen()

        If Not summaryOnConstructor.Any Then
            NewSummary()
        Else
            Me.LstSummary.Select()
        End If
    End Sub

#End Region

#Region "Listview events"

    Private Sub LstSummary_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LstSummary.DoubleClick
        ' Ctrl+double-click opens the designer, and a plain double-click prints.
        If My.Computer.Keyboard.CtrlKeyDown Then
            TlbMainEdit_Click(sender, e)
        Else
            TlbMainPrint_Click(sender, e)
        End If
    End Sub

    Private Sub UpdateToolbarState(ByVal sender As Object, ByVal e As EventArgs) Handles LstSummary.SelectedIndexChanged
        ' MultiSelect is off, so this is false only when nothing is selected.
        Dim ok As Boolean = LstSummary.SelectedItems.Count = 1
        TlbMainDelete.Enabled = ok
        TlbMainEdit.Enabled = ok
        TlbMainPrint.Enabled = ok
    End Sub

#End Region

#Region "Toolstrip menu events"

    Private Sub TlbMainEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainEdit.Click
        If LstSummary.SelectedItems.Count = 1 Then
            Dim report As PrintEntitySummary = LstSummary.SelectedItems(0).Tag
            OpenSummary(report)
        End If
    End Sub

    Private Sub TlbMainPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainPrint.Click
        If LstSummary.SelectedItems.Count = 1 Then
            Dim report As PrintEntitySummary = LstSummary.SelectedItems(0).Tag
            PrintSummary(report)
        End If
    End Sub

    Private Sub TlbMainDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainDelete.Click
        If LstSummary.SelectedItems.Count = 1 Then
            Dim report As PrintEntitySummary = LstSummary.SelectedItems(0).Tag
            If DeleteSummary(report) Then
                ' The row is removed in place, without rereading the repository.
                LstSummary.Items.Remove(LstSummary.SelectedItems(0))
            End If
        End If
    End Sub


#End Region

#Region "Hotkeys"


    Private Sub ListviewHotkeys(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LstSummary.KeyDown
        ' Ctrl+Enter must be tested before plain Enter, since the plain Enter branch would also
        ' match it and print instead of edit.
        If e.KeyCode = Keys.Delete And LstSummary.SelectedItems.Count = 1 Then
            TlbMainDelete_Click(sender, e)
        ElseIf e.ControlOnly And e.KeyCode = Keys.Enter And LstSummary.SelectedItems.Count = 1 Then
            TlbMainEdit_Click(sender, e)
        ElseIf e.KeyCode = Keys.Enter And LstSummary.SelectedItems.Count = 1 Then
            TlbMainPrint_Click(sender, e)
        End If
    End Sub


    ''' <summary>
    ''' KeyPreview is on, so Ctrl+N starts a new summary whichever control has focus.
    ''' </summary>
    Private Sub FormHotkeys(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.ControlOnly And e.KeyCode = Keys.N Then
            NewSummary()
        End If
    End Sub

#End Region
End Class
