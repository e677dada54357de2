Imports System.IO
Imports System.Threading.Thread
Imports System.Xml
Imports LanviRio.Printing.Labels.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.Printing.Labels.Library.Sheets

Namespace Library.IO
''' <summary>
''' Serialises a LabelSheetContainer into the XML layout that LabelReader reads, and offers a save
''' dialog for picking the target file.
''' </summary>
Public Class LabelWriter

    ''' <summary>
    ''' Written as the root version attribute; LabelReader accepts a document only if this value
    ''' matches its own version of 1.
    ''' </summary>
    Public Const LANVIRIO_LABEL_VERSION As Integer = 1

    ''' <summary>
    ''' Shows a save dialog that starts in the templates directory if it exists; a cancelled dialog
    ''' leaves FileName empty, which compares equal to Nothing in VB, so Nothing is returned.
    ''' </summary>
    Public Function BrowseSaveLabelSheet() As String

        Dim ofd As New SaveFileDialog

        With ofd
            .Title = LangResource.SaveLabelsheetContainer
            .FileName = Nothing
            .Filter = "*.XML|*.XML"
            If Directory.Exists(LabelBrowser.GetLabelsheetTemplatesDirectory) Then
                .InitialDirectory = LabelBrowser.GetLabelsheetTemplatesDirectory
            End If
            .ShowDialog()
        End With

        If ofd.FileName.Trim <> Nothing Then
            Return ofd.FileName.Trim
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds the whole document in memory with sheets grouped by category, then saves it; returns
    ''' True on success, or False after showing an error box.
    ''' </summary>
    Public Function WriteXML(labelsheet As LabelSheetContainer, path As String) As Boolean

        Dim _DocumentXML As New XmlDocument
        Dim _Node, _Nodecategory As XmlElement
        Dim _NodeSheet As XmlNode
        Dim _Attributes As XmlAttribute
        Dim lastCategory As String = Nothing

        Dim _xmlInstruction As XmlDeclaration = _DocumentXML.CreateXmlDeclaration("1.0", "utf-8", Nothing)
        Dim _XMLRootElement As XmlElement = _DocumentXML.CreateElement("LanviRioLabelsheets")
        _Attributes = _DocumentXML.CreateAttribute("version")
        _Attributes.Value = LANVIRIO_LABEL_VERSION
        _XMLRootElement.Attributes.Append(_Attributes)

        _DocumentXML.AppendChild(_xmlInstruction)
        _DocumentXML.AppendChild(_XMLRootElement)

        ' Sorting by category and then name keeps the sheets of one category next to each other,
        ' so each category gets one element; for example, sheets A/x, B/y and A/z are written as
        ' A(x, z) and B(y).
        For Each labelsheetModel As LabelSheet In labelsheet.LabelSheets.OrderBy(Function(l) l.Category).ThenBy(Function(l) l.Name)

            ' The Is Nothing test is needed for the first sheet: VB compares Nothing equal to an
            ' empty string, so a first sheet with an empty category would otherwise get no
            ' category element, and _Nodecategory would still be unset.
            If lastCategory <> labelsheetModel.Category Or lastCategory Is Nothing Then
                'Add node that holds all sheets in this category
                _Nodecategory = _DocumentXML.CreateElement("category")
                _Attributes = _DocumentXML.CreateAttribute("name")
                _Attributes.Value = labelsheetModel.Category
                _Nodecategory.Attributes.Append(_Attributes)
                _XMLRootElement.AppendChild(_Nodecategory)
            End If
            'Store data in nodes
            _NodeSheet = _DocumentXML.CreateElement("sheet")
            _Attributes = _DocumentXML.CreateAttribute("name")
            _Attributes.Value = labelsheetModel.Name
            _NodeSheet.Attributes.Append(_Attributes)


            _Node = _DocumentXML.CreateElement("rows")
            ' The integer becomes text through implicit conversion, and LabelReader reads it back
            ' with CInt.
            _Node.InnerText = labelsheetModel.Rows
            _NodeSheet.AppendChild(_Node)

            _Node = _DocumentXML.CreateElement("columns")
            _Node.InnerText = labelsheetModel.Columns
            _NodeSheet.AppendChild(_Node)

            _Node = _DocumentXML.CreateElement("landscape")
            ' Boolean.ToString gives "True" or "False", and lowercasing turns these into "true" or
            ' "false".
            _Node.InnerText = labelsheetModel.Landscape.ToString.ToLowerInvariant
            _NodeSheet.AppendChild(_Node)

            _Node = _DocumentXML.CreateElement("zeropoint_top_left_x")
            _Node.InnerText = labelsheetModel.ZeroPointTopLeft.X
            _NodeSheet.AppendChild(_Node)

            _Node = _DocumentXML.CreateElement("zeropoint_top_left_y")
            _Node.InnerText = labelsheetModel.ZeroPointTopLeft.Y
            _NodeSheet.AppendChild(_Node)

            _Node = _DocumentXML.CreateElement("label_size_width")
            _Node.InnerText = labelsheetModel.LabelSize.Width
            _NodeSheet.AppendChild(_Node)

            _Node = _DocumentXML.CreateElement("label_size_height")
            _Node.InnerText = labelsheetModel.LabelSize.Height
            _NodeSheet.AppendChild(_Node)

            _Node = _DocumentXML.CreateElement("label_row_spacing")
            _Node.InnerText = labelsheetModel.LabelRowSpacing
            _NodeSheet.AppendChild(_Node)

            _Node = _DocumentXML.CreateElement("label_column_spacing")
            _Node.InnerText = labelsheetModel.LabelColumnSpacing
            _NodeSheet.AppendChild(_Node)

            ' The sheet goes under the category element created for it, or the one kept from the
            ' previous sheet with the same category.
            _Nodecategory.AppendChild(_NodeSheet)

            lastCategory = labelsheetModel.Category
        Next

        Dim success As Boolean = False

        Try
            _DocumentXML.Save(path)
            ' The dirty flags are cleared only after Save succeeds, so a failed save leaves the
            ' container marked as changed.
            labelsheet.MarkClean()
            success = True
        Catch ex As Exception
            MessageBox.Show(String.Concat(LangResource.UnableToSaveLabelsheetContainer, Environment.NewLine, Environment.NewLine, ex.Message), LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return success

    End Function

End Class
End Namespace
