Imports System.Windows.Forms
Imports System.ComponentModel

Imports LanviRio.UI.Components.Controls.Win32
Namespace Controls.ExtendedBasis
''' <summary>
''' Text box that can show a grey cue text through CueTextProvider.
''' </summary>
Public Class TextBoxEx
    Inherits TextBox

    Sub New()
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        OnTextChanged(New EventArgs)
        ' UserPaint is switched back off, so the native control draws the text while the
        ' double-buffer styles set above remain set.
        Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, False)
    End Sub

    Private _cueText As String
    <Browsable(True), Localizable(True), Category("Appearance"), Description("Shows a cue text (light grey)")>
    Public Property CueText As String
        Get
            Return _cueText
        End Get
        Set(value As String)
            _cueText = value
            ' The cue is passed to the provider on every assignment; reading CueText returns only
            ' the stored string.
            CueTextProvider.SetCueText(Me, _cueText)
        End Set
    End Property

End Class
End Namespace
