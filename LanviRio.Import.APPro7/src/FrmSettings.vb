Imports LanviRio.Common
Imports LanviRio.Common.Language

''' <summary>
''' Lets the user pick a source file and a data kind, then returns them as an APPro7ImportInfo. The
''' constructor fills the combo, PathChanged enables Ok only while a path is set, and the Ok handler
''' builds Info and closes the dialog.
''' </summary>
Public Class FrmSettings

    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.BookKeeper, "appro7")

    Public Sub New(ByVal manifest As Domain.Manifest.IManifest)

        Me.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)

        ' This call is required by the  designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CmbDataToImport.Items.Add(My.Resources.LangResource.Appro7Contacts)
        CmbDataToImport.Items.Add(My.Resources.LangResource.Appro7Companies)
        CmbDataToImport.Items.Add(My.Resources.LangResource.Appro7Addresses)
        CmbDataToImport.Items.Add(My.Resources.LangResource.Appro7EmailAddresses)
        CmbDataToImport.Items.Add(My.Resources.LangResource.Appro7Pictures)

        ' Starting at the first entry means SelectedIndex is never -1 when the Ok handler casts
        ' it.
        CmbDataToImport.SelectedIndex = 0

        Me.Manifest = manifest
    End Sub

    Public Property Manifest As Domain.Manifest.IManifest

    Private _Info As APPro7ImportInfo
    Public ReadOnly Property Info() As APPro7ImportInfo
        Get
            Return _Info
        End Get
    End Property

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        ' Without a path, Ok closes the dialog as Cancel and Info stays Nothing.
        If Me.TxtPath.Path Is Nothing Then
            Me.DialogResult = DialogResult.Cancel
            Return
        End If

        ' The index is cast directly, so the order of the combo items must match the enum's
        ' numbering.
        Dim type As DAL.SQLite.ImportAppro7Controller.Appro7ImportType = CType(CmbDataToImport.SelectedIndex, DAL.SQLite.ImportAppro7Controller.Appro7ImportType)
        _Info = New APPro7ImportInfo(Me.TxtPath.Path, type)

        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub TxtPath_PathChanged(sender As Object, e As EventArgs) Handles TxtPath.PathChanged
        Me.BtnOk.Enabled = Me.TxtPath.Path IsNot Nothing
    End Sub
End Class
