Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.Loader.Manifest.My.Resources
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Summary
Imports LanviRio.Domain.Toolbar
Imports System.Xml
Imports System.Xml.Schema
Imports System.Text

''' <summary>
''' Builds the full manifest schema. It reads the base XSD embedded in this assembly and
''' replaces each placeholder comment named by the constants below with XSD element text that
''' XsdElementBuilder produces from domain types. Placeholders missing from the base XSD are
''' left unreplaced without any error, and the generated text is then dropped.
''' </summary>
Public Class XsdFullLoader

#Region " vars "
    ''' <summary>
    ''' replace string for the field definitions
    ''' </summary>
    ''' <remarks></remarks>
    Private Const FIELD_DEFINITIONS As String = "<!--REPLACE_FIELD_DEFINITIONS-->"
    ''' <summary>
    ''' replace string for the category definition
    ''' </summary>
    ''' <remarks></remarks>
    Private Const FIELD_CATEGORY_DEFINITION As String = "<!--REPLACE_FIELD_CATEGORY_DEFINITION-->"
    ''' <summary>
    ''' replace string for the information
    ''' </summary>
    ''' <remarks></remarks>
    Private Const INFORMATION_DEFINITION As String = "<!--REPLACE_INFORMATION-->"
    ''' <summary>
    ''' replace string for the summarytab definitions
    ''' </summary>
    ''' <remarks></remarks>
    Private Const SUMMARYTABS_DEFINITION As String = "<!--REPLACE_SUMMARYTABS-->"
    ''' <summary>
    ''' Replace string for all defined toolbarItems in main form of the manifest
    ''' </summary>
    ''' <remarks></remarks>
    Private Const MAINFORMTOOLBARITEMS_DEFINITION As String = "<!--REPLACE_MAINFORMTOOLBARITEMS-->"

