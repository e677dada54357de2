' Stand-in for XPTable (no registry serves it), written from the repository's calls only:
' the menu a right click on the column header opens.

Namespace XPTable.Models

    ''' <summary>Shows the AdditionalMenuItem the owner hands it; with none it does not open.</summary>
    Public Class HeaderContextMenu
        Inherits ContextMenuStrip

        Public Property AdditionalMenuItem As ToolStripMenuItem

        Protected Overrides Sub OnOpening(ByVal e As System.ComponentModel.CancelEventArgs)
            Items.Clear()
            If AdditionalMenuItem IsNot Nothing Then Items.Add(AdditionalMenuItem)
            e.Cancel = (Items.Count = 0)
            MyBase.OnOpening(e)
        End Sub

    End Class

End Namespace
