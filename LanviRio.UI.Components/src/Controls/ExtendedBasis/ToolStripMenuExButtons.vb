Imports System.Windows.Forms

Namespace Controls.ExtendedBasis
Public Class ToolStripDropDownButtonEx
    Inherits ToolStripDropDownButton

    ''' <summary>
    ''' The dropdown takes the owner's image scaling size, so its images scale like the parent
    ''' strip; Owner must already be set, or this throws.
    ''' </summary>
    Public Sub SetDropDownWithScaling(value As ToolStripDropDown)
        Me.DropDown = value
        value.ImageScalingSize = Me.Owner.ImageScalingSize
    End Sub

End Class

Public Class ToolStripMenuItemEx
    Inherits ToolStripMenuItem

    ''' <summary>
    ''' Same as the dropdown button version: the item must already belong to a ToolStrip.
    ''' </summary>
    Public Sub SetDropDownWithScaling(value As ToolStripDropDown)
        Me.DropDown = value
        value.ImageScalingSize = Me.Owner.ImageScalingSize
    End Sub

End Class
End Namespace
