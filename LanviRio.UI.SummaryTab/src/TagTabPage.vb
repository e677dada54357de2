Imports System.Windows.Forms

Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Tag
Imports LanviRio.UI.Components
Imports LanviRio.Settings.Viewer.Database

''' <summary>
''' Class TagTabPage
''' </summary>
Public Class TagTabPage
    Inherits TabPage

    Private ReadOnly cntTagSummary As New TagListEx

    ''' <summary>
    ''' Builds a single-select tag list that fills the page. Grid lines are read from the settings
    ''' only here, so a later settings change does not reach a page that already exists.
    ''' </summary>
    Public Sub New()

        text = My.Resources.LangResource.Tags
        With cntTagSummary
            .MultiSelect = False
            .FullRowSelect = True
            .Scrollable = True
            .AllowRMBSelection = False
            .HideSelection = False
            .GridLinesContrainedToData = False

            .NoItemsText = String.Empty
            .BorderStyle = BorderStyle.None
            .Dock = DockStyle.Fill
        End With

        UpdateGridlines()

        Controls.Add(cntTagSummary)
    End Sub

    ''' <summary>
    ''' Drops the tag source before clearing the rows shown in the list.
    ''' </summary>
    Public Sub Clear()
        cntTagSummary.Tags = Nothing

        cntTagSummary.ClearList()
    End Sub

    Public Sub LoadTags(ByVal ent As Entity.DynamicEntityBase)
        Dim LocTags As IEntityCollection(Of Domain.Tag.Tag) = ent.Tags

        ' The LINQ query is deferred, so the tags are sorted by Name whenever the list enumerates
        ' them, not on this line. An entity with no tags shows an empty list with no placeholder
        ' text, because NoItemsText is empty.
        cntTagSummary.Tags = From x In LocTags Order By x.Name
        cntTagSummary.LoadList()
    End Sub

    Private Sub UpdateGridlines()
        If KeyValueSettings.Instance.SummaryPane.Gridlines Then
            cntTagSummary.GridLines = XPTable.Models.GridLines.Both
        Else
            cntTagSummary.GridLines = XPTable.Models.GridLines.None
        End If
    End Sub

End Class
