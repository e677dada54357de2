' Stand-in for Microsoft.Office.Interop.Word (Microsoft Office is not available here): only the
' types and members the field-merge export calls. A document is a copy of a .docx template opened
' with DocumentFormat.OpenXml; its merge fields (simple and complex fields, in the body, headers
' and footers) can be selected and replaced by text or a picture, and SaveAs writes a real .docx.
' Fixed-format (PDF) output is refused with a clear message.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports A = DocumentFormat.OpenXml.Drawing
Imports PIC = DocumentFormat.OpenXml.Drawing.Pictures

Namespace Microsoft.Office.Interop.Word

    Public Enum WdExportFormat
        wdExportFormatPDF = 17
        wdExportFormatXPS = 18
    End Enum

    Public Enum WdExportOptimizeFor
        wdExportOptimizeForOnScreen = 1
        wdExportOptimizeForPrint = 0
    End Enum

    Public Enum WdExportRange
        wdExportAllDocument = 0
        wdExportCurrentPage = 2
        wdExportFromTo = 3
        wdExportSelection = 1
    End Enum

    Public Enum WdExportItem
        wdExportDocumentContent = 0
        wdExportDocumentWithMarkup = 7
    End Enum

    Public Enum WdExportCreateBookmarks
        wdExportCreateHeadingBookmarks = 1
        wdExportCreateNoBookmarks = 0
        wdExportCreateWordBookmarks = 2
    End Enum

    <Global.System.Runtime.InteropServices.ProgId("Word.Application")>
    Public Class Application

        Public Sub New()
            _Documents = New Documents(Me)
            _Selection = New Selection()
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Setting Visible has no effect in this stub, whereas Word shows or hides its window.
        ''' </summary>
        Public Property Visible As Boolean
        Public ReadOnly Property Documents As Documents
        Public ReadOnly Property Selection As Selection

        ''' <summary>
        ''' All arguments are ignored and each open document is closed without saving, whereas Word
        ''' acts on SaveChanges.
        ''' </summary>
        Public Sub Quit(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
            For Each doc In Documents.Items.ToList()
                doc.Close(False)
            Next
        End Sub
    End Class

    Public Class Documents
        Private ReadOnly app As Application
        Friend ReadOnly Items As New List(Of Document)

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>
        ''' A new document with the content of the template file, which itself stays unchanged.
        ''' </summary>
        Public Function Add(Optional Template As Object = Nothing, Optional NewTemplate As Object = Nothing, Optional DocumentType As Object = Nothing, Optional Visible As Object = Nothing) As Document
            ' Template must be a file path: if it is omitted, CStr gives Nothing and the extension
            ' check throws, whereas Word opens a blank document; NewTemplate, DocumentType and
            ' Visible are ignored.
            Dim doc As New Document(app, Me, CStr(Template))
            Items.Add(doc)
            Return doc
        End Function
    End Class

    Public Class Document
        Private ReadOnly app As Application
        Private ReadOnly docs As Documents
        Private ReadOnly stream As MemoryStream
        Friend ReadOnly Package As WordprocessingDocument

        ''' <summary>
        ''' An empty placeholder, as the caller keeps one until Documents.Add gives a real document.
        ''' </summary>
        Public Sub New()
        End Sub

        Friend Sub New(app As Application, docs As Documents, templatePath As String)
            Me.app = app
            Me.docs = docs
            If IO.Path.GetExtension(templatePath).ToLowerInvariant() = ".doc" Then
                Throw New NotSupportedException("Word 97-2003 templates (.doc) need Microsoft Word, which is not available on this computer; save the template as a Word document (.docx) instead.")
            End If
            stream = New MemoryStream()
            Using file As FileStream = IO.File.OpenRead(templatePath)
                file.CopyTo(stream)
            End Using
            stream.Position = 0
            Package = WordprocessingDocument.Open(stream, True)
            ' A template (.dotx/.dotm) becomes a document.
            If Package.DocumentType <> WordprocessingDocumentType.Document Then Package.ChangeDocumentType(WordprocessingDocumentType.Document)
        End Sub

        Friend ReadOnly Property Application As Application
            Get
                Return app
            End Get
        End Property

        Public Function Sections() As Sections
            Return New Sections(Me)
        End Function

        ''' <summary>
        ''' The fields of the main text (not of headers and footers).
        ''' </summary>
        Public Function Fields() As Fields
            Return New Fields(Me, Package.MainDocumentPart, Package.MainDocumentPart.Document.Body)
        End Function

        ''' <summary>
        ''' Writes the document as .docx; a name without extension gets ".docx".
        ''' </summary>
        Public Sub SaveAs(Optional FileName As Object = Nothing, Optional FileFormat As Object = Nothing, Optional LockComments As Object = Nothing, Optional Password As Object = Nothing,
                          Optional AddToRecentFiles As Object = Nothing, Optional WritePassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing,
                          Optional EmbedTrueTypeFonts As Object = Nothing, Optional SaveNativePictureFormat As Object = Nothing, Optional SaveFormsData As Object = Nothing,
                          Optional SaveAsAOCELetter As Object = Nothing, Optional Encoding As Object = Nothing, Optional InsertLineBreaks As Object = Nothing,
                          Optional AllowSubstitutions As Object = Nothing, Optional LineEnding As Object = Nothing, Optional AddBiDiMarks As Object = Nothing)
            ' FileFormat and the other options are ignored and the output is always .docx; Clone
            ' only writes a copy, so the document does not become bound to the saved file as it
            ' does in Word.
            Dim path As String = CStr(FileName)
            If String.IsNullOrEmpty(IO.Path.GetExtension(path)) Then path &= ".docx"
            Using copy = Package.Clone(path, True)
            End Using
        End Sub

        Public Sub ExportAsFixedFormat(OutputFileName As String, ExportFormat As WdExportFormat, Optional OpenAfterExport As Boolean = False,
                                       Optional OptimizeFor As WdExportOptimizeFor = WdExportOptimizeFor.wdExportOptimizeForPrint, Optional Range As WdExportRange = WdExportRange.wdExportAllDocument,
                                       Optional From As Integer = 1, Optional [To] As Integer = 1, Optional Item As WdExportItem = WdExportItem.wdExportDocumentContent,
                                       Optional IncludeDocProps As Boolean = False, Optional KeepIRM As Boolean = True,
                                       Optional CreateBookmarks As WdExportCreateBookmarks = WdExportCreateBookmarks.wdExportCreateNoBookmarks,
                                       Optional DocStructureTags As Boolean = True, Optional BitmapMissingFonts As Boolean = True, Optional UseISO19005_1 As Boolean = False,
                                       Optional FixedFormatExtClassPtr As Object = Nothing)
            ' Always throws, whereas Word writes the PDF or XPS file.
            Throw New NotSupportedException("PDF output needs Microsoft Word, which is not available on this computer; save the field merge as Word documents (.docx) instead.")
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
            ' SaveChanges is ignored and changes are discarded, whereas Word can save or prompt.
            If docs IsNot Nothing AndAlso docs.Items.Remove(Me) Then
                Package.Dispose()
                stream.Dispose()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' One section per section properties element of the body.
    ''' </summary>
    Public Class Sections
        Implements IEnumerable

        Private ReadOnly doc As Document

        Friend Sub New(doc As Document)
            Me.doc = doc
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim body = doc.Package.MainDocumentPart.Document.Body
            Return body.Descendants(Of W.SectionProperties)().Select(Function(sp) New Section(doc, sp)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class Section
        Private ReadOnly doc As Document
        Private ReadOnly properties As W.SectionProperties

        Friend Sub New(doc As Document, properties As W.SectionProperties)
            Me.doc = doc
            Me.properties = properties
        End Sub

        Public ReadOnly Property Headers As HeadersFooters
            Get
                ' Only the headers this section references itself are returned, whereas Word
                ' always gives three (primary, first page, even pages) and links to the previous
                ' section's header where one is absent.
                Return New HeadersFooters(properties.Elements(Of W.HeaderReference)().Select(Function(r) New HeaderFooter(doc, doc.Package.MainDocumentPart.GetPartById(r.Id))).ToList())
            End Get
        End Property

        Public ReadOnly Property Footers As HeadersFooters
            Get
                Return New HeadersFooters(properties.Elements(Of W.FooterReference)().Select(Function(r) New HeaderFooter(doc, doc.Package.MainDocumentPart.GetPartById(r.Id))).ToList())
            End Get
        End Property
    End Class

    Public Class HeadersFooters
        Implements IEnumerable

        Private ReadOnly items As List(Of HeaderFooter)

        Friend Sub New(items As List(Of HeaderFooter))
            Me.items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    Public Class HeaderFooter
        Private ReadOnly doc As Document
        Private ReadOnly part As OpenXmlPart

        Friend Sub New(doc As Document, part As OpenXmlPart)
            Me.doc = doc
            Me.part = part
        End Sub

        Public ReadOnly Property Range As Range
            Get
                Return New Range(doc, part, part.RootElement)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The part of a document under one element: a header, a footer, or a field's code.
    ''' </summary>
    Public Class Range
        Private ReadOnly doc As Document
        Private ReadOnly part As OpenXmlPart
        Private ReadOnly root As OpenXmlElement
        Private ReadOnly _Text As String

        Friend Sub New(doc As Document, part As OpenXmlPart, root As OpenXmlElement, Optional text As String = Nothing)
            Me.doc = doc
            Me.part = part
            Me.root = root
            _Text = text
        End Sub

        Public Function Fields() As Fields
            Return New Fields(doc, part, root)
        End Function

        Public ReadOnly Property Text As String
            Get
                ' InnerText joins the text without the carriage return that Word's Range.Text puts
                ' at the end of each paragraph.
                Return If(_Text, root.InnerText)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The fields under an element, in document order: each simple field, and each complex field
    ''' from its begin character to its end character.
    ''' </summary>
    Public Class Fields
        Implements IEnumerable

        Private ReadOnly doc As Document
        Private ReadOnly part As OpenXmlPart
        Private ReadOnly root As OpenXmlElement

        Friend Sub New(doc As Document, part As OpenXmlPart, root As OpenXmlElement)
            Me.doc = doc
            Me.part = part
            Me.root = root
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim found As New List(Of Field)
            Dim openRuns As List(Of OpenXmlElement) = Nothing
            Dim code As Text.StringBuilder = Nothing
            Dim inCode As Boolean = False
            For Each el As OpenXmlElement In root.Descendants().ToList()
                If TypeOf el Is W.SimpleField Then
                    Dim simple = DirectCast(el, W.SimpleField)
                    found.Add(New Field(doc, part, New List(Of OpenXmlElement) From {simple}, simple.Instruction?.Value))
                ElseIf TypeOf el Is W.Run Then
                    Dim run = DirectCast(el, W.Run)
                    Dim fieldChar = run.GetFirstChild(Of W.FieldChar)()
                    If fieldChar IsNot Nothing AndAlso fieldChar.FieldCharType?.Value = W.FieldCharValues.Begin Then
                        ' A Begin while a field is still open starts over, so only the innermost
                        ' of nested fields is found, whereas Word lists the outer field too.
                        openRuns = New List(Of OpenXmlElement) From {run}
                        code = New Text.StringBuilder()
                        inCode = True
                    ElseIf openRuns IsNot Nothing Then
                        openRuns.Add(run)
                        If fieldChar IsNot Nothing AndAlso fieldChar.FieldCharType?.Value = W.FieldCharValues.Separate Then
                            inCode = False
                        ElseIf fieldChar IsNot Nothing AndAlso fieldChar.FieldCharType?.Value = W.FieldCharValues.End Then
                            found.Add(New Field(doc, part, openRuns, code.ToString()))
                            openRuns = Nothing
                        ElseIf inCode Then
                            For Each fieldCode In run.Elements(Of W.FieldCode)()
                                code.Append(fieldCode.Text)
                            Next
                        End If
                    End If
                End If
            Next
            Return found.GetEnumerator()
        End Function
    End Class

    Public Class Field
        Private ReadOnly doc As Document
        Friend ReadOnly Part As OpenXmlPart
        Friend ReadOnly Elements As List(Of OpenXmlElement)
        Private ReadOnly _Code As Range

        Friend Sub New(doc As Document, part As OpenXmlPart, elements As List(Of OpenXmlElement), code As String)
            Me.doc = doc
            Me.Part = part
            Me.Elements = elements
            _Code = New Range(doc, part, elements(0), If(code, String.Empty))
        End Sub

        ''' <summary>
        ''' The field's instruction, e.g. " MERGEFIELD %F2% \* MERGEFORMAT ".
        ''' </summary>
        Public ReadOnly Property Code As Range
            Get
                Return _Code
            End Get
        End Property

        Public Sub [Select]()
            doc.Application.Selection.Field = Me
        End Sub

        ''' <summary>
        ''' The run properties the field's result had, for what replaces it.
        ''' </summary>
        Friend Function ResultRunProperties() As W.RunProperties
            Dim props = Elements(0).Descendants(Of W.RunProperties)().FirstOrDefault()
            Return If(props Is Nothing, Nothing, CType(props.CloneNode(True), W.RunProperties))
        End Function

        ''' <summary>
        ''' Puts a run in the field's place (or just removes the field when run is Nothing).
        ''' </summary>
        Friend Sub ReplaceWith(run As W.Run)
            If run IsNot Nothing Then Elements(0).InsertBeforeSelf(run)
            For Each el In Elements
                el.Remove()
            Next
        End Sub
    End Class

    ''' <summary>
    ''' What Field.Select selected: typing replaces the field with text, Delete removes it, and
    ''' InlineShapes.AddPicture replaces it with a picture.
    ''' </summary>
    Public Class Selection
        Friend Property Field As Field

        Public Sub New()
            _InlineShapes = New InlineShapes(Me)
        End Sub

        Public ReadOnly Property InlineShapes As InlineShapes

        ''' <summary>
        ''' Each line break of the text (CR, LF or both) becomes a line break in the run.
        ''' </summary>
        Public Sub TypeText(Text As String)
            ' With no field selected this throws, where Word types at the insertion point; Word
            ' starts a new paragraph at a carriage return, while here each CR, LF or CR LF becomes
            ' a line break in one run.
            Dim run As New W.Run()
            Dim props = Field.ResultRunProperties()
            If props IsNot Nothing Then run.Append(props)
            Dim lines As String() = Text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf))
            For i As Integer = 0 To lines.Length - 1
                If i > 0 Then run.Append(New W.Break())
                run.Append(New W.Text(lines(i)) With {.Space = SpaceProcessingModeValues.Preserve})
            Next
            Field.ReplaceWith(run)
            Field = Nothing
        End Sub

        Public Function Delete(Optional Unit As Object = Nothing, Optional Count As Object = Nothing) As Integer
            Field.ReplaceWith(Nothing)
            Field = Nothing
            ' Unit and Count are ignored and 1 is returned, where Word returns the number of units
            ' deleted.
            Return 1
        End Function
    End Class

    Public Class InlineShapes
        Private ReadOnly selection As Selection

        Friend Sub New(selection As Selection)
            Me.selection = selection
        End Sub

        ''' <summary>
        ''' Embeds the picture file in the document part of the field and puts it, at its own size
        ''' (96 dpi), in the field's place.
        ''' </summary>
        Public Function AddPicture(FileName As String, Optional LinkToFile As Object = Nothing, Optional SaveWithDocument As Object = Nothing, Optional Range As Object = Nothing) As Object
            Dim field As Field = selection.Field
            Dim imagePart As ImagePart
            If TypeOf field.Part Is MainDocumentPart Then
                ' The part is always registered as PNG, even for a JPEG or another format, whereas
                ' Word keeps the picture's own format; LinkToFile, SaveWithDocument and Range are
                ' ignored.
                imagePart = DirectCast(field.Part, MainDocumentPart).AddImagePart(ImagePartType.Png)
            ElseIf TypeOf field.Part Is HeaderPart Then
                imagePart = DirectCast(field.Part, HeaderPart).AddImagePart(ImagePartType.Png)
            Else
                imagePart = DirectCast(field.Part, FooterPart).AddImagePart(ImagePartType.Png)
            End If
            Dim widthPx As Integer
            Dim heightPx As Integer
            Using img = System.Drawing.Image.FromFile(FileName)
                widthPx = img.Width
                heightPx = img.Height
            End Using
            Using file As FileStream = IO.File.OpenRead(FileName)
                imagePart.FeedData(file)
            End Using
            Dim relId As String = field.Part.GetIdOfPart(imagePart)
            ' This uses 9525 EMUs per pixel (914400 per inch divided by 96), so a 300-pixel-wide
            ' image is 2857500 EMUs, or 3.125 inches, whatever resolution the file records; Word
            ' sizes by that resolution instead.
            Dim cx As Long = widthPx * 9525L
            Dim cy As Long = heightPx * 9525L
            ' Drawing ids are unique across the text, headers and footers.
            Dim main As MainDocumentPart = DirectCast(field.Part.OpenXmlPackage, WordprocessingDocument).MainDocumentPart
            Dim roots = {main.RootElement}.Concat(main.HeaderParts.Select(Function(h) h.RootElement)).Concat(main.FooterParts.Select(Function(f) f.RootElement))
            Dim id As UInt32 = roots.SelectMany(Function(r) r.Descendants(Of DW.DocProperties)()).Select(Function(d) d.Id.Value).DefaultIfEmpty(0UI).Max() + 1UI
            Dim name As String = Path.GetFileName(FileName)

            Dim drawing As New W.Drawing(
                New DW.Inline(
                    New DW.Extent() With {.Cx = cx, .Cy = cy},
                    New DW.EffectExtent() With {.LeftEdge = 0L, .TopEdge = 0L, .RightEdge = 0L, .BottomEdge = 0L},
                    New DW.DocProperties() With {.Id = id, .Name = name},
                    New DW.NonVisualGraphicFrameDrawingProperties(New A.GraphicFrameLocks() With {.NoChangeAspect = True}),
                    New A.Graphic(
                        New A.GraphicData(
                            New PIC.Picture(
                                New PIC.NonVisualPictureProperties(
                                    New PIC.NonVisualDrawingProperties() With {.Id = 0UI, .Name = name},
                                    New PIC.NonVisualPictureDrawingProperties()),
                                New PIC.BlipFill(
                                    New A.Blip() With {.Embed = relId},
                                    New A.Stretch(New A.FillRectangle())),
                                New PIC.ShapeProperties(
                                    New A.Transform2D(
                                        New A.Offset() With {.X = 0L, .Y = 0L},
                                        New A.Extents() With {.Cx = cx, .Cy = cy}),
                                    New A.PresetGeometry(New A.AdjustValueList()) With {.Preset = A.ShapeTypeValues.Rectangle}))
                        ) With {.Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture"})
                ) With {.DistanceFromTop = 0UI, .DistanceFromBottom = 0UI, .DistanceFromLeft = 0UI, .DistanceFromRight = 0UI})

            field.ReplaceWith(New W.Run(drawing))
            selection.Field = Nothing
            ' Returns the Open XML drawing element, not an InlineShape as Word does.
            Return drawing
        End Function
    End Class

End Namespace
