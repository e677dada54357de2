''' <summary>
''' Fields tree drives the adjacent editor; the constructor sets its width to its preferred width.
''' </summary>
Public Class CntConfigureFields

    Public Sub New()
        InitializeComponent()
        Me.CntFieldsTree.Width = Me.CntFieldsTree.PreferredSize.Width
    End Sub
End Class
