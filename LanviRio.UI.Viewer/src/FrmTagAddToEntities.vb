#Region "Imports"

Imports System.Windows.Forms
Imports System.Windows.Forms.Form
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag
Imports LanviRio.Settings.Viewer.Local

#End Region

''' <summary>
''' Collects the tags the user picks in the embedded tag editor into a local collection, which the
''' caller reads through Tags after the dialog returns OK. Every change to the collection reruns
''' TagsChanged, which enables OK only while at least one tag is pending. Both buttons close the
''' dialog by setting DialogResult, and choosing to save at the closing prompt also sets OK.
''' </summary>
Public Class FrmTagAddToEntities
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)
    Private isDirty As Boolean = False

    Public Sub New(ByVal manifest As IManifest)
        Font = FontSizePercentageHelper.AdjustFont(Font)
        InitializeComponent()

        Using g As Drawing.Graphics = CreateGraphics()
            ImageScalingHelper.ScaleStatusStrip(StaMain, g)
        End Using

        _Manifest = manifest
        ' The title from the resources holds a format placeholder, which receives the plural
        ' entity name.
        Text = String.Format(Text, manifest.EntityDefinition.NamePlural)

        CntTagEditor.Manifest = manifest
        CntTagEditor.Tags = _tags
        CntTagEditor.LoadTags()
        ' TagsChanged is called once by hand so that OK starts disabled for the empty collection.
        TagsChanged()
    End Sub


    Private WithEvents _tags As New EntityCollection(Of LanviRio.Domain.Tag.Tag)
    Private _Manifest As IManifest

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property Tags As IEnumerable(Of LanviRio.Domain.Tag.Tag)
        Get
            Return _tags
        End Get
    End Property

    Private Sub TagsChanged() Handles _tags.CollectionChanged
        ' The collection must be nonempty as well as dirty, so removing every picked tag disables
        ' OK again even if the collection still reports changes.
        isDirty = _tags.IsDirty And Tags.Any
        StaMainIsDirty.Enabled = isDirty
        BtnOk.Enabled = isDirty
    End Sub

    Private Sub ThisFormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not DialogResult = DialogResult.OK And isDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim h As New FormClosingHelper(Me)
            AddHandler h.SaveChanges, Sub() DialogResult = DialogResult.OK
            h.OnClosing(sender, e)
        End If
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

End Class
