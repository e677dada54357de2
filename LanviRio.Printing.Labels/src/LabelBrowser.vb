Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.Common.Language
Imports LanviRio.Common

''' <summary>
''' Collects label sheet templates from XML resources embedded in this assembly and from XML files
''' in the data folder, then lets the user choose one in FrmLabelSheetBrowser.
''' </summary>
Public Class LabelBrowser

    ''' <summary>
    ''' Subfolder name that GetLabelsheetTemplatesDirectory appends to the data directory; the three
    ''' constants below are manifest resource names inside this assembly.
    ''' </summary>
    Private Const LABEL_FOLDER As String = "Label Sheet Templates"
    Private Const EMBEDDED_PATH_AVERY As String = "LanviRio.Printing.Labels.Avery.XML"
    Private Const EMBEDDED_PATH_DECADRY As String = "LanviRio.Printing.Labels.DECAdry.XML"
    Private Const EMBEDDED_PATH_DYMO_LABELWITER450 As String = "LanviRio.Printing.Labels.DymoLabelWriter450.XML"

    ''' <summary>
    ''' Return the Data Directory for Label Sheet Templates
    ''' </summary>
    Public Shared Function GetLabelsheetTemplatesDirectory() As String
        Return System.IO.Path.Combine(LanviRio.Common.Helpers.DataDirectoryHelper.DataDirectory, LABEL_FOLDER)
    End Function

    ''' <summary>
    ''' Gets all available Labelsheets so far
    ''' </summary>
    Private Function LoadLabelSheetsFromAssembly() As IEnumerable(Of ILabelSheet)

        Dim labelSheets As New List(Of ILabelSheet)
        ' Built-in sources are loaded in a fixed order, Avery, DECAdry, then the Dymo resource,
        ' and their sheets are appended in that order.
        labelSheets.AddRange(LoadLabelSheetsFromAssemblyWork(EMBEDDED_PATH_AVERY))
        labelSheets.AddRange(LoadLabelSheetsFromAssemblyWork(EMBEDDED_PATH_DECADRY))
        labelSheets.AddRange(LoadLabelSheetsFromAssemblyWork(EMBEDDED_PATH_DYMO_LABELWITER450))
        Return labelSheets

    End Function

    Private Function LoadLabelSheetsFromAssemblyWork(path As String) As IEnumerable(Of ILabelSheet)
        Dim reader As New Library.IO.LabelReader
        Dim doc As New System.Xml.XmlDocument()
        ' The stream comes from the assembly that defines this class; the resource name is also
        ' passed to ReadXML as the source identifier, just as the full file path is for disk
        ' files.
        Using s As System.IO.Stream = Me.GetType.Assembly.GetManifestResourceStream(path)
            doc.Load(s)
        End Using
        Return (reader.ReadXML(path, doc)).LabelSheets
    End Function


    ''' <summary>
    ''' Gets all available Labelsheets so far
    ''' </summary>
    Private Function LoadLabelSheetsFromDisk() As IEnumerable(Of ILabelSheet)

        Dim labelSheets As New List(Of ILabelSheet)

        'Iterate through the template folder and add the label sheets of each XML file
        Dim labelsheetdir = GetLabelsheetTemplatesDirectory()
        ' A missing template folder is not an error; the result is then an empty list and only the
        ' embedded sheets are offered.
        If System.IO.Directory.Exists(labelsheetdir) Then

            Dim dir As New System.IO.DirectoryInfo(labelsheetdir)
            ' The extension is compared in lower case, so files ending in .XML or .Xml are read as
            ' well.
            Dim files = (From item In dir.EnumerateFiles Select [file] = item Where [file].Extension.ToLower = ".xml")

            For Each currentFile In files


                Dim reader As New Library.IO.LabelReader

                Dim doc As New System.Xml.XmlDocument()
                Dim fileValid As Boolean = True
                ' Malformed XML marks the file invalid and it is skipped, so one bad file does not
                ' block the rest; only XmlException is caught, so other read errors still
                ' propagate.
                Try
                    Using fs As System.IO.Stream = currentFile.OpenRead
                        doc.Load(fs)
                    End Using
                Catch ex As Xml.XmlException
                    fileValid = False
                End Try
                If fileValid Then
                    Dim sheets As Library.Sheets.LabelSheetContainer = reader.ReadXML(currentFile.FullName, doc)
                    ' A Nothing result from ReadXML adds no sheets.
                    If Not sheets Is Nothing Then
                        labelSheets.AddRange(sheets.LabelSheets)
                    End If
                End If

            Next

        End If
        Return labelSheets

    End Function

    ''' <summary>
    ''' Shows all available labelsheets and either returns nothing or a labelsheet chosen by the user
    ''' </summary>
    Function BrowseLabelSheet() As ILabelSheet
        Dim labelSheets As IEnumerable(Of ILabelSheet) = New List(Of ILabelSheet)
        ' Embedded sheets come first, then disk sheets; although Concat is deferred, both loaders
        ' run here because their results are evaluated as arguments.
        labelSheets = labelSheets.Concat(LoadLabelSheetsFromAssembly)
        labelSheets = labelSheets.Concat(LoadLabelSheetsFromDisk)

        Using frm As New FrmLabelSheetBrowser(labelSheets)
            ' A cancelled dialog and OK without a selection both yield Nothing; the chosen list
            ' item's Tag carries the ILabelSheet.
            If frm.ShowDialog = DialogResult.OK Then
                If Not frm.SelectedItem Is Nothing Then
                    Return DirectCast(frm.SelectedItem.Tag, ILabelSheet)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
                'Abgebrochen!
            End If
        End Using
    End Function

End Class
