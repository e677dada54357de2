Imports System.Runtime.InteropServices

Namespace Controls.Win32

''' <summary>
''' Sets the grey cue (hint) text that an empty edit control shows, through EM_SETCUEBANNER. The
''' message needs the control's native handle, so a text box without one gets its cue when the
''' handle is created. Where user32 is not at hand (Mono on Linux) no cue is shown.
''' </summary>
Public NotInheritable Class CueTextProvider

    Private Const EM_SETCUEBANNER As Integer = &H1501

    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As String) As IntPtr
    End Function

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shows cueText in textBox while it is empty; Nothing or "" removes the cue.
    ''' </summary>
    Public Shared Sub SetCueText(ByVal textBox As TextBox, ByVal cueText As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then Return
        If textBox.IsHandleCreated Then
            SendMessage(textBox.Handle, EM_SETCUEBANNER, IntPtr.Zero, If(cueText, String.Empty))
        Else
            Dim onHandleCreated As EventHandler = Nothing
            onHandleCreated = Sub(sender, e)
                                  RemoveHandler textBox.HandleCreated, onHandleCreated
                                  SendMessage(textBox.Handle, EM_SETCUEBANNER, IntPtr.Zero, If(cueText, String.Empty))
                              End Sub
            AddHandler textBox.HandleCreated, onHandleCreated
        End If
    End Sub

End Class

End Namespace
