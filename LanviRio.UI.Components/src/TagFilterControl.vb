Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions
Imports LanviRio.DAL
Imports LanviRio.Common.Helpers

''' <summary>
''' Single-tag clicks and the checked-tags search both end in OnTagFilterClicked, which raises
''' TagFilterClicked. Manifest must be set before LoadTags or any click, since all of them read it.
''' </summary>
Public Class TagFilterControl

#Region "Events"

    Public Event TagFilterClicked(sender As Object, e As TagFilterEventArgs)

#End Region

#Region "Constructor"

    Public Sub New()

        InitializeComponent()

        Dim grp = CreateGraphics()

        ' LstTags draws from ImgTagsScaled, so the source images in ImgTags are scaled into it for
        ' the current display before any items are loaded.
        Helpers.ImageScalingHelper.ScaleImageList(ImgTags, ImgTagsScaled, grp)
        Helpers.ImageScalingHelper.ScaleToolStrip(TlbMain, grp)
        grp.Dispose()

        ' Each change to the search text reloads the whole list from the repository. The refresh
        ' button runs the same LoadTags.
        AddHandler TxtSearch.TextChanged, AddressOf SearchStringChanged
        AddHandler TlbMainRefresh.Click, AddressOf LoadTags

        ' Operators are added only once, here, so the combo indexes stay aligned with the keys of
        ' tagComboTypeDict.
        LoadTagOperators()

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Set only by SearchStringChanged. It decides whether LoadTags filters by the search text.
    ''' </summary>
    Private searchActive As Boolean = False
    ''' <summary>
    ''' Width in pixels of the widest operator name, measured in LoadTagOperators. It is used on
    ''' resize to size the operator combo.
    ''' </summary>
    Private maxTextWidth As Integer = 0

    ''' <summary>
    ''' Maps the index returned by TlbMainOperator.Items.Add to the operator type for that entry.
    ''' </summary>
    Private ReadOnly tagComboTypeDict As New Dictionary(Of Integer, Type)

    Private _Manifest As IManifest
    Public Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
        Set
            _Manifest = Value
        End Set
    End Property

#End Region

