Imports LanviRio.Common.Helpers
Imports LanviRio.Common

''' <summary>
''' Hosts CntDynamicEditor in a dialog. The caller sets HeaderText, ManifestEditor, EditObject and
''' ShowCancel, and OnLoad passes them to the editor and calls LoadObject. OK and Cancel set the
''' matching DialogResult before closing.
''' </summary>
Public Class FrmEditObject
    Dim locBtnOk As Point
    Dim locBtnCancel As Point

    Private ReadOnly FormHelp As FormHelpHelper

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)
        FormHelp = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Editor)
    End Sub
    ''' <summary>
    ''' Same as the default constructor, but the help helper also receives f1HelpAppendix.
    ''' </summary>
    Public Sub New(f1HelpAppendix As String)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)
        FormHelp = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Editor, f1HelpAppendix)
    End Sub

    Public Property HeaderText As String = "..."
    Public Property EditObject As Object
    Public Property ManifestEditor As LanviRio.UI.Editor.Manifest.ManifestEditor
    Public Property ShowCancel As Boolean = False

    Protected Overrides Sub OnLoad(e As System.EventArgs)
        MyBase.OnLoad(e)
        ' The designer positions are read at load time. When Cancel is hidden, OK is moved to
        ' Cancel's position so it takes that slot.
        locBtnOk = Me.BtnOk.Location
        locBtnCancel = Me.BtnCancel.Location

        If ShowCancel Then
            Me.BtnCancel.Visible = True
            Me.BtnCancel.Location = locBtnCancel
            Me.BtnOk.Location = locBtnOk
        Else
            Me.BtnCancel.Visible = False
            Me.BtnCancel.Location = locBtnCancel
            Me.BtnOk.Location = locBtnCancel
        End If
        Me.TxtHeader.Text = HeaderText
        Me.CntDynamicEditor.ManifestEditor = ManifestEditor
        Me.CntDynamicEditor.EditObject = EditObject
        ' The properties are read only here, so they must be set before the form loads. Changes
        ' made after that are not passed to the editor.
        Me.CntDynamicEditor.LoadObject()
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
