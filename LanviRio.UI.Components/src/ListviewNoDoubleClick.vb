Public Class ListviewNoDoubleClick
    Inherits ListView

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' Left double-clicks are dropped before the base ListView receives them, so it never
            ' reacts to them.
            Case &H203 'WM_LBUTTONDBLCLK
                Return
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub


End Class
