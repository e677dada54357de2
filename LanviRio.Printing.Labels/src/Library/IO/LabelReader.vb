Imports System.IO
Imports System.Threading.Thread
Imports System.Xml
Imports System.Xml.Schema
Imports LanviRio.Common
Imports LanviRio.Printing.Labels.My.Resources
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.Printing.Labels.Library.Sheets

Namespace Library.IO
''' <summary>
''' Loads label sheet templates from an XML file into a LabelSheetContainer, collects load, schema
''' and version problems in ValidationResult, and raises ValidationFailed or ValidationSuccesfull to
''' report the outcome.
''' </summary>
Public Class LabelReader

    Public Event ValidationFailed(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ValidationSuccesfull(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Each ReadXML call replaces this with a new instance, so it holds only the problems from the
    ''' latest read.
    ''' </summary>
    Private _validationResult As ValidationResult
    Public ReadOnly Property ValidationResult() As ValidationResult
        Get
            Return _validationResult

        End Get
    End Property

    ''' <summary>
    ''' Shows an open dialog for a single XML file, starting in the templates directory if that
    ''' directory exists, and returns the chosen path with spaces trimmed.
    ''' </summary>
    Public Function BrowseOpenLabelSheet() As String

        Dim ofd As New OpenFileDialog

        With ofd
            .Title = LangResource.OpenLabelsheetContainer
            .Multiselect = False
            .FileName = Nothing
            .Filter = "*.XML|*.XML"
            If Directory.Exists(LabelBrowser.GetLabelsheetTemplatesDirectory) Then
                .InitialDirectory = LabelBrowser.GetLabelsheetTemplatesDirectory
            End If
            .ShowDialog()
        End With

        ' VB treats Nothing as an empty string in this comparison, so a cancelled dialog, which
        ' leaves FileName empty, returns Nothing.
        If ofd.FileName.Trim <> Nothing Then
            Return ofd.FileName.Trim
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Parses the file before anything else, so a malformed document is reported through
    ''' ValidationResult and ValidationFailed and never reaches schema validation.
    ''' </summary>
    Public Function ReadXML(path As String) As LabelSheetContainer
        Dim xmlDocument As New XmlDocument
        _validationResult = New ValidationResult

        ' Only XmlException is caught here; other failures of Load, such as a missing file,
        ' propagate to the caller.
        Try
            xmlDocument.Load(path)
        Catch ex As XmlException
            Me.ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.LabelsheetTitle, ex.Message))
        End Try

        If Me.ValidationResult.Valid = False Then
            RaiseEvent ValidationFailed(Me, New EventArgs)
            Return Nothing
        End If

        ' The overload below resets ValidationResult, which holds no rules at this point because
        ' any load error already returned above.
        Return ReadXML(path, xmlDocument)

    End Function

    ''' <summary>
    ''' Validates an already loaded document against the embedded schema and checks its version
    ''' attribute, then builds one LabelSheet per sheet element, tagged with the name of its
    ''' enclosing category.
    ''' </summary>
    Public Function ReadXML(path As String, xmlDocument As XmlDocument) As LabelSheetContainer

        _validationResult = New ValidationResult
        Dim XSDStream As Stream = Me.GetType.Assembly.GetManifestResourceStream("LanviRio.Printing.Labels.labelsSchema.xsd")

        Dim xsdReader = XmlReader.Create(XSDStream)

        Dim labelsheetList As New List(Of LabelSheet)

        Try
            xmlDocument.Schemas.Add(String.Empty, xsdReader)
            ' Validate reports each schema problem to ValidationEventHandler instead of throwing,
            ' so all of them are collected before Valid is checked.
            xmlDocument.Validate(AddressOf ValidationEventHandler)
        Catch ex As XmlException
            Me.ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.LabelsheetTitle, ex.Message))
        End Try
        xsdReader.Close()
        XSDStream.Dispose()

        If Me.ValidationResult.Valid = False Then
            RaiseEvent ValidationFailed(Me, New EventArgs)
            Return Nothing
        Else
            ' The version must equal LabelWriter.LANVIRIO_LABEL_VERSION, so files written by this
            ' module load; a document with version="2", for example, is rejected and both numbers
            ' appear in the message.
            Dim VersionOfDocument As Integer = CInt(xmlDocument.SelectSingleNode("/LanviRioLabelsheets").Attributes("version").InnerText)
            Dim VersionOfApplication As Integer = LabelWriter.LANVIRIO_LABEL_VERSION
            If VersionOfDocument <> VersionOfApplication Then
                Me.ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.LabelsheetTitle, String.Format(LangResource.VersionOfLabelsheetDocument0DoesNotMatchVersionOfApplication1, VersionOfDocument, VersionOfApplication)))
                RaiseEvent ValidationFailed(Me, New EventArgs)
                Return Nothing
            End If

            ' Every child of the root is taken as a category and must carry a name attribute;
            ' inside it, only elements named sheet are read and other children are skipped.
            For Each categoryNode As XmlNode In xmlDocument.SelectSingleNode("/LanviRioLabelsheets").ChildNodes

                Dim categoryName As String = categoryNode.Attributes("name").InnerText

                For Each labelsheetNode As XmlNode In categoryNode.ChildNodes
                    If labelsheetNode.Name = "sheet" Then

                        Dim labelsheet As New LabelSheet
                        labelsheet.Category = categoryName
                        labelsheet.Name = labelsheetNode.Attributes("name").InnerText
                        labelsheet.Rows = CInt(labelsheetNode.Item("rows").InnerText)
                        labelsheet.Columns = CInt(labelsheetNode.Item("columns").InnerText)
                        ' CBool accepts the lowercase "true" and "false" that LabelWriter writes.
                        labelsheet.Landscape = CBool(labelsheetNode.Item("landscape").InnerText)
                        labelsheet.ZeroPointTopLeft = New Point(CInt(labelsheetNode.Item("zeropoint_top_left_x").InnerText), CInt(labelsheetNode.Item("zeropoint_top_left_y").InnerText))
                        labelsheet.LabelSize = New Size(CInt(labelsheetNode.Item("label_size_width").InnerText), CInt(labelsheetNode.Item("label_size_height").InnerText))
                        labelsheet.LabelColumnSpacing = CInt(labelsheetNode.Item("label_column_spacing").InnerText)
                        labelsheet.LabelRowSpacing = CInt(labelsheetNode.Item("label_row_spacing").InnerText)
                        ' Clearing the flag here means a freshly read sheet starts clean, whatever
                        ' the setters above did to it.
                        labelsheet.MarkClean()

                        labelsheetList.Add(labelsheet)

                    End If
                Next
            Next


            Dim LabelsheetContainer As New LabelSheetContainer(path)
            LabelsheetContainer.LabelSheets.AddRange(labelsheetList)
            ' Filling the collection can raise ListChanged, which the container turns into
            ' MarkDirty; cleaning it afterwards makes a just-read container start unchanged.
            LabelsheetContainer.MarkClean()

            RaiseEvent ValidationSuccesfull(Me, New EventArgs)

            Return LabelsheetContainer

        End If

    End Function

    ''' <summary>
    ''' Adds every message as a failed rule, warnings included, because Severity is not checked.
    ''' </summary>
    Private Sub ValidationEventHandler(sender As Object, e As ValidationEventArgs)
        Me.ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.LabelsheetTitle, e.Message))
    End Sub

End Class
End Namespace
