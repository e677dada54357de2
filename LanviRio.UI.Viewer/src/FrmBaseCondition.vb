Imports LanviRio.Common                 ' LanviRio - Common
Imports LanviRio.UI.Components          ' LanviRio - UI Components
Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Settings
Imports System.ComponentModel

Imports System.Windows.Forms

Public MustInherit Class FrmBaseCondition
    Inherits Form

#Region "Declaration"

    Public Sub New()
        ' The font is adjusted before InitializeComponent so the strips created there inherit the
        ' adjusted size through the Font property.
        Me.Font = FontSizePercentageHelper.AdjustFont(Font)
        InitializeComponent()

        ' Both strips are scaled against this form's Graphics, after InitializeComponent has
        ' created them.
        Using gr As Graphics = CreateGraphics()
            ImageScalingHelper.ScaleToolStrip(TlbMain, gr)
            ImageScalingHelper.ScaleStatusStrip(StaMain, gr)
        End Using

        AddHandler TlbMainNew.Click, AddressOf OnButonNewClick
        ' Save only closes the form; the save itself happens in OnSaveCondition, which runs on
        ' FormClosing.
        AddHandler TlbMainSave.Click, Sub() Me.Close()
    End Sub

    Private Sub OnButonNewClick(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ButtonNewClick(sender, e)
    End Sub

    ''' <summary>
    ''' Browsable lets a derived form set this in the designer, as FrmFieldCondition does.
    ''' </summary>
    <Browsable(True)> _
    Public Property ShowOnlineHelpButton() As Boolean
        Get
            Return TlbMainOnlineHelp.Visible
        End Get
        Set(ByVal value As Boolean)
            TlbMainOnlineHelp.Visible = value
        End Set
    End Property

    ' geen idee waarom "e As System.Windows.Forms.KeyEventArgs" moet voor sender
    ' standaard is alleen "sender As Object, ByVal e As System.EventArgs"
    Private Sub HotKeys(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview lets the form see these keys before the focused control does. Ctrl+Shift+S
        ' closes the form, and so saves, like the Save button. Ctrl+N raises the same event as the
        ' New button.
        If e.Shift And e.Control And e.KeyCode = Keys.S Then
            'sender is Form
            Me.Close()
        ElseIf e.ControlOnly And e.KeyCode = Keys.N Then
            ' New
            OnButonNewClick(sender, e)
        End If
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' This is wired to FormClosing here, so an override in a derived form runs on every close.
    ''' </summary>
    Protected Overridable Sub OnSaveCondition() Handles MyBase.FormClosing
    End Sub

    Protected Overridable Sub OnOnlineHelpButtonClick() Handles TlbMainOnlineHelp.Click
    End Sub

#End Region

#Region "Events"

    Protected Delegate Sub ButtonNewClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Protected Event ButtonNewClick As ButtonNewClickEventHandler


#End Region

End Class
