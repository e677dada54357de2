Imports System.Windows.Forms
Imports System.Drawing
''' <summary>
''' One-character text box whose CharValue property and Text are kept in step in both directions.
''' </summary>
Public Class CharBox
    Inherits TextBox

    ''' <summary>
    ''' True while the CharValue setter writes Text, so the TextChanged handler does not write the
    ''' value back into CharValue.
    ''' </summary>
    Private settingText As Boolean

    Sub New()
        Font = New Font(Control.DefaultFont.FontFamily, 30)
        MaxLength = 1
        TextAlign = HorizontalAlignment.Center
    End Sub

    Private _charValue As Char
    Property CharValue As Char
        Get
            Return _charValue
        End Get
        Set(value As Char)
            _charValue = value
            settingText = True
            Text = value
            settingText = False
        End Set
    End Property

    Private Sub CharChanged() Handles Me.TextChanged
        If Not settingText Then
            ' FirstOrDefault yields vbNullChar when the text is cleared, and IsEmpty then reports
            ' the box as empty.
            CharValue = Text.FirstOrDefault
        End If
    End Sub

    Public Function IsEmpty() As Boolean
        Return _charValue = vbNullChar
    End Function

    Private Sub CharBox_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        ' A Tab key press sets the value to a tab character directly rather than going through
        ' typed text.
        If e.KeyCode = Keys.Tab Then CharValue = ControlChars.Tab
    End Sub

End Class