#End Region

    ''' <summary>
    ''' Returns a full schema where the element definitions for the manifest information, the fields, the field category,
    ''' the summary tabs and the toolbar items are added to the original xsd.
    ''' </summary>
    ''' <returns>Reader on the full xsd content</returns>
    ''' <remarks>
    ''' Description:
    '''     - reads and extends the original xsd with additional nodes for defining the manifest information.
    '''       So the user does not need to manually add these nodes to the xml schema himself.
    ''' </remarks>
    Public Function GetFullXsdStream() As IO.StringReader
        '***************************************************************************
        ' load original xsd definition file
        '***************************************************************************
        Dim result As String
        ' The resource name must match the embedded resource exactly, including its namespace
        ' prefix. GetManifestResourceStream returns Nothing when no resource has that name.
        Using s As IO.Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream("LanviRio.Loader.Manifest.XMLManifestScheme.xsd")
            Using reader As New IO.StreamReader(s)
                result = reader.ReadToEnd()
            End Using
        End Using
        ' One builder serves every element below. Its RequiresOne setting therefore carries
        ' over from call to call and has to be switched back after the information element.
        Dim builder As New XsdElementBuilder()
        ' This single StringBuilder collects three separate lists in turn (field types,
        ' summary tabs, toolbar items). Each list must be written into result before the next
        ' Clear wipes it.
        Dim sb As New StringBuilder

        '***************************************************************************
        ' export xsd nodes for fielddefinitions
        '***************************************************************************
        Dim fieldtypes As IEnumerable(Of Type) = Me.GetInterfaceTypes(Of BaseFieldDefinition)()
        ' Clearing here has no effect on a new builder, but it keeps the pattern the same as
        ' the two later lists.
        sb.Clear()

        ' Each concrete field definition type adds one element definition on its own line.
        ' Their order follows the order GetTypes returns, which the code does not sort.
        For Each fieldType As Type In fieldtypes
            sb.AppendLine(builder.GetXsdElementString(fieldType))
        Next

        '***************************************************************************
        ' export and replace xsd nodes for information
        '***************************************************************************
        builder.RequiresOne = True
        ' RequiresOne is True only while the ManifestInfo element is built. Field, category,
        ' tab and toolbar elements are all built with it False.
        result = result.Replace(INFORMATION_DEFINITION, builder.GetXsdElementString(GetType(ManifestInfo)))
        builder.RequiresOne = False

        '***************************************************************************
        ' replace xsd nodes for fielddefinitions
        '***************************************************************************
        result = result.Replace(FIELD_DEFINITIONS, sb.ToString)

        ' The category definition is a single fixed type, so it is built directly rather than
        ' through GetInterfaceTypes.
        result = result.Replace(FIELD_CATEGORY_DEFINITION, builder.GetXsdElementString(GetType(FieldCategoryDefinition)))

        '***************************************************************************
        ' export and replace xsd nodes for summarytabs
        '***************************************************************************
        Dim tabTypes As IEnumerable(Of Type) = Me.GetInterfaceTypes(Of BaseSummaryTab)()
        ' The field definition text was already substituted above, so the buffer can now be
        ' reused for the summary tab types.
        sb.Clear()

        For Each tabType As Type In tabTypes
            sb.AppendLine(builder.GetXsdElementString(tabType))
        Next
        ' String.Replace substitutes every occurrence of the placeholder. If the placeholder
        ' appears twice, the tab list is inserted twice.
        result = result.Replace(SUMMARYTABS_DEFINITION, sb.ToString)


        '***************************************************************************
        ' export and replace xsd nodes for toolbar definitions
        '***************************************************************************
        Dim toolbarTypes As IEnumerable(Of Type) = Me.GetInterfaceTypes(Of BaseToolbarItemDefinition)()
        ' The tab text has already been written into result, so the buffer is reused for the
        ' toolbar item types.
        sb.Clear()

        For Each toolbarType As Type In toolbarTypes
            sb.AppendLine(builder.GetXsdElementString(toolbarType))
        Next
        result = result.Replace(MAINFORMTOOLBARITEMS_DEFINITION, sb.ToString)

        ' A StringReader reads forward only once. A caller that hands it to XsdValidator gets
        ' one pass over the schema per instance.
        Return New IO.StringReader(result)
    End Function


    ''' <summary>
    ''' Gets all Types in the asembly of the given typeparameter that can be assigned to the targetType of the typeparameter.
    ''' </summary>
    ''' <typeparam name="T">Generic parameter that specifies the base type that must be assigned to in this asembly</typeparam>
    ''' <returns>The Types in the asembly of the given typeparameter that can be assigned to the targetType of the typeparameter</returns>
    ''' <remarks>
    ''' Description:
    '''     - Gets all Types in the asembly of the given typeparameter that can be assigned to the targetType of the typeparameter.
    ''' </remarks>
    Private Function GetInterfaceTypes(Of T)() As IEnumerable(Of Type)
        ' GetTypes lists every type in the assembly that declares T, not in the calling
        ' assembly. It can throw ReflectionTypeLoadException when some types cannot be loaded.
        Dim types As Type() = Assembly.GetAssembly(GetType(T)).GetTypes()

        ' The IsAbstract test drops abstract base classes and interfaces. T itself is kept if
        ' it is concrete. The query is deferred, so the filter runs when the caller enumerates
        ' it.
        Dim linqQuery = From type In types Where GetType(T).IsAssignableFrom(type) And Not type.IsAbstract Select type

        ' The query is returned without being materialized, so each For Each over it filters
        ' the types array again.
        Return linqQuery
    End Function

End Class

''' <summary>
''' Checks one manifest against one XSD and appends every problem to a ValidationResult supplied
''' by the caller. The constructors fix the manifest source (file or string) and the schema
''' source (embedded resource name or StringReader). Validate then reads the manifest through a
''' schema-validating XmlReader.
''' </summary>
Public Class XsdValidator

#Region "properties"
    ''' <summary>
    ''' Set only by the two string constructors. It stays Nothing when a file is given.
    ''' </summary>
    Private _XmlString As String = Nothing
    Public ReadOnly Property XmlString() As String
        Get
            Return _XmlString
        End Get
    End Property

    ''' <summary>
    ''' Set only by the two file constructors. When it is set, Validate reads from the file and
    ''' ignores XmlString.
    ''' </summary>
    Private _ManifestFile As IO.FileInfo = Nothing
    Public ReadOnly Property ManifestFile() As IO.FileInfo
        Get
            Return _ManifestFile
        End Get
    End Property

    ''' <summary>
    ''' When this is set, it takes precedence over EmbeddedResourceXsdName. Validate reads it to
    ''' its end while loading the schema.
    ''' </summary>
    Private _XsdStream As IO.StringReader
    Public ReadOnly Property XsdStream() As IO.StringReader
        Get
            Return _XsdStream
        End Get
    End Property

    ''' <summary>
    ''' Used only when XsdStream is Nothing. It is looked up in the executing assembly, so the
    ''' name must include the resource's full namespace path.
    ''' </summary>
    Private _EmbeddedResourceXsdName As String
    Public ReadOnly Property EmbeddedResourceXsdName() As String
        Get
            Return _EmbeddedResourceXsdName
        End Get
    End Property

    ''' <summary>
    ''' Owned by the caller and only ever added to here, never cleared. Results from earlier
    ''' checks stay in the same list.
    ''' </summary>
    Private _ValidationResult As ValidationResult
    Public ReadOnly Property ValidationResult() As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Constructor based on manifesFile with the validation result and the embeddedresource xsd name
    ''' </summary>
    ''' <param name="manifestFile">Manifest file to validate against xsd file and validation result.</param>
    ''' <param name="validationResult">Validation result and/or exceptions</param>
    ''' <remarks></remarks>
    Public Sub New(manifestFile As IO.FileInfo, embeddedResourceXsdName As String, validationResult As ValidationResult)
        ' This constructor leaves XmlString and XsdStream at Nothing, so Validate uses the
        ' file and the embedded resource.
        _ManifestFile = manifestFile
        _EmbeddedResourceXsdName = embeddedResourceXsdName
        _ValidationResult = validationResult
    End Sub

    ''' <summary>
    ''' Constructor based on xml string containing the manifest
    ''' </summary>
    ''' <param name="xmlString">xml string to validate against xsd file and validation result.</param>
    ''' <param name="embeddedResourceXsdName">embeddedResourceXsdName </param>
    ''' <param name="validationResult"> </param>
    ''' <remarks></remarks>
    Public Sub New(xmlString As String, embeddedResourceXsdName As String, validationResult As ValidationResult)
        ' This constructor leaves ManifestFile and XsdStream at Nothing, so Validate parses
        ' the string against the embedded resource.
        _XmlString = xmlString
        _EmbeddedResourceXsdName = embeddedResourceXsdName
        _ValidationResult = validationResult
    End Sub

    ''' <summary>
    ''' constructor based on manifesFile with the xsdStream and the validation result
    ''' </summary>
    ''' <param name="manifestFile">Manifest file to validate against xsd file and validation result.</param>
    ''' <param name="xsdStream">Stream representing the xsd file as string in memory.<br/>This can be used to validate against e.g. a full xsd with parameters and widgets</param>
    ''' <param name="validationResult"> </param>
    ''' <remarks></remarks>
    Public Sub New(manifestFile As IO.FileInfo, xsdStream As IO.StringReader, validationResult As ValidationResult)
        ' This constructor leaves EmbeddedResourceXsdName at Nothing. That is harmless because
        ' the stream branch never reads it.
        _ManifestFile = manifestFile
        _XsdStream = xsdStream
        _ValidationResult = validationResult
    End Sub

    ''' <summary>
    ''' Constructor based on xml string containing the manifest and the xsdStream and the validation result
    ''' </summary>
    ''' <param name="xmlString">xml string to validate against xsd file and validation result.</param>
    ''' <param name="xsdStream">Stream representing the xsd file as string in memory.<br/>This can be used to validate against e.g. a full xsd with parameters and widgets</param>
    ''' <param name="validationResult"> </param>
    ''' <remarks></remarks>
    Public Sub New(xmlString As String, xsdStream As IO.StringReader, validationResult As ValidationResult)
        ' This constructor pairs an in-memory manifest with an in-memory schema, such as the
        ' StringReader returned by GetFullXsdStream.
        _XmlString = xmlString
        _XsdStream = xsdStream
        _ValidationResult = validationResult
    End Sub
#End Region

    ''' <summary>
    ''' Validates a manifest stream (e.g. a file, or an xml string in memory...) against the provided xsd file or stream. Validated result will be added to the existing validation result.
    ''' </summary>
    ''' <remarks>
    ''' Description:
    '''     - Validates a manifest stream (e.g. a file, or an xml string in memory...) against the provided xsd file or stream.
    '''       Validated result will be added to the existing validation result.
    '''     - Warning: on manifest being null, but xsd being provided, the xsd will not be validated on its own!
    ''' </remarks>
    Public Sub Validate()
        ' Without a manifest source there is nothing to read. A parameter error is recorded
        ' and Validate returns before any schema is loaded.
        If XmlString Is Nothing And ManifestFile Is Nothing Then
            ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.ParameterError))
            Return
        End If
        ' A missing file is reported as its own rule instead of surfacing later as an
        ' exception from XmlReader.Create.
        If ManifestFile IsNot Nothing AndAlso Not ManifestFile.Exists Then
            ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.ManifestDoesNotExistsOnDisk))
            Return
        End If

        Dim settings As New XmlReaderSettings
        ' Setting ValidationType.Schema makes the reader check the document against
        ' settings.Schemas while it reads. Without it, only well-formedness would be checked.
        settings.ValidationType = ValidationType.Schema
        If XsdStream Is Nothing Then
            Using s As IO.Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(EmbeddedResourceXsdName)
                ' A resource name that does not match any embedded resource yields Nothing.
                ' The name is reported and validation stops.
                If s Is Nothing Then
                    ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, String.Format(LangResource.EmbeddedXSDFileNotFound0, EmbeddedResourceXsdName)))
                    Return
                End If

                Using xsdReader As XmlReader = XmlReader.Create(s)
                    ' Passing Nothing as the namespace makes the schema set use the target
                    ' namespace declared inside the XSD itself.
                    settings.Schemas.Add(Nothing, xsdReader)
                End Using
            End Using
        Else
            Using xsdReader As XmlReader = XmlReader.Create(XsdStream)
                settings.Schemas.Add(Nothing, xsdReader)
            End Using
        End If


        ' With a handler attached, schema violations are reported through ValidationCallBack
        ' and reading continues. Without one, the first violation would throw and stop
        ' validation.
        AddHandler settings.ValidationEventHandler, AddressOf ValidationCallBack
        Dim reader As XmlReader = Nothing
        '***************************************************************************
        ' read manifest with defined xsd
        '***************************************************************************
        Dim stringreader As IO.StringReader = Nothing
        Try
            If ManifestFile IsNot Nothing Then
                ' The manifest is opened by path, so the reader owns the file handle until it
                ' is disposed below.
                reader = XmlReader.Create(ManifestFile.FullName, settings)
            Else
                ' The StringReader is kept in its own variable so it can be disposed after the
                ' XmlReader is done.
                stringreader = New IO.StringReader(XmlString)
                reader = XmlReader.Create(stringreader, settings)
            End If
        Catch ex As Exception
            ' If the reader cannot be created, reader stays Nothing and the read loop below is
            ' skipped. The failure is recorded with its exception.
            ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, String.Format(LangResource.XSDValidationFatalError0, ex.Message), ex))
        End Try

        If reader IsNot Nothing Then
            Try
                ' The empty loop only drives the reader through the whole document. Validation
                ' happens as a side effect of each Read, and each violation calls
                ' ValidationCallBack.
                While reader.Read()
                End While
            Catch ex As XmlException
                ' Malformed XML raises XmlException and stops reading at that point. Schema
                ' errors found before it remain in the result alongside this fatal entry.
                ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, String.Format(LangResource.XSDValidationFatalError0, ex.Message), ex))
            End Try
        End If
        ' Detaching the handler after reading ensures these settings add no further rules to
        ' ValidationResult.
        RemoveHandler settings.ValidationEventHandler, AddressOf ValidationCallBack

        '***************************************************************************
        ' clean up unmanaged resources
        '***************************************************************************
        If stringreader IsNot Nothing Then
            ' The string reader and the XmlReader built on it are released explicitly because
            ' no Using block covers them.
            stringreader.Dispose()
            stringreader = Nothing
        End If
        If reader IsNot Nothing Then
            reader.Dispose()
            reader = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Callback function to execute on xsd errors
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ValidationCallBack(ByVal sender As Object, ByVal e As ValidationEventArgs)
        ' Each schema event becomes one failed rule. The severity and message are formatted
        ' into the XSDValidation01 resource, and the exception is kept with the rule.
        ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, String.Format(LangResource.XSDValidation01, e.Severity, e.Message), e.Exception))
    End Sub
End Class
