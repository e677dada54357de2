Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Domain.Manifest
Imports LanviRio.Export.Word.My.Resources
''' <summary>
''' Fills a Word template's merge fields once per entity and saves each filled copy into the
''' output folder as a document or a PDF, collecting every record's outcome in a
''' ValidationResult. Export checks the template path and extension, then calls
''' ExecuteFieldMerge for each entity and raises ProgressChanged after each one.
''' ExecuteFieldMerge opens a fresh document from the template, passes every field in each
''' header, footer and the body to ProcessField, then saves and closes it. ProcessField resolves
''' a field name through GetStaticMergeFieldValue, which handles the system date and time names
''' and hands every other name to the subclass's GetDynamicMergeFieldValue. One Word instance
''' serves all records and is quit in Dispose.
''' </summary>
Public MustInherit Class BaseEntityToWordFieldMerge
    Implements IDisposable

    ''' <summary>
    ''' These system field names work in every subclass. Both sides are lowercased before they
    ''' are compared, so a template may write them in any case.
    ''' </summary>
    Public Const CONST_SYSTEM_CURRENT_DATE As String = "%CurrentDate%"
    Public Const CONST_SYSTEM_CURRENT_DATETIME As String = "%CurrentDateTime%"
    Public Const CONST_SYSTEM_CURRENT_TIME As String = "%CurrentTime%"
    ''' <summary>
    ''' Temp subfolder that holds the PNG files for pictures. It is cleared before and after
    ''' each record.
    ''' </summary>
    Private Const CONST_TEMP_DIR_NAME As String = "WordFieldMerge-Images"

    ''' <summary>
    ''' Raised once per record with the share of records processed so far, whether or not that
    ''' record succeeded.
    ''' </summary>
    Public Event ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
    ''' <summary>
    ''' Per-record state shared with ProcessField. The folder is created on the first picture,
    ''' and the counter numbers image files from 1. ExecuteFieldMerge resets both at the start
    ''' of each record.
    ''' </summary>
    Private TmpFolder As String
    Private TmpImageCount As Integer
    Private TmpImageName As String

    ''' <summary>
    ''' One Word instance starts when this object is constructed and is reused for every record.
    ''' Only Dispose quits it.
    ''' </summary>
    Protected oWord As New Microsoft.Office.Interop.Word.Application()
    Protected oWordDoc As Microsoft.Office.Interop.Word.Document
    ''' <summary>
    ''' Passed for optional COM parameters so that Word uses its defaults.
    ''' </summary>
    Protected oMissing As Object = Reflection.Missing.Value
    Protected oTrue As Object = True
    Protected oFalse As Object = False
    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), wordFieldMerge As LanviRio.Domain.ExportWordFieldMerge.ExportWordFieldMerge, outputDirPath As String)
        _Manifest = manifest
        _Entities = entities
        _WordFieldMerge = wordFieldMerge
        _OutputDirPath = outputDirPath
    End Sub

    Private _Manifest As LanviRio.Domain.Manifest.IManifest
    Public ReadOnly Property Manifest As LanviRio.Domain.Manifest.IManifest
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

    Private _WordFieldMerge As LanviRio.Domain.ExportWordFieldMerge.ExportWordFieldMerge
    Public ReadOnly Property WordFieldMerge As LanviRio.Domain.ExportWordFieldMerge.ExportWordFieldMerge
        Get
            Return _WordFieldMerge
        End Get
    End Property

    Private _OutputDirPath As String
    Public ReadOnly Property OutputDirPath As String
        Get
            Return _OutputDirPath
        End Get
    End Property

    ''' <summary>
    ''' Set at the end of Export. It stays unchanged when Export returns early for a missing or
    ''' empty entity list.
    ''' </summary>
    Private _ValidationResult As ValidationResult
    Public ReadOnly Property ValidationResult As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

    'First output file that will be created after export
    Private _FirstOutputFile As String
    Public ReadOnly Property FirstOutputFile As String
        Get
            Return _FirstOutputFile
        End Get
    End Property

    Public Sub Export()
        ' Nothing is validated, exported or reported when there are no entities.
        If Entities Is Nothing OrElse Entities.Any() = False Then Return
        Dim v As New ValidationResult()
        _FirstOutputFile = Nothing
        '01. Template validityCheck
        If String.IsNullOrWhiteSpace(WordFieldMerge.TemplatePath) Then
            v.Rules.Add(New ValidationRuleFailed(LangResource.FieldMerge, LangResource.PathToWordTemplateFileCannotBeEmpty))
        ElseIf Not IO.File.Exists(WordFieldMerge.TemplatePath) Then
            v.Rules.Add(New ValidationRuleFailed(LangResource.FieldMerge, LangResource.WordTemplateFileDoesNotExist))
        Else
            ' The whole path is lowercased and only its ending is checked. For example,
            ' Report.DOCX passes and Report.dotx is rejected.
            Dim ext As String = WordFieldMerge.TemplatePath.ToLower()
            If ext.EndsWith(".doc") = False And ext.EndsWith(".docx") = False And ext.EndsWith(".docm") = False Then
                v.Rules.Add(New ValidationRuleFailed(LangResource.FieldMerge, LangResource.WordTemplateFileDoesNotHaveAValidFileExtension))
            End If
        End If
        '02. Execute Export
        If v.Valid Then
            For i As Integer = 0 To Entities.Count() - 1
                ExecuteFieldMerge(Entities.ElementAtOrDefault(i), v)
                ' VB's / divides as floating point and the Integer assignment rounds. For
                ' example, with 3 entities the events report 33, 67 and 100.
                Dim percentComplete As Integer = (i + 1) / Entities.Count * 100
                RaiseEvent ProgressChanged(Me, New System.ComponentModel.ProgressChangedEventArgs(percentComplete, Nothing))
            Next
        End If
        '03.Return succes
        If v.Valid Then
            v.Rules.Add(New ValidationRuleSucces(LangResource.FieldMerge, LangResource.SuccesfullySavedWordFileS))
        End If
        _ValidationResult = v
    End Sub

    ''' <summary>
    ''' Produces one output file for ent. Failures are recorded in v instead of thrown, so the
    ''' loop in Export goes on with the next record.
    ''' </summary>
    Private Sub ExecuteFieldMerge(ent As DynamicEntityBase, v As ValidationResult)
        Dim noFailures As Boolean = True
        'remove temp folder
        TempManager.TryClear(CONST_TEMP_DIR_NAME)
        TmpFolder = Nothing
        TmpImageCount = 1
        oWord.Visible = False

        Dim fName As Object = WordFieldMerge.TemplatePath
        Try
            ' Documents.Add creates a new document based on the template, so the template file
            ' is only read. If this fails, the record gets only the failure rule and returns
            ' before the outcome rule and the final temp cleanup.
            oWordDoc = oWord.Documents.Add(fName, oMissing, oMissing, oMissing)
        Catch ex As Exception
            noFailures = False
            v.Rules.Add(New ValidationRuleFailed(LangResource.FieldMerge, String.Format(LangResource._01UnableToOpenWordDocument, ent.GetId(), ent.ToDisplayString()), ex))
            Return
        End Try
        'Perform field merge
        If noFailures Then
            ' Document.Fields covers only the main text, so the merge fields in each section's
            ' headers and footers are walked separately here.
            For Each objSection As Microsoft.Office.Interop.Word.Section In oWordDoc.Sections()
                Dim headerFooterCollection As Microsoft.Office.Interop.Word.HeadersFooters

                'Iterate through each header. Note that there are normally three headers for each section in a Word XP document.
                headerFooterCollection = objSection.Headers
                For Each hf As Microsoft.Office.Interop.Word.HeaderFooter In headerFooterCollection
                    For Each ow As Microsoft.Office.Interop.Word.Field In hf.Range.Fields()
                        ProcessField(ow, ent, v)
                    Next
                Next

                'Iterate through each footer.
                headerFooterCollection = objSection.Footers
                For Each hf As Microsoft.Office.Interop.Word.HeaderFooter In headerFooterCollection
                    For Each ow As Microsoft.Office.Interop.Word.Field In hf.Range.Fields()
                        ProcessField(ow, ent, v)
                    Next
                Next
            Next

            'Iterate through each word object in the main document body.
            For Each ow As Microsoft.Office.Interop.Word.Field In oWordDoc.Fields()
                ProcessField(ow, ent, v)
            Next

            'Saving document as
            Dim documentName As String = String.Format("{0} {1}", RemoveInvalidFilenameChars(ent.ToDisplayString()), ent.GetId())
            Dim fullFilePath As String = IO.Path.Combine(OutputDirPath, documentName)
            Dim fPath As Object = fullFilePath
            Try
                ' Only the first record that saves sets FirstOutputFile, as the passed path
                ' plus the extension for the chosen type. A SaveAsType other than these two
                ' matches no case, so nothing is saved and no error is recorded.
                Select Case WordFieldMerge.SaveAsType
                    Case Domain.ExportWordFieldMerge.ExportWordFieldMerge.SaveAsTypeEnum.Docx
                        oWordDoc.SaveAs(fPath, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing)
                        If FirstOutputFile Is Nothing Then
                            _FirstOutputFile = fullFilePath & ".docx"
                        End If
                    Case Domain.ExportWordFieldMerge.ExportWordFieldMerge.SaveAsTypeEnum.Pdf
                        ' Writes the whole document as a PDF optimized for screen, with
                        ' bookmarks built from headings.
                        oWordDoc.ExportAsFixedFormat(fPath.ToString(), Microsoft.Office.Interop.Word.WdExportFormat.wdExportFormatPDF, False, Microsoft.Office.Interop.Word.WdExportOptimizeFor.wdExportOptimizeForOnScreen, Microsoft.Office.Interop.Word.WdExportRange.wdExportAllDocument, 1, 1, Microsoft.Office.Interop.Word.WdExportItem.wdExportDocumentContent, True, True, Microsoft.Office.Interop.Word.WdExportCreateBookmarks.wdExportCreateHeadingBookmarks, True, True, False, oMissing)
                        If FirstOutputFile Is Nothing Then
                            _FirstOutputFile = fullFilePath & ".pdf"
                        End If
                End Select
            Catch ex As Exception
                noFailures = False
                v.Rules.Add(New ValidationRuleFailed(LangResource.FieldMerge, String.Format(LangResource._01UnableToSaveWordDocument, ent.GetId(), ent.ToDisplayString()), ex))
            End Try
            ' Closes without saving changes, also after a failed save. The filled copy is
            ' discarded, and the next record starts again from the template.
            oWordDoc.Close(oFalse, oMissing, oMissing)
        End If
        TempManager.TryClear(CONST_TEMP_DIR_NAME)
        ' Errors caught inside ProcessField do not clear noFailures, so only open and save
        ' failures make a record count as failed here.
        If noFailures Then
            v.Rules.Add(New ValidationRuleSucces(LangResource.FieldMerge, String.Format(LangResource._01SuccesfullyExportedEntityToWordFile, ent.GetId(), ent.ToDisplayString())))
        Else
            v.Rules.Add(New ValidationRuleFailed(LangResource.FieldMerge, String.Format(LangResource._01FailureExportingEntityToWordFile, ent.GetId(), ent.ToDisplayString())))
        End If
    End Sub
    ''' <summary>
    ''' Replaces one field in the open document, and only fields whose code starts with "
    ''' MERGEFIELD". The name is the text after those 11 characters up to the first backslash,
    ''' trimmed and lowercased. Example: " MERGEFIELD %F2% \* MERGEFORMAT" resolves to "%f2%".
    ''' Field codes without a name are left as they are.
    ''' </summary>
    Private Sub ProcessField(fld As Microsoft.Office.Interop.Word.Field, ent As DynamicEntityBase, v As ValidationResult)
        Try
            Dim txt As String = fld.Code.Text
            If txt.StartsWith(" MERGEFIELD") Then
                Dim trimTxt As String
                'Has Formating parameters
                If txt.Contains("\"c) Then
                    Dim indexOfBract As Integer = txt.IndexOf("\")
                    Dim formatParamLength As Integer = txt.Length - indexOfBract
                    trimTxt = txt.Substring(11, indexOfBract - 11)
                Else
                    trimTxt = txt.Remove(0, 11).Trim()
                End If
                If String.IsNullOrWhiteSpace(trimTxt) = False Then
                    Dim fieldNameLC As String = trimTxt.Trim().ToLower()
                    Dim newValue As Object = GetStaticMergeFieldValue(fieldNameLC, ent)
                    ' Selecting the field lets the Selection calls below replace it with text,
                    ' with a picture or with nothing.
                    fld.Select()
                    If TypeOf (newValue) Is String Then
                        Dim strVal As String = newValue
                        ' An empty or whitespace-only value removes the field instead of
                        ' typing text.
                        If String.IsNullOrWhiteSpace(strVal) = True Then
                            oWord.Selection.Delete(Reflection.Missing.Value, Reflection.Missing.Value)
                        Else
                            oWord.Selection.TypeText(strVal)
                        End If
                    ElseIf TypeOf (newValue) Is Image Then
                        Dim img As Image = newValue
                        If img Is Nothing Then
                            oWord.Selection.Delete(Reflection.Missing.Value, Reflection.Missing.Value)
                        Else
                            ' AddPicture takes a file path, so each picture is first written
                            ' as Image1.png, Image2.png and so on in this record's temp
                            ' folder.
                            If TmpFolder = Nothing Then
                                Dim dir As String = TempManager.Create(CONST_TEMP_DIR_NAME)
                                TmpFolder = dir
                            End If
                            TmpImageName = IO.Path.Combine(TmpFolder, String.Format("Image{0}.png", TmpImageCount))
                            img.Save(TmpImageName, System.Drawing.Imaging.ImageFormat.Png)
                            TmpImageCount += 1
                            oWord.Selection.InlineShapes.AddPicture(TmpImageName, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value)
                        End If
                    Else
                        ' Nothing, and any value that is neither a String nor an Image,
                        ' removes the field.
                        oWord.Selection.Delete(Reflection.Missing.Value, Reflection.Missing.Value)
                    End If
                End If
            End If
        Catch ex As Exception
            ' The error is recorded for this record, and the caller's loop goes on with the
            ' remaining fields.
            v.Rules.Add(New ValidationRuleFailed(LangResource.FieldMerge, String.Format(LangResource._01UnableToProcessMergeField, ent.GetId(), ent.ToDisplayString()), ex))
        End Try
    End Sub

    ''' <summary>
    ''' Strips every invalid file-name and path character and every dot. Nothing is returned
    ''' unchanged.
    ''' </summary>
    Private Function RemoveInvalidFilenameChars(ByVal str As String) As String
        If str IsNot Nothing Then
            Dim invalidChars As String = New String(IO.Path.GetInvalidFileNameChars()) + New String(IO.Path.GetInvalidPathChars()) + "."
            For Each c As Char In invalidChars
                str = str.Replace(c.ToString(), String.Empty)
            Next
        End If
        Return str
    End Function

    ''' <summary>
    ''' fieldName arrives lowercased from ProcessField, which is why the comparisons use
    ''' lowercase constants. Names other than the three system names go to the subclass.
    ''' </summary>
    Public Function GetStaticMergeFieldValue(fieldName As String, ent As Domain.Entity.DynamicEntityBase) As Object
        'System date fields
        If fieldName.Equals(CONST_SYSTEM_CURRENT_DATE.ToLower()) Then
            Return FormatDate(Date.Now)
        ElseIf fieldName.Equals(CONST_SYSTEM_CURRENT_TIME.ToLower()) Then
            Return FormatTime(TimeOnly.FromDateTime(Date.Now))
        ElseIf fieldName.Equals(CONST_SYSTEM_CURRENT_DATETIME.ToLower()) Then
            Return FormatDateTime(Date.Now)
        End If
        Return GetDynamicMergeFieldValue(fieldName, ent)
    End Function
    ''' <summary>
    ''' Subclasses map a lowercased field name to a String, an Image or Nothing, and any other
    ''' result deletes the field. The Format helpers below produce these shapes.
    ''' </summary>
    Public MustOverride Function GetDynamicMergeFieldValue(fieldName As String, ent As Domain.Entity.DynamicEntityBase) As Object

    'FORMATING
    Public Function FormatString(value As String) As Object
        Return value
    End Function
    Public Function FormatInteger(value As Integer) As Object
        Return value.ToString()
    End Function
    Public Function FormatDouble(value As Double) As Object
        Return value.ToString()
    End Function
    ''' <summary>
    ''' Date.MinValue counts as no value and yields Nothing, so the field is deleted.
    ''' </summary>
    Public Function FormatDate(value As Date) As Object
        If value = Date.MinValue Then Return Nothing
        Return value.ToShortDateString()
    End Function
    Public Function FormatTime(value As TimeOnly) As Object
        ' TimeOnly.MinValue is midnight, so a time of exactly 00:00:00 also counts as empty
        ' and deletes the field.
        If value = TimeOnly.MinValue Then Return Nothing
        Return value.ToLongTimeString()
    End Function
    Public Function FormatDateTime(value As Date) As Object
        If value = Date.MinValue Then Return Nothing
        Return value.ToString(GlobalizationHelper.ShortDateTimePattern())
    End Function


    Public Function FormatBoolean(value As Boolean) As Object
        Return value.ToLocalizedString()
    End Function

    ''' <summary>
    ''' Writes the ARGB value as a signed decimal. For example, opaque red 0xFFFF0000 becomes
    ''' -65536.
    ''' </summary>
    Public Function FormatColor(value As Drawing.Color) As Object
        Return value.ToArgb().ToString
    End Function

    Public Function FormatPicture(value As Drawing.Image) As Object
        If value Is Nothing Then Return Nothing
        Return value
    End Function
    Public Function FormatEnum(value As LanviRio.Domain.FieldDefinition.EnumFieldItem) As Object
        If value Is Nothing Then Return Nothing
        Return value.Value
    End Function

    'Dispose
    ' To detect redundant calls
    Private disposedValue As Boolean
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Quits the shared Word instance only on the first call. It then drops the COM
        ' references and forces a collection, so their finalizers run before Dispose returns.
        If Not Me.disposedValue Then
            'Closing Word Fieldmerge template file
            oWord.Application.Quit(oMissing, oMissing, oMissing)
            oWordDoc = Nothing
            oWord = Nothing
            GCHelper.CollectAndWaitForPendingFinalizers()
        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub
End Class