#Region "Protected Methods"

    Private Sub OnTagFilterClicked(filter As EntityFilter)
        Dim appearanceInfo = New PanEntityAppearanceInfo(My.Resources.BitmapResource.filter_tags)
        RaiseEvent TagFilterClicked(Me, New TagFilterEventArgs(filter, appearanceInfo))
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Reads every tag on each call. While a search is active, it keeps names containing the search
    ''' text, ignoring case: "ur" keeps "Urgent" and "Feature". The Info background marks the
    ''' filtered view. Clearing the items also drops any check marks.
    ''' </summary>
    Public Sub LoadTags()
        LstTags.BeginUpdate()
        LstTags.Items.Clear()

        Dim tagRepository = Factory.GetTagRepositoryInstance(Manifest)
        Dim tagList = tagRepository.GetAll()

        If searchActive Then
            LstTags.BackColor = SystemColors.Info

            tagList = From t As Tag
                In tagList
                Where t.Name.IndexOf(TxtSearch.Text, StringComparison.OrdinalIgnoreCase) >= 0
        Else
            LstTags.BackColor = SystemColors.Window
        End If

        For Each t As Tag In tagList
            Dim item = New ListViewItem()
            item.Text = t.Name
            ' Index 0 is the only image in ImgTagsScaled.
            item.ImageIndex = 0
            ' The Tag object is stored on the item so selection and checking can recover it.
            item.Tag = t
            LstTags.Items.Add(item)
        Next

        LstTags.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)

        LstTags.EndUpdate()
    End Sub

#End Region

#Region "Private Methods"

    Private Sub SearchStringChanged()

        ' Whitespace-only text counts as no search, so "  " shows every tag on the normal
        ' background.
        searchActive = Not String.IsNullOrWhiteSpace(TxtSearch.Text)
        LoadTags()

    End Sub

    Private Sub LoadTagOperators()

        Dim possibleOperators = Factories.OperatorFactory.GetPossibleOperators(New TagProperty())

        For Each op In possibleOperators
            Dim opName = OperatorDisplayName.GetDisplayName(op)
            Dim text_width = TextRenderer.MeasureText(opName, Me.Font).Width
            If text_width > maxTextWidth Then
                maxTextWidth = text_width
            End If

            Dim index = TlbMainOperator.Items.Add(opName)
            tagComboTypeDict.Add(index, op)
        Next

        ' Assumes the factory returned at least one operator.
        TlbMainOperator.SelectedIndex = 0
    End Sub

    Private Sub LstTags_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstTags.SelectedIndexChanged

        If LstTags.SelectedItems.Count > 0 Then
            TagClicked(CType(LstTags.SelectedItems(0).Tag, Tag))
        End If

    End Sub

    ''' <summary>
    ''' Clicking an item that is already selected raises no new SelectedIndexChanged. This re-runs
    ''' the handler so clicking the same tag again raises its filter again.
    ''' </summary>
    Private Sub LstTags_MouseDown(sender As Object, e As MouseEventArgs) Handles LstTags.MouseDown

        'Get the item under the current mousepointer position
        Dim itm = LstTags.GetItemAt(e.X, e.Y)

        'If the user clicked on an item
        'Raise/ execute the event-handler for the ListView_SelectedIndexChanged event, but only if the item is selected 
        If itm IsNot Nothing AndAlso LstTags.SelectedItems.Contains(itm) Then
            LstTags_SelectedIndexChanged(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Copies the checked tags into a new list in list order.
    ''' </summary>
    Private Function GetCheckedTags() As IEnumerable(Of Tag)
        Dim checkedTags = New List(Of Tag)
        For Each itm As ListViewItem In LstTags.CheckedItems
            checkedTags.Add(CType(itm.Tag, Tag))
        Next
        Return checkedTags
    End Function

    ''' <summary>
    ''' Builds a filter named after the tag with the default columns. It has one condition: a
    ''' TagProperty whose TagContainsOneOperator holds only this tag.
    ''' </summary>
    Private Sub TagClicked(tag As Tag)
        Dim entityFilter = New EntityFilter(True) With {
            .Name = tag.Name,
            .Tag = tag,
            .Columns = Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection()
        }

        Dim cond = New Condition()
        Dim property_ = New TagProperty()
        Dim op = New TagContainsOneOperator()
        op.Tags.Add(tag)
        property_.Operator = op
        cond.EntityProperty = property_
        entityFilter.ConditionRoot.Conditions.Add(cond)

        OnTagFilterClicked(entityFilter)
    End Sub

    Private Sub TagMultipleSearchClicked() Handles TlbMainExecuteMultipleSearch.Click

        ' The name joins the checked tag names with commas, e.g. "Red,Blue". Nothing is raised
        ' when no tag is checked.
        Dim entityFilter = New EntityFilter()

        Dim filterName = New Text.StringBuilder()

        Dim checkedTags = GetCheckedTags()

        Dim first = True
        If checkedTags.Any() Then

            For Each tag As Tag In checkedTags
                If Not first Then
                    filterName.Append(","c)
                End If

                filterName.Append(tag.Name)

                first = False
            Next

            entityFilter.Name = filterName.ToString()

            entityFilter.Columns = Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection()
            ' Creates the operator type picked in the combo. That type needs a parameterless
            ' constructor and must implement ITagOperator for the cast to succeed.
            Dim op = CType(Activator.CreateInstance(tagComboTypeDict(TlbMainOperator.SelectedIndex)), ITagOperator)
            op.Tags.AddRange(checkedTags)

            Dim cond = New Condition()
            Dim property_ = New TagProperty()
            property_.Operator = op
            cond.EntityProperty = property_
            entityFilter.ConditionRoot.Conditions.Add(cond)

            OnTagFilterClicked(entityFilter)
        End If

    End Sub

    Private Sub LstTags_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LstTags.ItemChecked

        ' The operator combo and the search button are enabled only while at least one tag is
        ' checked.
        Dim enabled = GetCheckedTags.Any()

        TlbMainOperator.Enabled = enabled
        TlbMainExecuteMultipleSearch.Enabled = enabled

    End Sub

    Private Sub TagFilterControl_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        ' The column tracks the list width less 10 pixels. The combo is the widest operator name
        ' plus 40, so 85 gives 125.
        LstTags.Columns(0).Width = LstTags.Width - 10
        TlbMainOperator.Size = New Size(maxTextWidth + 40, TlbMainOperator.Size.Height)

    End Sub

#End Region

End Class
