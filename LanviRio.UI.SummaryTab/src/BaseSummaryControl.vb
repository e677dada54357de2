Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest

''' <summary>
''' A summary of one entity: tab controls side by side, each one (except the one that fills the
''' rest) with a splitter on its right. AddTabControl adds them from the right: the first one
''' added with fill True takes the remaining space, each later one goes left of those before it.
''' Subclasses create their tab controls and pages in the constructor and fill them in
''' LoadSummary (TestSummaryControl is written by hand, SummaryControlLoader emits the others).
''' </summary>
Public MustInherit Class BaseSummaryControl
    Inherits UserControl

    Private Const DEFAULT_TAB_CONTROL_WIDTH As Integer = 300

    ''' <summary>
    ''' The tab controls with a splitter, in the order they were added (right to left).
    ''' </summary>
    Private ReadOnly splitTabControls As New List(Of SummaryTabControl)
    Private ReadOnly tabControls As New List(Of SummaryTabControl)

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Property Manifest As IManifest

    ''' <summary>
    ''' The entity shown, or Nothing after ClearSummary.
    ''' </summary>
    Public Property Entity As DynamicEntityBase

    Public MustOverride Sub ClearSummary()
    Public MustOverride Sub LoadSummary(ByVal ent As DynamicEntityBase)

    ''' <summary>
    ''' Adds a tab control. With fill True it takes the space left over; otherwise it is docked
    ''' left of the controls added before it, with a splitter on its right to resize it.
    ''' </summary>
    Public Function AddTabControl(ByVal fill As Boolean) As SummaryTabControl
        Dim tc As New SummaryTabControl()
        If fill Then
            tc.Dock = DockStyle.Fill
        Else
            Controls.Add(New Splitter() With {.Dock = DockStyle.Left})
            tc.Dock = DockStyle.Left
            tc.Width = DEFAULT_TAB_CONTROL_WIDTH
            splitTabControls.Add(tc)
        End If
        Controls.Add(tc)
        tabControls.Add(tc)
        Return tc
    End Function

    ''' <summary>
    ''' Passes the first-show notice to every tab control.
    ''' </summary>
    Public Sub FirstShown()
        For Each tc As SummaryTabControl In tabControls
            tc.FirstShown()
        Next
    End Sub

    ''' <summary>
    ''' Widths of the tab controls that have a splitter, from left to right.
    ''' </summary>
    Public Function GetSplitterSizes() As IEnumerable(Of Integer)
        Return (From tc In Enumerable.Reverse(splitTabControls) Select tc.Width).ToList()
    End Function

    ''' <summary>
    ''' Gives the tab controls with a splitter the widths GetSplitterSizes returned, from left to
    ''' right; controls without a stored width (or with one of 0) keep theirs.
    ''' </summary>
    Public Sub SetSplitterSizes(ByVal sizes As IEnumerable(Of Integer))
        If sizes Is Nothing Then Return
        Dim ordered As List(Of SummaryTabControl) = Enumerable.Reverse(splitTabControls).ToList()
        Dim i As Integer = 0
        For Each size As Integer In sizes
            If i >= ordered.Count Then Exit For
            If size > 0 Then ordered(i).Width = size
            i += 1
        Next
    End Sub

End Class
