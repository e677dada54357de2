Imports System.Text

''' <summary>
''' Base of every clipboard copier: the HTML pieces a copier writes its table with, the wrapping
''' of that HTML into the clipboard's HTML format, and the writing of it to the clipboard. The
''' table written between HTML_START_TEXT and HTML_END_TEXT lies between the StartFragment and
''' EndFragment markers, which mark the part a program pastes.
''' </summary>
Public MustInherit Class BaseToClipboard

    Protected Const HTML_START_TEXT As String = "<!--StartFragment--><table style='border: 1px solid black; border-collapse: collapse;'><tbody>"
    Protected Const HTML_END_TEXT As String = "</tbody></table><!--EndFragment-->"
    Protected Const TR_OPEN As String = "<tr>"
    Protected Const TR_CLOSE As String = "</tr>"
    Protected Const TD_BASIC_OPEN As String = "<td style='border: 1px solid black; border-collapse: collapse;'>"
    Protected Const TD_BASIC_CLOSE As String = "</td>"
    ''' <summary>
    ''' Format string of a colour cell: arguments 0, 1 and 2 are red, green and blue.
    ''' </summary>
    Protected Const TD_COLOR_OPEN As String = "<td style='border: 1px solid black; border-collapse: collapse; width: 180px; background-color:rgb({0}, {1}, {2});'>"

    Private Const START_FRAGMENT As String = "<!--StartFragment-->"
    Private Const END_FRAGMENT As String = "<!--EndFragment-->"
    Private Const HEADER As String = "Version:0.9" & vbCrLf &
                                     "StartHTML:{0:0000000000}" & vbCrLf &
                                     "EndHTML:{1:0000000000}" & vbCrLf &
                                     "StartFragment:{2:0000000000}" & vbCrLf &
                                     "EndFragment:{3:0000000000}" & vbCrLf

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Wraps the marked HTML in a document and puts the clipboard's HTML-format header before it:
    ''' the byte offsets (UTF-8) of the document and of the marked fragment.
    ''' </summary>
    Protected Function GetClipboardHtmlFormat(ByVal html As String) As String
        Dim document As String = "<html><body>" & vbCrLf & html & vbCrLf & "</body></html>"
        Dim headerLength As Integer = String.Format(HEADER, 0, 0, 0, 0).Length
        Dim utf8 As Encoding = Encoding.UTF8
        Dim startFragment As Integer = headerLength + utf8.GetByteCount(document.Substring(0, document.IndexOf(START_FRAGMENT) + START_FRAGMENT.Length))
        Dim endFragment As Integer = headerLength + utf8.GetByteCount(document.Substring(0, document.IndexOf(END_FRAGMENT)))
        Dim endHtml As Integer = headerLength + utf8.GetByteCount(document)
        Return String.Format(HEADER, headerLength, endHtml, startFragment, endFragment) & document
    End Function

    ''' <summary>
    ''' Puts the text on the clipboard in the HTML format; no text leaves the clipboard as it is.
    ''' </summary>
    Protected Sub WriteToClipboard(ByVal text As String)
        If text Is Nothing Then Return
        System.Windows.Forms.Clipboard.SetData(DataFormats.Html, text)
    End Sub

End Class
