Imports System.Collections.Generic
Imports LanviRio.Common.Helpers

Namespace UIEditor

''' <summary>
''' Represents the <see cref="System.Windows.Forms.Form" /> for showing all values of enum.
''' </summary>
Public Class FrmEnumListTypeEditor
    Private ReadOnly FormHelp As New Common.FormHelpHelper(Me, Common.FormHelpHelper.ApplicationId.Domain)

    Sub New(ByVal enumContainer As EnumKeyContainer)
        ' The font is adjusted before InitializeComponent, so the controls created there and the
        ' Font-based auto scaling start from the adjusted size.
        Font = FontSizePercentageHelper.AdjustFont(Font)

        ' This call is required by the designer.
        InitializeComponent()
        ' Set through the backing field because the property is ReadOnly; it must be assigned
        ' before Loadlist reads it.
        _EnumContainer = enumContainer

        ' Add any initialization after the InitializeComponent() call.
        Loadlist()

    End Sub

    Public ReadOnly Property EnumContainer As EnumKeyContainer

    Private Sub Loadlist()

        ' A missing dictionary throws here; an empty one simply leaves the list empty.
        If EnumContainer.EnumValues Is Nothing Then _
            Throw New NoNullAllowedException("EnumValues is not initialized.")

        For Each k As KeyValuePair(Of Integer, String) In EnumContainer.EnumValues
            Dim l As New ListViewItem(k.Value)
            ' The list shows the text while Tag keeps the integer key, so selecting a row can
            ' store the key without looking the text up again.
            l.Tag = k.Key
            LstEnumItems.Items.Add(l)
        Next

    End Sub

    Private Sub LstEnumItems_SelectedIndexChanged(ByVal sender As Object,
                                                  ByVal e As EventArgs) _
    Handles LstEnumItems.SelectedIndexChanged

        If LstEnumItems.SelectedItems.Count > 0 Then
            ' The key is stored at once on every selection change, so the container already holds
            ' the last selection however the dialog is closed.
            EnumContainer.Key = CInt(LstEnumItems.SelectedItems(0).Tag)
        End If

    End Sub

    Private Sub BtnOk_Click(ByVal sender As Object,
                            ByVal e As EventArgs) _
    Handles BtnOk.Click

        ' OK only closes the form, because the key was already saved when the row was selected.
        Close()

    End Sub

    Private Sub LstEnumItems_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LstEnumItems.DoubleClick

        If LstEnumItems.SelectedItems.Count > 0 Then
            ' Runs the selection handler before closing, so the clicked row's key is stored even
            ' if no selection change fired for it.
            LstEnumItems_SelectedIndexChanged(sender, e)
            Close()
        End If

    End Sub

End Class

End Namespace
