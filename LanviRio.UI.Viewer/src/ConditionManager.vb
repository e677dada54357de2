Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Theme
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators


''' <summary>
''' Displays the subconditions and nested groups of the assigned ConditionContainer in one list and
''' changes that container in place. Added, edited and removed items go straight into its Conditions
''' and ConditionContainers collections, and the list is rebuilt from them after every change.
''' </summary>
Public Class ConditionManager

    ''' <summary>
    ''' True only while LoadConditionContainer runs. Setting the combo's SelectedIndex there raises
    ''' SelectedIndexChanged, and this flag stops that event from writing the same operator back
    ''' into the container.
    ''' </summary>
    Private isLoading As Boolean

    Private _Manifest As Domain.Manifest.IManifest
    Private _ConditionContainer As ConditionContainer
    Private _conditionsReadOnly As Boolean = False

    ''' <summary>
    ''' These two maps are the inverse of each other: operator to combo index and combo index to
    ''' operator. LoadConditionOperatorCombobox fills both. An operator that is neither AND nor OR
    ''' has no entry, so LoadConditionContainer would throw KeyNotFoundException.
    ''' </summary>
    Private ReadOnly conditionOperatorItemIdxDict As New Dictionary(Of ConditionContainer.ConditionsOperatorEnum, Integer)
    Private ReadOnly itemIdxConditionOperatorDict As New Dictionary(Of Integer, ConditionContainer.ConditionsOperatorEnum)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        If ThemeHelper.IsDarkMode Then
            LstConditions.GridLines = False
        End If

        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)

        Dim g = CreateGraphics()
        ' ImgConditions is the unscaled source and ImgConditionsScaled is the list's
        ' SmallImageList. The row ImageIndex values 0, 1 and 2 set below point into the scaled
        ' copy, so both lists must keep the same image order.
        ImageScalingHelper.ScaleImageList(ImgConditions, ImgConditionsScaled, g)
        ImageScalingHelper.ScaleToolStrip(TlbMain, g)
        g.Dispose()

        ' This must run before the first LoadConditionContainer, which looks up the container's
        ' operator in the dictionaries filled here.
        LoadConditionOperatorCombobox()
    End Sub

#Region "Properties"

    Public Property Manifest As Domain.Manifest.IManifest
        Get
            Return _Manifest
        End Get
        Set(ByVal value As Domain.Manifest.IManifest)
            _Manifest = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not refresh the list, so the caller must call LoadConditionContainer
    ''' afterwards. The toolbar handlers and UpdateToolbar use it without a null check, so it must
    ''' be set before the control is used.
    ''' </summary>
    Public Property ConditionContainer As ConditionContainer
        Get
            Return _ConditionContainer
        End Get
        Set(ByVal value As ConditionContainer)
            _ConditionContainer = value
        End Set
    End Property

    Public Property ConditionsReadOnly As Boolean
        Get
            Return _conditionsReadOnly
        End Get
        Set(ByVal value As Boolean)
            _conditionsReadOnly = value
            ' Read-only only hides the toolbar. Double-click still opens group dialogs in view
            ' mode, and the Delete key and ShowConditionFormDialog check the flag themselves.
            UpdateReadOnlyState()
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Rebuilds every row: groups first, then conditions. Clearing the items drops the current
    ''' selection, which is why RemoveSelectedCondition restores it afterwards. Nothing happens
    ''' while no container is assigned.
    ''' </summary>
    Public Sub LoadConditionContainer()
        If ConditionContainer IsNot Nothing Then
            isLoading = True
            TlbMainOperator.SelectedIndex = conditionOperatorItemIdxDict(ConditionContainer.ConditionsOperator)
            SuspendLayout()
            LstConditions.BeginUpdate()
            LstConditions.Items.Clear()
            AddConditionContainersToList(LstConditions)
            AddConditionsToList(LstConditions)
            LstConditions.EndUpdate()
            ResumeLayout()
            UpdateToolbar()
            isLoading = False
        End If
    End Sub

#End Region

#Region "List"

    ''' <summary>
    ''' Sort keys from SortByConditionContainer put AND groups (1) before OR groups (2). Each row's
    ''' Tag holds the group itself, which the open and remove handlers read back.
    ''' </summary>
    Private Sub AddConditionContainersToList(ByVal lst As ListView)

        Dim ccList = From x In ConditionContainer.ConditionContainers
                     Order By SortByConditionContainer(x)

        For Each cc In ccList
            Dim li = New ListViewItem(String.Empty)
            li.SubItems.Add(cc.ToDisplayString())
            li.SubItems.Add(cc.DisplayOperator())
            li.SubItems.Add(cc.DisplayValues())
            li.ImageIndex = 2
            li.Tag = cc
            lst.Items.Add(li)
        Next

    End Sub

    ''' <summary>
    ''' Conditions without an EntityProperty never reach the list. Rows are ordered tag conditions
    ''' (key 1) before field conditions (key 2), then by field display text. For example, two field
    ''' conditions shown as "Name" and "Date" appear as Date, then Name, after all tags.
    ''' </summary>
    Private Sub AddConditionsToList(ByVal lst As ListView)
        Dim cList = From x In ConditionContainer.Conditions
                    Where x.EntityProperty IsNot Nothing
                    Order By SortByCondition(x), x.EntityProperty.DisplayField()

        For Each c In cList

            If c.EntityProperty IsNot Nothing Then

                If TypeOf c.EntityProperty Is Properties.FieldProperty Then
                    If (TypeOf c.EntityProperty.Operator Is EnumFieldSingleValueOperator) Then
                        Dim op = DirectCast(c.EntityProperty.Operator, EnumFieldSingleValueOperator)
                        ' A field condition with an EnumFieldSingleValueOperator is cast to an
                        ' EnumFieldDefinition. Any other field type here throws
                        ' InvalidCastException. The operator receives its enum definition before
                        ' the row's text is built.
                        Dim fd = CType(CType(c.EntityProperty, Properties.FieldProperty).Field, FieldDefinition.EnumFieldDefinition)

                        op.InitializeEnumValues(fd)
                    End If

                End If

                Dim li = New ListViewItem(String.Empty)
                li.SubItems.Add(c.EntityProperty.DisplayField())
                li.SubItems.Add(c.EntityProperty.DisplayOperator())
                li.SubItems.Add(c.EntityProperty.DisplayValues())
                li.Tag = c
                If TypeOf c.EntityProperty Is Properties.FieldProperty Then
                    li.ImageIndex = 0
                End If
                If TypeOf c.EntityProperty Is Properties.TagProperty Then
                    li.ImageIndex = 1
                End If
                lst.Items.Add(li)
            End If
        Next
        ' The image column is resized after the rows are added, so it is sized to its header.
        ClnImage.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
    End Sub

    Private Sub UpdateReadOnlyState()
        TlbMain.Visible = Not ConditionsReadOnly
    End Sub

    ''' <summary>
    ''' Gives the sort key: 2 for field, 1 for tag, 0 for any other property type. The ascending
    ''' Order By therefore lists other types first.
    ''' </summary>
    Private Function SortByCondition(ByVal c As Condition) As Integer
        If TypeOf c.EntityProperty Is Properties.FieldProperty Then
            Return 2
        ElseIf TypeOf c.EntityProperty Is Properties.TagProperty Then
            Return 1
        Else
            Return 0
        End If
    End Function

    Private Function SortByConditionContainer(ByVal cc As ConditionContainer) As Integer
        If cc.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.Or Then
            Return 2
        ElseIf cc.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.And Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Does nothing when read-only. Only field and tag conditions have a dialog. Changes reach the
    ''' container through OnConditionSavedByForm, and the list is reloaded once the dialog closes,
    ''' whether or not anything was saved.
    ''' </summary>
    Private Sub ShowConditionFormDialog(ByVal c As Condition)
        If Not ConditionsReadOnly Then
            If TypeOf c.EntityProperty Is Properties.FieldProperty Then
                Using frm = New FrmFieldCondition(Me.Manifest, c)
                    AddHandler frm.SaveCondition, AddressOf OnConditionSavedByForm
                    frm.StartPosition = FormStartPosition.CenterParent
                    frm.ShowDialog()
                End Using
            ElseIf TypeOf c.EntityProperty Is Properties.TagProperty Then
                Using frm = New FrmTagCondition(Me.Manifest, c)
                    AddHandler frm.SaveCondition, AddressOf OnConditionSavedByForm
                    frm.StartPosition = FormStartPosition.CenterParent
                    frm.ShowDialog()
                End Using
            End If
            LoadConditionContainer()
        End If
    End Sub

    ''' <summary>
    ''' The group dialog opens even when read-only, for viewing. In that case no save handler is
    ''' attached and no reload follows.
    ''' </summary>
    Private Sub ShowConditionContainerFormDialog(ByVal cc As ConditionContainer)
        Using frm = New FrmConditionContainer(Me.Manifest, cc, ConditionsReadOnly)
            If Not ConditionsReadOnly Then
                AddHandler frm.SaveCondition, AddressOf OnConditionContainerSavedByForm
            End If
            frm.StartPosition = FormStartPosition.CenterParent
            frm.ShowDialog()
        End Using
        If Not ConditionsReadOnly Then
            LoadConditionContainer()
        End If
    End Sub

    ''' <summary>
    ''' Edit and Remove need a selected row. The list's Click event also calls this, so the buttons
    ''' follow the selection.
    ''' </summary>
    Private Sub UpdateToolbar() Handles LstConditions.Click
        Dim isSelected = LstConditions.SelectedItems.Count >= 1
        TlbMainRemove.Enabled = isSelected
        TlbMainRemoveAll.Enabled = ConditionContainer.Conditions.Any() OrElse ConditionContainer.ConditionContainers.Any()
        TlbMainEdit.Enabled = isSelected
    End Sub

    ''' <summary>
    ''' The row's Tag decides which dialog opens. Because only the first selected item is read, this
    ''' relies on the list's single selection.
    ''' </summary>
    Private Sub OpenSelectedCondition() Handles TlbMainEdit.Click, LstConditions.DoubleClick
        If LstConditions.SelectedItems.Count >= 1 Then
            Dim li = LstConditions.SelectedItems(0)
            If TypeOf (li.Tag) Is Condition Then
                Dim selectedCondition = DirectCast(li.Tag, Condition)
                ShowConditionFormDialog(selectedCondition)
            ElseIf TypeOf (li.Tag) Is ConditionContainer Then
                Dim selectedContainer = DirectCast(li.Tag, ConditionContainer)
                ShowConditionContainerFormDialog(selectedContainer)
            End If
        End If
    End Sub

    Private Sub RemoveSelectedCondition() Handles TlbMainRemove.Click
        If LstConditions.SelectedItems.Count >= 1 Then
            Dim li = LstConditions.SelectedItems(0)
            ' The index is taken before the reload clears the items, so a nearby row can be
            ' selected again afterwards.
            Dim selectedIndex = li.Index
            If TypeOf (li.Tag) Is Condition Then
                Dim selectedCondition = DirectCast(li.Tag, Condition)
                ConditionContainer.Conditions.Remove(selectedCondition)
            ElseIf TypeOf (li.Tag) Is ConditionContainer Then
                Dim selectedContainer = DirectCast(li.Tag, ConditionContainer)
                ConditionContainer.ConditionContainers.Remove(selectedContainer)
            End If
            LoadConditionContainer()
            LstConditions.SetFocusOrLast(selectedIndex)
            UpdateToolbar()
        End If
    End Sub

    ''' <summary>
    ''' A condition saved empty is removed, and one not already present is added. New conditions are
    ''' added before their dialog opens, so for them the Contains check prevents a second copy.
    ''' </summary>
    Private Sub OnConditionSavedByForm(sender As Object, e As ConditionEventsArgs)
        If e.Condition.IsEmpty() Then
            ConditionContainer.Conditions.Remove(e.Condition)
        ElseIf Not ConditionContainer.Conditions.Contains(e.Condition) Then
            ConditionContainer.Conditions.Add(e.Condition)
        End If
        LoadConditionContainer()
    End Sub

    ''' <summary>
    ''' Same rule as for conditions, applied to nested groups.
    ''' </summary>
    Private Sub OnConditionContainerSavedByForm(sender As Object, e As ConditionContainerEventsArgs)
        If e.ConditionContainer.IsEmpty() Then
            ConditionContainer.ConditionContainers.Remove(e.ConditionContainer)
        ElseIf Not ConditionContainer.ConditionContainers.Contains(e.ConditionContainer) Then
            ConditionContainer.ConditionContainers.Add(e.ConditionContainer)
        End If
        LoadConditionContainer()
    End Sub

    Private Sub LoadConditionOperatorCombobox()
        conditionOperatorItemIdxDict.Clear()
        itemIdxConditionOperatorDict.Clear()
        TlbMainOperator.Items.Clear()
        ' Items.Add returns the new item's index, so AND is 0 and OR is 1. The dictionaries store
        ' these returned values rather than fixed numbers.
        Dim itemIdxAnd = TlbMainOperator.Items.Add("AND")
        Dim itemIdxOr = TlbMainOperator.Items.Add("OR")

        conditionOperatorItemIdxDict.Add(ConditionContainer.ConditionsOperatorEnum.And, itemIdxAnd)
        conditionOperatorItemIdxDict.Add(ConditionContainer.ConditionsOperatorEnum.Or, itemIdxOr)

        itemIdxConditionOperatorDict.Add(itemIdxAnd, ConditionContainer.ConditionsOperatorEnum.And)
        itemIdxConditionOperatorDict.Add(itemIdxOr, ConditionContainer.ConditionsOperatorEnum.Or)

    End Sub

