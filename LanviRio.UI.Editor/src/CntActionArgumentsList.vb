Imports LanviRio.Common.Theme
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.UI.Editor.EntityAction

''' <summary>
''' Shows the arguments of the assigned Action in a list view, one row per argument, and keeps the
''' toolbar buttons, the list view row order and each argument's Order value in step with each
''' other.
''' </summary>
Public Class CntActionArgumentsList

    ''' <summary>
    ''' Maps each list view row to the argument it shows, keyed by the row object itself. LoadList,
    ''' AddArgumentItemToListview and Delete always change this dictionary together with LstMain, so
    ''' every row can be looked up here.
    ''' </summary>
    Private listviewArgumentDict As New System.Collections.Generic.Dictionary(Of ListViewItem, EntityAction.IBaseActionElementEditor)
    Private _ManifestEditor As LanviRio.UI.Editor.Manifest.ManifestEditor
    Private _Action As LanviRio.UI.Editor.EntityAction.EntityActionDefinitionEditor
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If ThemeHelper.IsDarkMode Then
            Me.LstMain.GridLines = False
        End If
    End Sub
    Public Property ManifestEditor As LanviRio.UI.Editor.Manifest.ManifestEditor
        Get
            Return Me._ManifestEditor
        End Get
        Set(value As LanviRio.UI.Editor.Manifest.ManifestEditor)
            Me._ManifestEditor = value
        End Set
    End Property

    Public Property Action As LanviRio.UI.Editor.EntityAction.EntityActionDefinitionEditor
        Get
            Return Me._Action
        End Get
        Set(value As LanviRio.UI.Editor.EntityAction.EntityActionDefinitionEditor)
            Me._Action = value
        End Set
    End Property
    ''' <summary>
    ''' Action must be set before this is called. Clearing both the rows and the dictionary first
    ''' makes each call a full rebuild, and rows are added in ascending Order so the list view order
    ''' matches the sorted argument order that the move logic relies on.
    ''' </summary>
    Public Sub LoadList()
        Me.LstMain.Items.Clear()
        Me.listviewArgumentDict.Clear()
        Me.TlbMain.Font = FontSizePercentageHelper.AdjustFont(Me.TlbMain.Font)

        Using g As Graphics = Me.CreateGraphics()
            ImageScalingHelper.ScaleToolStrip(Me.TlbMain, g)
            ImageScalingHelper.ScaleImageList(Me.ImgList, Me.ImgListScaled, g)
        End Using

        For Each item In Me.Action.ArgumentListMutable.OrderBy(Function(x) x.Order)
            Me.AddArgumentItemToListview(item)
        Next
    End Sub

    ''' <summary>
    ''' Every row uses image index 0. Only arguments whose exact type is FieldActionElementEditor
    ''' get the Prefix and Postfix sub-items, so static text rows show just the name column. The row
    ''' is returned so callers can select it.
    ''' </summary>
    Private Function AddArgumentItemToListview(ByVal argumentItem As EntityAction.IBaseActionElementEditor) As ListViewItem

        Dim item As ListViewItem = New ListViewItem(argumentItem.ToString, 0)
        If argumentItem.GetType = GetType(EntityAction.FieldActionElementEditor) Then
            Dim fieldAction As EntityAction.FieldActionElementEditor = argumentItem
            item.SubItems.Add(fieldAction.Prefix)
            item.SubItems.Add(fieldAction.Postfix)
        End If
        Me.LstMain.Items.Add(item)
        Me.listviewArgumentDict.Add(item, argumentItem)

        Return item
    End Function

    ''' <summary>
    ''' Buttons follow the selected argument's place in the list sorted by Order. For example, with
    ''' Orders 1, 2 and 3, selecting Order 1 disables Move Up and enables Move Down, and selecting
    ''' Order 2 enables both. With a single argument, neither move button is enabled.
    ''' </summary>
    Private Sub SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstMain.SelectedIndexChanged
        If Me.LstMain.SelectedItems.Count > 0 Then
            Dim currentArgument As EntityAction.IBaseActionElementEditor = Me.listviewArgumentDict.Item(Me.LstMain.SelectedItems.Item(0))

            Me.TlbMainDelete.Enabled = True
            Me.TlbMainEdit.Enabled = True
            If Me.Action.ArgumentListMutable.OrderBy(Function(x) x.Order).Count > 1 Then
                If currentArgument Is Me.Action.ArgumentListMutable.OrderBy(Function(x) x.Order).First Then
                    Me.TlbMainMoveUp.Enabled = False
                    Me.TlbMainMoveDown.Enabled = True
                ElseIf currentArgument Is Me.Action.ArgumentListMutable.OrderBy(Function(x) x.Order).Last Then
                    Me.TlbMainMoveUp.Enabled = True
                    Me.TlbMainMoveDown.Enabled = False
                Else
                    Me.TlbMainMoveUp.Enabled = True
                    Me.TlbMainMoveDown.Enabled = True
                End If
            Else
                Me.TlbMainMoveUp.Enabled = False
                Me.TlbMainMoveDown.Enabled = False
            End If
        Else
            Me.TlbMainMoveUp.Enabled = False
            Me.TlbMainMoveDown.Enabled = False
            Me.TlbMainDelete.Enabled = False
            Me.TlbMainEdit.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Handles both move buttons. The offset is -1 for up and +1 for down.
    ''' </summary>
    Private Sub MoveUpDown(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainMoveUp.Click, TlbMainMoveDown.Click
        Dim up As Boolean = sender Is Me.TlbMainMoveUp
        Dim down As Boolean = sender Is Me.TlbMainMoveDown

        ' Leaves unless the clicked button is enabled. SelectedIndexChanged only enables a move
        ' that has a neighbour, so this check keeps indexOfArgument + offset inside the list.
        If (up And Not Me.TlbMainMoveUp.Enabled) Or (down And Not Me.TlbMainMoveDown.Enabled) Then Exit Sub

        Dim offset As Integer = 1
        If up Then offset = -1

        If Me.LstMain.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = Me.LstMain.SelectedItems.Item(0)

            Dim argumentList As List(Of EntityAction.IBaseActionElementEditor) = Me.Action.ArgumentListMutable.OrderBy(Function(x) x.Order).ToList
            Dim argument As EntityAction.BaseActionElementEditor = Me.listviewArgumentDict.Item(item)
            Dim indexOfArgument As Integer = argumentList.IndexOf(argument)
            Dim otherArgument As EntityAction.BaseActionElementEditor = argumentList.Item(indexOfArgument + offset)

            ' Swaps the Order values instead of reordering the collection. For example, if A has
            ' Order 1 and B has Order 2, moving B up gives B Order 1 and A Order 2.
            Dim backup As Integer = argument.Order
            argument.Order = otherArgument.Order
            otherArgument.Order = backup

            ' Moves the row by the same offset so the list view keeps matching the sorted Orders.
            ' Selecting the row again raises SelectedIndexChanged, which resets the move buttons
            ' for the new position.
            Dim indexOfItem As Integer = item.Index + offset
            Me.LstMain.Items.Remove(item)
            Me.LstMain.Items.Insert(indexOfItem, item)
            item.Selected = True
        End If

    End Sub

    ''' <summary>
    ''' After the Yes answer, the argument is removed from the Action, the list view and the
    ''' dictionary. The remaining Order values are not renumbered, so gaps can appear; the other
    ''' methods only compare Orders or take the last one, so gaps do no harm.
    ''' </summary>
    Private Sub Delete(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainDelete.Click
        If Me.LstMain.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = Me.LstMain.SelectedItems.Item(0)
            If MessageBox.Show(LangResource.DoYouWantToDeleteTheSelectedArgumentThisActionCannotBeUndone, LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                Dim argument As EntityAction.IBaseActionElementEditor = Me.listviewArgumentDict.Item(item)
                Me.Action.ArgumentListMutable.Remove(argument)
                Me.LstMain.Items.Remove(item)
                Me.listviewArgumentDict.Remove(item)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Runs on a double-click and on the Edit button. The row is refreshed from the argument after
    ''' the dialog closes, whatever the dialog returns. Sub-items 1 and 2 exist only on field rows,
    ''' which is why they are updated only for that exact type.
    ''' </summary>
    Private Sub LstMain_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstMain.DoubleClick, TlbMainEdit.Click
        If Me.LstMain.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = Me.LstMain.SelectedItems.Item(0)
            Dim currentItem As EntityAction.IBaseActionElementEditor = Me.listviewArgumentDict.Item(item)
            Using frm As New FrmEditObject
                frm.ManifestEditor = Me.ManifestEditor
                frm.EditObject = currentItem
                frm.HeaderText = LangResource.EditArgumentItem
                frm.ShowDialog()
                item.Text = currentItem.ToString
                If currentItem.GetType = GetType(EntityAction.FieldActionElementEditor) Then
                    Dim currentFieldItem As EntityAction.FieldActionElementEditor = currentItem
                    item.SubItems.Item(1).Text = currentFieldItem.Prefix
                    item.SubItems.Item(2).Text = currentFieldItem.Postfix
                End If
            End Using
        End If
    End Sub


    ''' <summary>
    ''' The new argument gets an Order one above the current highest. For example, with Orders 1, 2
    ''' and 5 it gets 6, and with no arguments it gets 1. The argument is added to the Action only
    ''' when the dialog returns OK. Selecting the new row updates the toolbar.
    ''' </summary>
    Private Sub AddNew(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainAddField.Click, TlbMainAddStaticText.Click
        Dim newItem As EntityAction.BaseActionElementEditor
        If sender Is Me.TlbMainAddField Then
            newItem = New EntityAction.FieldActionElementEditor()
        ElseIf sender Is Me.TlbMainAddStaticText Then
            newItem = New EntityAction.StaticActionElementEditor()
        Else
            Throw New NotImplementedException
        End If

        Dim argumentList As List(Of EntityAction.IBaseActionElementEditor) = Me.Action.ArgumentListMutable.OrderBy(Function(x) x.Order).ToList

        If argumentList.Any Then
            newItem.Order = argumentList.Last.Order + 1
        Else
            newItem.Order = 1
        End If


        Using frm As New FrmEditObject
            frm.ManifestEditor = Me.ManifestEditor
            frm.EditObject = newItem
            frm.HeaderText = LangResource.NewArgumentItem
            If frm.ShowDialog = DialogResult.OK Then
                Me.Action.ArgumentListMutable.Add(newItem)
                Me.AddArgumentItemToListview(newItem).Selected = True
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The Delete key goes through the same path as the Delete button, so it also asks for
    ''' confirmation first.
    ''' </summary>
    Private Sub LstMain_KeyDown(sender As Object, e As KeyEventArgs) Handles LstMain.KeyDown
        If e.KeyCode = Keys.Delete Then
            Me.Delete(sender, e)
        End If
    End Sub
End Class
