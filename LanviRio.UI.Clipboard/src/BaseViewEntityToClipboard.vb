Imports System.Text
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.FieldDefinition

''' <summary>
''' Builds an HTML table of the entities and either puts it on the clipboard or returns it in a
''' DataObject. GetClipboardText wraps the rows in the header and footer text from the base
''' class. For each entity it calls the subclass's InsertRow between that row's open and close
''' tags. InsertRow is expected to write its cells through the Append…Cell helpers, each of
''' which emits one td element. Picture cells share per-copy state, a temp folder and a running
''' image counter, which GetClipboardText resets before every build.
''' </summary>
Public MustInherit Class BaseViewEntityToClipboard : Inherits BaseToClipboard

    ''' <summary>
    ''' Name passed to TempManager both when clearing and when creating the folder that holds
    ''' picture files.
    ''' </summary>
    Private Const CONST_TEMP_DIR_NAME As String = "Clipboard"
    ''' <summary>
    ''' Folder for the current copy's pictures; it stays Nothing until the first picture cell of
    ''' a build asks for it.
    ''' </summary>
    Private TmpFolder As String
    ''' <summary>
    ''' Number for the next picture file; it starts at 1 on each build and rises by one per
    ''' saved picture.
    ''' </summary>
    Private TmpImageCount As Integer
    Private TmpImageName As String

    Public Sub New(ByVal manifest As IManifest, ByVal entities As IEnumerable(Of DynamicEntityBase))
        _Manifest = manifest
        _Entities = entities
    End Sub

    Private _Manifest As IManifest
    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private _Entities As IEnumerable(Of DynamicEntityBase)
    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property

    ''' <summary>
    ''' The HTML is built afresh on every call and then handed to WriteToClipboard.
    ''' </summary>
    Public Sub ToClipboard()
        WriteToClipboard(GetClipboardText)
    End Sub

    ''' <summary>
    ''' Builds the same HTML as ToClipboard but returns it in a DataObject under the HTML format
    ''' instead of writing the clipboard, so the caller can place it itself.
    ''' </summary>
    Public Function GetDataObject() As DataObject
        Dim data As New DataObject()
        data.SetData(DataFormats.Html, GetClipboardText())
        Return data
    End Function

    Private Function GetClipboardText() As String
        'Empty temp
        TempManager.TryClear(CONST_TEMP_DIR_NAME)
        ' Resetting both fields makes each build number its pictures from Image1 and fetch the
        ' folder again on its first picture.
        TmpFolder = Nothing
        TmpImageCount = 1

        'Build the clipboard structure
        Dim sb As New StringBuilder

        'Add the header
        sb.Append(Me.HTML_START_TEXT)

        'Add all the entities as rows
        For Each row In Me.Entities
            ' Each entity becomes exactly one row, even if InsertRow appends no cells.
            sb.Append(Me.TR_OPEN)

            'append row content
            InsertRow(sb, row)

            sb.Append(Me.TR_CLOSE)
        Next

        'Add the footer
        sb.Append(Me.HTML_END_TEXT)

        ' The assembled table goes through GetClipboardHtmlFormat before it is returned, so
        ' ToClipboard and GetDataObject receive the same final text.
        Return GetClipboardHtmlFormat(sb.ToString)
    End Function

    ''' <summary>
    ''' Subclasses decide the columns: each call must append that entity's cells in the same
    ''' order for every row, or the table's columns will not line up.
    ''' </summary>
    Public MustOverride Sub InsertRow(ByVal sb As StringBuilder, ByVal ent As DynamicEntityBase)

    Public Sub AppendStringCell(ByVal sb As StringBuilder, ByVal value As String)
        sb.Append(Me.TD_BASIC_OPEN)
        sb.Append(Net.WebUtility.HtmlEncode(value))
        sb.Append(Me.TD_BASIC_CLOSE)
    End Sub

    Public Sub AppendIntegerCell(ByVal sb As StringBuilder, ByVal value As Integer)
        sb.Append(Me.TD_BASIC_OPEN)
        sb.Append(value.ToString)
        sb.Append(Me.TD_BASIC_CLOSE)
    End Sub

    Public Sub AppendDoubleCell(ByVal sb As StringBuilder, ByVal value As Double)
        sb.Append(Me.TD_BASIC_OPEN)
        sb.Append(value.ToString)
        sb.Append(Me.TD_BASIC_CLOSE)
    End Sub

    Public Sub AppendDateCell(ByVal sb As StringBuilder, ByVal value As Date)
        sb.Append(Me.TD_BASIC_OPEN)
        ' Comparing a Date with Nothing tests for its default value, so an unset date gives an
        ' empty cell rather than the minimum date.
        If value <> Nothing Then sb.Append(value.ToShortDateString)
        sb.Append(Me.TD_BASIC_CLOSE)
    End Sub

    Public Sub AppendTimeCell(ByVal sb As StringBuilder, ByVal value As TimeOnly)
        sb.Append(Me.TD_BASIC_OPEN)
        ' The default TimeOnly is midnight, so a time of exactly 00:00:00 also leaves this
        ' cell empty.
        If value <> Nothing Then sb.Append(value.ToLongTimeString)
        sb.Append(Me.TD_BASIC_CLOSE)
    End Sub

    Public Sub AppendDateTimeCell(ByVal sb As StringBuilder, ByVal value As Date)
        sb.Append(Me.TD_BASIC_OPEN)
        If value <> Nothing Then sb.Append(value.ToString(GlobalizationHelper.ShortDateTimePattern))
        sb.Append(Me.TD_BASIC_CLOSE)
    End Sub

    Public Sub AppendBooleanCell(ByVal sb As StringBuilder, ByVal value As Boolean)
        sb.Append(Me.TD_BASIC_OPEN)
        sb.Append(value.ToLocalizedString)
        sb.Append(Me.TD_BASIC_CLOSE)
    End Sub

    Public Sub AppendColorCell(ByVal sb As StringBuilder, ByVal value As System.Drawing.Color)
        ' TD_COLOR_OPEN is formatted with the red, green and blue components as arguments 0, 1
        ' and 2; for example, a color of 255,128,0 passes those three numbers. The cell gets
        ' no text.
        sb.Append(String.Format(Me.TD_COLOR_OPEN, value.R, value.G, value.B))
        sb.Append(Me.TD_BASIC_CLOSE)
    End Sub

    Public Sub AppendPictureCell(ByVal sb As StringBuilder, ByVal value As Image)
        sb.Append(Me.TD_BASIC_OPEN)
        If value IsNot Nothing Then
            ' The folder is created only once per build, on the first non-empty picture; a
            ' build with no pictures never creates it.
            If TmpFolder = Nothing Then TmpFolder = TempManager.Create(CONST_TEMP_DIR_NAME)
            ' Files are numbered in the order their cells are written, so the third picture of
            ' a copy is saved as Image3.png in TmpFolder.
            TmpImageName = System.IO.Path.Combine(TmpFolder, $"Image{TmpImageCount}.png")
            value.Save(TmpImageName, Imaging.ImageFormat.Png)
            TmpImageCount += 1
            ' The img tag points at the saved file's path, so the picture is read from disk
            ' rather than embedded in the HTML.
            sb.Append($"<img src='{TmpImageName}'></img>")
        End If
        sb.Append(Me.TD_BASIC_CLOSE)
    End Sub

    Public Sub AppendEnumCell(ByVal sb As StringBuilder, ByVal value As EnumFieldItem)
        sb.Append(Me.TD_BASIC_OPEN)
        ' A Nothing choice gives an empty cell; otherwise the item's Value is written.
        If value IsNot Nothing Then sb.Append(Net.WebUtility.HtmlEncode(value.Value))
        sb.Append(Me.TD_BASIC_CLOSE)
    End Sub

End Class
