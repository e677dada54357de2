Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Export.MassEmail.My.Resources
Imports LanviRio.Common.Theme
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportEmailApp
Imports LanviRio.Domain.Manifest

''' <summary>
''' Holds the manifest and entity set it was given and passes them to every designer or send it
''' starts. The list is rebuilt from the repository whenever a designer reports a change, so rows
''' always mirror stored data rather than edits made in memory.
''' </summary>
Public Class FrmEmailAppBrowser
    Private ReadOnly FormHelp As New Common.FormHelpHelper(Me, Common.FormHelpHelper.ApplicationId.Functione)

    Public Sub New(ByVal manifest As IManifest, ByVal entities As IEnumerable(Of DynamicEntityBase))

        ' Runs before InitializeComponent so the designer-built layout is created with the
        ' adjusted form font.
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)

        ' This call is required by the designer.
        InitializeComponent()

        ' The designer turns grid lines on, and dark mode switches them back off.
        If ThemeHelper.IsDarkMode Then
            LstExports.GridLines = False
        End If

        ' One Graphics object supplies the screen DPI for both the toolbar and the image list
        ' scaling below.
        Dim g = CreateGraphics()

        ' Scale toolbar to screen dpi
        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        ImageScalingHelper.ScaleToolStrip(TlbMain, g)

        ' Add any initialization after the InitializeComponent() call.
        _Manifest = manifest
        ' Stored before the form is shown, because the Shown handler may call NewExport, which
        ' reads Manifest.
        _Entities = entities

        ' This is the only image, at index 0, which every row uses. The scaled copy goes into
        ' ImgListviewScaled, the list's SmallImageList.
        ImgListview.Images.Add(My.Resources.BitmapResource.emails_stack)
        ImageScalingHelper.ScaleImageList(ImgListview, ImgListviewScaled, g)
        g.Dispose()

        Dim exports = DAL.Factory.GetExportEmailAppRepositoryInstance(manifest).GetAll

        LoadExports(exports)

        ' Close has no parameters, but Visual Basic's relaxed delegates let it handle Click.
        AddHandler BtnCancel.Click, AddressOf Me.Close
    End Sub

    Public ReadOnly Property Manifest As IManifest

    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)

    Private Sub NewExport()

        ' A new setup starts with the entity definition's display-name field as its address field.
        Dim emailApp = New ExportEmailApp(Manifest.EntityDefinition.DisplayNameField)
        OpenExport(emailApp)

    End Sub

    Private Sub OpenExport(ByVal export As ExportEmailApp)

        Dim frm As New FrmEmailAppDesigner(Manifest, Entities, export)

        ' All three handlers reload the list, so saves and deletes show up while the modal
        ' designer is still open, and once more after it closes.
        AddHandler frm.ExportDeleted,
        Sub(sender As Object, e As EventArgs)
            LoadExports()
        End Sub

        AddHandler frm.ExportSaved,
        Sub(sender As Object, e As EventArgs)
            LoadExports()
        End Sub

        AddHandler frm.FormClosed,
        Sub(sender As Object, e As FormClosedEventArgs)
            LoadExports()
        End Sub

        Dim result = frm.ShowDialog

        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        frm.Dispose()

        ' If the designer ends with OK, the browser closes too.
        If result = DialogResult.OK Then
            Me.Close()
        End If
    End Sub

    Private Sub StartExport(ByVal export As ExportEmailApp)
        ' A True result closes the browser, and False leaves it open.
        Dim result = FrmEmailAppDesigner.StartExport(Manifest, export, Entities)

        If result Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only after the user answers Yes and the repository delete returns. The caller
    ''' removes the row itself rather than reloading.
    ''' </summary>
    Private Function DeleteExport(ByVal export As ExportEmailApp) As Boolean

        Dim result = MessageBox.Show(LangResource.DoYouWantToDeleteThisEmailApplication, LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

        If result = DialogResult.Yes Then
            DAL.Factory.GetExportEmailAppRepositoryInstance(Manifest).Delete(export)
            Return True
        End If

        Return False
    End Function

    Private Sub LoadExports()

        Dim rep = DAL.Factory.GetExportEmailAppRepositoryInstance(Manifest)

        LoadExports(rep.GetAll)
    End Sub
    ''' <summary>
    ''' Rebuilds every row, then restores the previous selection by Id. For example, if the selected
    ''' row held Id 7 and Id 7 is still present, that row is selected again. That raises
    ''' SelectedIndexChanged and so UpdateToolbarState, which is why the method returns early there.
    ''' </summary>
    Private Sub LoadExports(ByVal emailApps As IEnumerable(Of ExportEmailApp))

        ' selected records whether exportId holds a captured Id.
        Dim selected As Boolean
        Dim exportId As Integer
        If LstExports.SelectedItems.Count = 1 Then
            selected = True
            exportId = DirectCast(LstExports.SelectedItems(0).Tag, ExportEmailApp).Id
        End If

        LstExports.Items.Clear()

        Dim addedDict = New Dictionary(Of Integer, ListViewItem)

        Dim mailTypeDict = FrmEmailAppDesigner.GetEmailApplicationDisplayNames()

        For Each mail As ExportEmailApp In emailApps
            Dim lvi As New ListViewItem(mail.Name)
            lvi.SubItems.Add(mail.Description)
            lvi.SubItems.Add(mail.Field.Name)

            ' An unknown MailToType shows the entry for key 0, so mailTypeDict must contain key 0.
            If mailTypeDict.ContainsKey(mail.MailToType) Then
                lvi.SubItems.Add(mailTypeDict(mail.MailToType))
            Else
                'Default: email
                lvi.SubItems.Add(mailTypeDict(0))
            End If

            lvi.Tag = mail

            lvi.ImageIndex = 0

            LstExports.Items.Add(lvi)

            ' Ids must be unique, since a repeated Id makes Add throw.
            addedDict.Add(mail.Id, lvi)
        Next


        AutoResizeColumns(LstExports)

        If selected Then
            If addedDict.ContainsKey(exportId) Then
                addedDict(exportId).Selected = True
                Return
            End If
        End If

        ' With no selection restored, the toolbar is updated directly so the edit, delete and send
        ' buttons are disabled.
        UpdateToolbarState(Me, New EventArgs)

    End Sub

    Private Sub FrmTableBrowser_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Me.ClampSizeWithinCurrentScreen()

        ' An empty list opens the designer for a new setup at once.
        If LstExports.Items.Count = 0 Then
            NewExport()
        Else
            LstExports.Select()
        End If

    End Sub

    Private Sub LstExports_DoubleClick(sender As Object, e As EventArgs) Handles LstExports.DoubleClick

        ' Ctrl with a double-click edits the setup, and a plain double-click sends it.
        If My.Computer.Keyboard.CtrlKeyDown Then
            TlbMainEdit_Click(sender, e)
        Else
            TlbMainExport_Click(sender, e)
        End If


    End Sub

    Private Sub UpdateToolbarState(sender As Object, e As EventArgs) Handles LstExports.SelectedIndexChanged

        ' MultiSelect is off, so a count of 1 means any selection at all.
        Dim hasSelected = LstExports.SelectedItems.Count = 1

        TlbMainDelete.Enabled = hasSelected
        TlbMainEdit.Enabled = hasSelected
        TlbMainExport.Enabled = hasSelected

    End Sub

    Private Sub TlbMainNew_Click(sender As Object, e As EventArgs) Handles TlbMainNew.Click
        NewExport()
    End Sub

    Private Sub TlbMainEdit_Click(sender As Object, e As EventArgs) Handles TlbMainEdit.Click

        If LstExports.SelectedItems.Count = 1 Then

            Dim export = DirectCast(LstExports.SelectedItems(0).Tag, ExportEmailApp)

            OpenExport(export)
        End If

    End Sub

    Private Sub TlbMainExport_Click(sender As Object, e As EventArgs) Handles TlbMainExport.Click

        If LstExports.SelectedItems.Count = 1 Then

            Dim export = DirectCast(LstExports.SelectedItems(0).Tag, ExportEmailApp)

            StartExport(export)
        End If
    End Sub

    Private Sub TlbMainDelete_Click(sender As Object, e As EventArgs) Handles TlbMainDelete.Click

        If LstExports.SelectedItems.Count = 1 Then
            Dim export = DirectCast(LstExports.SelectedItems(0).Tag, ExportEmailApp)

            If DeleteExport(export) Then
                LstExports.Items.Remove(LstExports.SelectedItems(0))
            End If
        End If
    End Sub

    Private Sub ListviewHotkeys(sender As Object, e As KeyEventArgs) Handles LstExports.KeyDown
        ' Ctrl+Enter must be tested before plain Enter, otherwise the send branch would catch it.
        If e.KeyCode = Keys.Delete And LstExports.SelectedItems.Count = 1 Then
            TlbMainDelete_Click(sender, e)

        ElseIf ControlOnly(e) And e.KeyCode = Keys.Enter And LstExports.SelectedItems.Count = 1 Then
            TlbMainEdit_Click(sender, e)

        ElseIf e.KeyCode = Keys.Enter And LstExports.SelectedItems.Count = 1 Then
            TlbMainExport_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' KeyPreview is on, so Ctrl+N reaches the form even when the list has focus. e.Control is also
    ''' true with Shift or Alt held.
    ''' </summary>
    Private Sub FormHotkeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control And e.KeyCode = Keys.N Then
            NewExport()
        End If
    End Sub

End Class
