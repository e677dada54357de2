''' <summary>
''' Summary tree drives the adjacent editor; the constructor sets its width to its preferred width.
''' </summary>
Public Class CntConfigureSummary

    Public Sub New()
        InitializeComponent()
        Me.CntSummaryTree.Width = Me.CntSummaryTree.PreferredSize.Width
    End Sub
End Class