#End Region

#Region "Toolbar"

    Private Sub TlbMainNewField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainNewField.Click
        Dim c = New Condition()
        c.EntityProperty = New Properties.FieldProperty()
        ' The condition joins the container before the dialog opens, so it already counts as
        ' present when OnConditionSavedByForm runs.
        ConditionContainer.Conditions.Add(c)
        ShowConditionFormDialog(c)
    End Sub

    Private Sub TlbMainNewTag_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainNewTag.Click
        Dim c = New Condition()
        c.EntityProperty = New Properties.TagProperty()
        ConditionContainer.Conditions.Add(c)
        ShowConditionFormDialog(c)
    End Sub

    Private Sub TlbMainNewContainer_Click(sender As Object, e As EventArgs) Handles TlbMainNewContainer.Click
        Dim cc = New ConditionContainer()
        ConditionContainer.ConditionContainers.Add(cc)
        ShowConditionContainerFormDialog(cc)
    End Sub

    Private Sub TlbMainRemoveAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainRemoveAll.Click
        ' Both nested groups and plain conditions are cleared before the list is rebuilt.
        ConditionContainer.ConditionContainers.Clear()
        ConditionContainer.Conditions.Clear()
        LoadConditionContainer()
    End Sub

    Private Sub TlbMainOperator_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TlbMainOperator.SelectedIndexChanged
        If Not isLoading Then
            Dim operatorType As ConditionContainer.ConditionsOperatorEnum
            ' Converts the chosen combo index back to the operator and writes it straight into the
            ' container. Any operator change made while loading is skipped through isLoading.
            operatorType = itemIdxConditionOperatorDict(TlbMainOperator.SelectedIndex)
            ConditionContainer.ConditionsOperator = operatorType
        End If
    End Sub

    Private Sub TlbMainOpenHelp_Click(sender As Object, e As EventArgs) Handles TlbMainOpenHelp.Click
        MessageBoxHelper.ShowMessageLaunchConditionOnlineHelp()
    End Sub

#End Region

    Private Sub LstConditions_KeyDown(sender As Object, e As KeyEventArgs) Handles LstConditions.KeyDown
        ' The read-only check is needed because the Delete key still works when the toolbar is
        ' hidden.
        If e.KeyCode = Keys.Delete And Not ConditionsReadOnly Then
            RemoveSelectedCondition()
        End If
    End Sub

End Class
