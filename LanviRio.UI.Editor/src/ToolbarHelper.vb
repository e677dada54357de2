Option Explicit On
Option Infer Off
Option Strict On

Imports System.Windows.Forms

''' <summary>
''' Reports a toolbar's width as the preferred width Windows Forms computes for the ToolStrip, which
''' takes its items and padding into account.
''' </summary>
Public Class ToolbarHelper

  Public Shared Function GetItemsWidths( _
       ByVal tlb As ToolStrip) As Integer
    Dim w As Integer = 0

    For Each itm As ToolStripItem In tlb.Items
      w += itm.Width
    Next
    w += tlb.Padding.Left
    w += tlb.Padding.Right

    Return tlb.PreferredSize.Width
  End Function

End Class
