Imports System.Text
Imports XPTable.Models

Imports LanviRio.UI.Clipboard
Imports LanviRio.UI.EntityTable

''' <summary>
''' Turns the rows of an XPTableEx into an HTML table for the clipboard, either written directly or
''' wrapped in a DataObject.
''' </summary>
Public Class FieldCategoryTabToClipboard
    Inherits BaseToClipboard

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub ToClipboard(ByVal t As XPTableEx)
        MyBase.WriteToClipboard(GetClipboardText(t))
    End Sub

    Public Function GetDataObject(ByVal t As XPTableEx) As System.Windows.Forms.DataObject
        Dim resultObj As New System.Windows.Forms.DataObject
        ' "HTML Format" is the standard clipboard format name for HTML fragments.
        resultObj.SetData("HTML Format", GetClipboardText(t))

        Return resultObj
    End Function

    Public Function GetClipboardText(ByVal t As XPTableEx) As String
        ' An empty table yields Nothing rather than an empty HTML table.
        If t.TableModel.Rows.Count = 0 Then
            Return Nothing
        End If

        Dim strXMLBuilder As New StringBuilder

        ' The StartFragment and EndFragment markers mark the part to be pasted.
        ' GetClipboardHtmlFormat in the base class receives the whole marked string.
        strXMLBuilder.Append("<!--StartFragment--><table style='border: 1px solid black; border-collapse: collapse;'><tbody>")

        For Each r As Row In t.TableModel.Rows
            strXMLBuilder.Append("<tr>")
            For Each c As Cell In r.Cells
                ' Each Type object is unique per type, so this reference test picks out cells
                ' tagged as colour cells. They are written as an empty 180px cell filled with the
                ' cell's BackColor; for example, pure red gives background-color:rgb(255, 0, 0).
                If c.Tag Is GetType(System.Drawing.Color) Then
                    strXMLBuilder.Append( _
                                  String.Format("<td style='border: 1px solid black; border-collapse: collapse; width: 180px; background-color:rgb({0}, {1}, {2});'>", _
                                                c.BackColor.R, c.BackColor.G, c.BackColor.B))
                    strXMLBuilder.Append("</td>")
                Else
                    strXMLBuilder.Append("<td style='border: 1px solid black; border-collapse: collapse;'>")
                    strXMLBuilder.Append(Net.WebUtility.HtmlEncode(c.Text))
                    strXMLBuilder.Append("</td>")
                End If
            Next
            strXMLBuilder.Append("</tr>")
        Next

        strXMLBuilder.Append("</tbody></table><!--EndFragment-->")

        Return MyBase.GetClipboardHtmlFormat((strXMLBuilder.ToString))
    End Function
End Class
