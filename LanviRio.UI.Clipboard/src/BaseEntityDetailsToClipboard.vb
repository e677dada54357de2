Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Base class for the detail copiers. It owns the entity, builds the HTML around the table that a
''' subclass writes in InsertEntityTable, and provides the cell writers for each value type that
''' those subclasses call.
''' </summary>
Public MustInherit Class BaseEntityDetailsToClipboard
    Inherits BaseToClipboard
#Region " CONSTRUCTORS "
    Private Const CONST_TEMP_DIR_NAME As String = "Clipboard"
    ''' <summary>
    ''' Temporary folder state for pictures, reset at the start of every GetClipboardText call.
    ''' </summary>
    Private TmpFolder As String
    Private TmpImageCount As Integer
    Private TmpImageName As String
    Public Sub New(ByVal manifest As IManifest, ByVal entity As DynamicEntityBase)
        _Manifest = manifest
        _Entity = entity
    End Sub
#End Region

#Region " PROPERTIES "
    Private _Manifest As IManifest
    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property
    Private _Entity As DynamicEntityBase
    Public ReadOnly Property Entity As DynamicEntityBase
        Get
            Return _Entity
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Must write rows into sb for ent; GetClipboardText passes Me.Entity as ent.
    ''' </summary>
    Public MustOverride Sub InsertEntityTable(ByVal sb As StringBuilder, ByVal ent As DynamicEntityBase)

    Public Sub ToClipboard()
        Me.WriteToClipboard(Me.GetClipboardText)
    End Sub
    ''' <summary>
    ''' Builds the same text as ToClipboard but returns it as HTML data instead of writing it to the
    ''' clipboard.
    ''' </summary>
    Public Function GetDataObject() As DataObject
        Dim o As New DataObject()
        o.SetData(DataFormats.Html, Me.GetClipboardText)
        Return o
    End Function
    Private Function GetClipboardText() As String

        ' Each build first clears the folder left by an earlier copy and restarts the numbering at
        ' 1, so a second copy writes Image1.png again.
        TempManager.TryClear(CONST_TEMP_DIR_NAME)
        TmpFolder = Nothing
        TmpImageCount = 1
        Dim s As New StringBuilder
        s.Append(HTML_START_TEXT)
        Me.InsertEntityTable(s, Me.Entity)
        s.Append(HTML_END_TEXT)
        ' The finished HTML is wrapped by GetClipboardHtmlFormat from the base class.
        Return GetClipboardHtmlFormat(s.ToString)
    End Function

#Region " TO CLIPBOARD "
    'Scrive un separatore di riga'
    Public Sub AppendRowOpen(ByVal sb As StringBuilder)
        sb.Append(TR_OPEN)
    End Sub
    'Scrive un separatore di riga'
    Public Sub AppendRowClose(ByVal sb As StringBuilder)
        sb.Append(TR_CLOSE)
    End Sub
    'Scrive una cella stringa'
    Public Sub AppendStringCell(ByVal sb As StringBuilder, ByVal value As String)
        sb.Append(TD_BASIC_OPEN)
        sb.Append(Net.WebUtility.HtmlEncode(value))
        sb.Append(TD_BASIC_CLOSE)
    End Sub
    'Scrive una cella di tipo numerico intero'
    Public Sub AppendIntegerCell(ByVal sb As StringBuilder, ByVal value As Integer)
        sb.Append(TD_BASIC_OPEN)
        sb.Append(value.ToString)
        sb.Append(TD_BASIC_CLOSE)
    End Sub
    'Scrive una cella di tipo numerico double'
    Public Sub AppendDoubleCell(ByVal sb As StringBuilder, ByVal value As Double)
        sb.Append(TD_BASIC_OPEN)
        ' Integers and doubles use ToString with the current culture, so the decimal separator
        ' follows the user's settings.
        sb.Append(value.ToString)
        sb.Append(TD_BASIC_CLOSE)
    End Sub
    'Scrive una cella di tipo data

    Public Sub AppendDateCell(ByVal sb As StringBuilder, ByVal value As Date)
        sb.Append(TD_BASIC_OPEN)
        ' Comparing a Date with Nothing compares it with the default Date, so 01/01/0001 00:00
        ' leaves the cell empty.
        If value <> Nothing Then
            sb.Append(value.ToShortDateString)
        End If
        sb.Append(TD_BASIC_CLOSE)
    End Sub
    'Scrive una cella di tipo tempo
    Public Sub AppendTimeCell(ByVal sb As StringBuilder, ByVal value As TimeOnly)
        sb.Append(TD_BASIC_OPEN)
        ' Nothing is the default TimeOnly, so midnight leaves the cell empty.
        If value <> Nothing Then
            sb.Append(value.ToLongTimeString)
        End If
        sb.Append(TD_BASIC_CLOSE)
    End Sub
    'Scrive una cella di tipo datetime
    Public Sub AppendDateTimeCell(ByVal sb As StringBuilder, ByVal value As Date)
        sb.Append(TD_BASIC_OPEN)
        If value <> Nothing Then
            sb.Append(value.ToString(Helpers.GlobalizationHelper.ShortDateTimePattern))
        End If
        sb.Append(TD_BASIC_CLOSE)
    End Sub
    'Scrive una cella di tipo booleano
    Public Sub AppendBooleanCell(ByVal sb As StringBuilder, ByVal value As Boolean)
        sb.Append(TD_BASIC_OPEN)
        sb.Append(value.ToLocalizedString)
        sb.Append(TD_BASIC_CLOSE)
    End Sub
    'Scrive una cella di tipo colore
    Public Sub AppendColorCell(ByVal sb As StringBuilder, ByVal value As Drawing.Color)
        ' TD_COLOR_OPEN is a format string that takes red, green and blue as arguments 0 to 2;
        ' pure red gives 255, 0 and 0. Alpha is not used, and the cell has no text.
        sb.Append(String.Format(TD_COLOR_OPEN, value.R, value.G, value.B))
        sb.Append(TD_BASIC_CLOSE)
    End Sub
    'Scrive una cella di tipo immagine
    Public Sub AppendPictureCell(ByVal sb As StringBuilder, ByVal value As Drawing.Image)
        ' Pictures are saved as PNG files named Image1.png, Image2.png and so on in a temp folder,
        ' which is created on the first picture only. The cell holds an img tag pointing at that
        ' local path.
        sb.Append(TD_BASIC_OPEN)
        ' A missing picture gives an empty cell and creates no file.
        If Not value Is Nothing Then

            'Prepara il temp folder se e' la prima immagine
            If TmpFolder = Nothing Then TmpFolder = TempManager.Create(CONST_TEMP_DIR_NAME)
            'Prepara il nome dell'immagine da salvare
            TmpImageName = Path.Combine(TmpFolder, $"Image{TmpImageCount}.png")
            'Salva l'immagine
            value.Save(TmpImageName, ImageFormat.Png)
            'Incrementa il contatore delle immagini
            TmpImageCount += 1
            'Scrive l'html dell'immagine
            sb.Append($"<img src='{TmpImageName}'></img>")
        End If
        sb.Append(TD_BASIC_CLOSE)
    End Sub
    'Scrive una cella di tipo enum
    Public Sub AppendEnumCell(ByVal sb As StringBuilder, ByVal value As EnumFieldItem)
        sb.Append(TD_BASIC_OPEN)
        ' A null item gives an empty cell; otherwise the item's Value is written, HTML-encoded.
        If Not value Is Nothing Then
            sb.Append(Net.WebUtility.HtmlEncode(value.Value))
        End If
        sb.Append(TD_BASIC_CLOSE)
    End Sub
#End Region

End Class
