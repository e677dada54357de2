Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar

Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Settings.Viewer.Local

''' <summary>
''' Drop-down menu item that rebuilds its list of recently opened paths every time it opens and
''' raises RecentlyOpenedPathClick with the path of the entry the user clicks.
''' </summary>
Public Class RecenlyOpenedToolStripMenuItem : Inherits ToolStripMenuItem

#Region "Constructor"

    Public Sub New()

        MyBase.New()

        'Set Font
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)

        ' The placeholder is shown before the menu first opens, and AddDummyItem records it in
        ' openLists, so the first LoadPaths removes it.
        Me.AddDummyItem(LangResource.NoRecentlyOpenedPaths)

        ' The list is rebuilt on every opening, so it shows the settings as they are at that
        ' moment and not as they were when the item was created.
        AddHandler MyBase.DropDownOpening, Sub() LoadPaths()
    End Sub

#End Region

#Region "Components"

    Friend WithEvents CmsDummy As System.Windows.Forms.ToolStripMenuItem

#End Region

#Region "Class Components"

    ''' <summary>
    ''' The event args carry the path exactly as it is stored in RecentlyOpenedPaths.
    ''' </summary>
    Public Event RecentlyOpenedPathClick(sender As Object, e As LanviRio.UI.Viewer.RecentlyOpenedEventArgs)

    ''' <summary>
    ''' Stores ToolStripMenuItems for recently opened paths
    ''' </summary>
    ''' <remarks>we need this list for removing all entries without removing CMSDummy</remarks>
    Private ReadOnly openLists As New List(Of ToolStripMenuItem)

#End Region

#Region " Private Sub OnRecentlyOpenedPathClick(path As String) "

    Private Overloads Sub OnRecentlyOpenedPathClick(path As String)
        RaiseEvent RecentlyOpenedPathClick(Me, New LanviRio.UI.Viewer.RecentlyOpenedEventArgs(path))
    End Sub

#End Region

#Region " Private Sub LoadPaths() "

    ''' <summary>
    ''' Only the items this class added are removed, whether path entries or placeholders, so other
    ''' drop-down items stay. After that it adds one "Disabled" placeholder, one entry per saved
    ''' path, or one "none" placeholder.
    ''' </summary>
    Private Sub LoadPaths()
        For Each openItem As ToolStripMenuItem In openLists
            DropDownItems.Remove(openItem)
        Next

        openLists.Clear()

        If Not KeyValueSettings.Instance.MainForm.RecentlyOpenedEnabled Then
            AddDummyItem(LangResource.Disabled)
            Exit Sub
        End If

        ' The counter gives each entry an access-key prefix: the third path is shown as "&3 -
        ' path", so pressing 3 picks it.
        Dim i As Integer = 1
        For Each item As String In KeyValueSettings.Instance.MainForm.RecentlyOpenedPaths
            ' Each click lambda captures this per-iteration local, so a click reports the path of
            ' its own entry.
            Dim RecentlyOpenedPath As String = item
            Dim openlist As New ToolStripMenuItem(
               $"&{i} - {RecentlyOpenedPath}",
                Nothing,
                Sub()
                    OnRecentlyOpenedPathClick(RecentlyOpenedPath)
                End Sub)
            i += 1
            Me.DropDownItems.Add(openlist)

            'Add OpenFrom1ToolStripMenuItem to List (we need this for removing the last list)
            openLists.Add(openlist)
        Next

        ' openLists was cleared above, and this branch adds no placeholder, so zero here means the
        ' settings held no paths.
        If openLists.Count = 0 Then
            Me.AddDummyItem(LangResource.NoRecentlyOpenedPaths)
        End If
    End Sub

#End Region

#Region " Private Sub AddDummyItem(Text As String) "

    ''' <summary>
    ''' The placeholder is disabled and italic so it cannot be clicked. It is tracked in openLists
    ''' so the next LoadPaths removes it together with the path entries.
    ''' </summary>
    Private Sub AddDummyItem(Text As String)
        Dim itemNoneExists As New ToolStripMenuItem(Text)
        itemNoneExists.Enabled = False
        itemNoneExists.Font = FontSizePercentageHelper.AdjustFont(New Font(itemNoneExists.Font, FontStyle.Italic))
        Me.DropDownItems.Add(itemNoneExists)

        'Add OpenFrom1ToolStripMenuItem to List (we need this so we can remove a fake dummy item)
        openLists.Add(itemNoneExists)
    End Sub

#End Region

End Class
