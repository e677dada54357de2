Namespace Controls.ExtendedBasis
''' <summary>
''' Read-only text box with a control-colored background that lets the user drag out text that was
''' selected before the click.
''' </summary>
Public Class TextBoxReadOnly
    Inherits TextBox

    ''' <summary>
    ''' Selection captured at the last left-button press; cleared whenever Text changes.
    ''' </summary>
    Private dragText As String

    Public Sub New()
        MyBase.New
        Me.ReadOnly = True
        BackColor = SystemColors.Control
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef m As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If Me.ReadOnly Then
            Select Case keyData
                ' In read-only mode Ctrl+L, R, E and J skip the base command-key processing and
                ' return False, so they are not handled as command keys here.
                Case Keys.Control Or Keys.L
                Case Keys.Control Or Keys.R
                Case Keys.Control Or Keys.E
                Case Keys.Control Or Keys.J
                Case Else
                    Return MyBase.ProcessCmdKey(m, keyData)
            End Select
            Return False
        Else
            Return MyBase.ProcessCmdKey(m, keyData)
        End If
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not String.IsNullOrEmpty(dragText) AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            ' IndexOf finds the first occurrence of the captured text and selects it again,
            ' because the click would otherwise have replaced the selection.
            SelectionStart = Text.IndexOf(dragText)
            SelectionLength = dragText.Length
            ' DoDragDrop returns only when the drop ends; the selection is then collapsed before
            ' the base mouse-down handling runs.
            DoDragDrop(dragText, DragDropEffects.Copy)
            SelectionLength = 0
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Private Const WM_LBUTTONDOWN As Integer = &H201

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_LBUTTONDOWN Then
            ' The selection is read before the base WndProc handles the press, because the native
            ' control moves the caret and clears the selection once it processes the click.
            dragText = SelectedText
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub TextBoxReadOnly_TextChanged(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles Me.TextChanged
        dragText = String.Empty
    End Sub
End Class
End Namespace
