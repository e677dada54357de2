''' <summary>
''' A checked listbox with select and deselect all button.
''' </summary>
Public Class CheckedListBoxEx

    ''' <summary>
    ''' The listbox
    ''' </summary>
    Public ReadOnly Property CheckedListBox() As CheckedListBox
        Get
            ' Exposes the inner list so callers can add items and read checked states directly.
            Return LstList
        End Get
    End Property


    Private Sub TlbMainSelectAll_Click(sender As Object, e As EventArgs) Handles TlbMainSelectAll.Click
        SetCheckedStateAll(CheckState.Checked)
    End Sub

    Private Sub TlbMainDeselectAll_Click(sender As Object, e As EventArgs) Handles TlbMainDeselectAll.Click
        SetCheckedStateAll(CheckState.Unchecked)
    End Sub

    ''' <summary>
    ''' Walks indexes from first to last. An empty list skips the loop, and each change in state
    ''' raises the list's ItemCheck event once per item.
    ''' </summary>
    Private Sub SetCheckedStateAll(ByVal newState As CheckState)
        For i As Integer = 0 To LstList.Items.Count - 1
            LstList.SetItemCheckState(i, newState)
        Next
    End Sub

End Class
