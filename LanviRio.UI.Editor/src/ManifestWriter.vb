Imports System.Xml
Imports System.IO

Imports LanviRio.Domain
Imports LanviRio.Domain.EntityAction
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Summary
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Domain.ConcatFieldString
Imports LanviRio.Common.Exceptions
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.EntityAction
Imports LanviRio.UI.Editor.Summary
Imports LanviRio.UI.Editor.Toolbar

''' <summary>Writes the data of a Manifest to XML.</summary>
Public Class ManifestWriter

    Public Sub New(manifest As Manifest.ManifestEditor)
        _Manifest = manifest
    End Sub

    Public ReadOnly Property Manifest As Manifest.ManifestEditor

    ''' <summary>
    ''' Links field writing to the concat string section. While fields are written, each concat
    ''' field stores its element list here under a new id. AppendEntityConcatFieldStrings later
    ''' writes one concatfieldstring per entry, so the id on a field matches the id on its
    ''' string.
    ''' </summary>
    Private ReadOnly concatFieldStringDict As New Dictionary(Of Integer, IEnumerable(Of IConcatFieldStringElement))

    ''' <summary>Returns the manifest XML.</summary>
    Public Function GetManifextXml() As String

        concatFieldStringDict.Clear()

        ' Builds the whole manifest in memory, then serializes it. The order of the Append
        ' calls fixes the order of the children under the root: information, enumfieldlists,
        ' entities, then mainformtoolbaritems.
        Dim xmlDoc As New XmlDocument
        Dim manifestElement As XmlElement = xmlDoc.CreateElement("manifest")
        manifestElement.SetAttribute("id", Manifest.Id.ToString)
        manifestElement.SetAttribute("schemeversion", Manifest.SchemeVersion.ToString)
        xmlDoc.AppendChild(manifestElement)

        AppendInfo(xmlDoc, manifestElement)
        AppendEnumLists(xmlDoc, manifestElement)
        AppendEntities(xmlDoc, manifestElement)
        AppendMainFormToolbarItems(xmlDoc, manifestElement)

        ' Saving through a StringWriter produces text with an XML declaration naming utf-16,
        ' because that is the StringWriter's encoding. The returned string carries that
        ' declaration even if it is later written out in another encoding.
        Using writer As New StringWriter()
            xmlDoc.Save(writer)
            Return writer.ToString()
        End Using

    End Function

    ''' <summary>Generates and appends the Information related XML elements to XML</summary>
    Private Sub AppendInfo(xmlDoc As XmlDocument, manifestElement As XmlElement)

        ' Writes one information element that holds all four values as attributes.
        Dim infoElement As XmlElement = xmlDoc.CreateElement("information")
        infoElement.SetAttribute("Name".ToLower, Manifest.Info.Name)
        infoElement.SetAttribute("Description".ToLower, Manifest.Info.Description)
        infoElement.SetAttribute("Administrator".ToLower, Manifest.Info.Administrator)
        ' The Boolean is lowercased so the attribute reads "true" or "false" rather than
        ' "True" or "False".
        infoElement.SetAttribute("AllowDatabaseOverwrite".ToLowerInvariant, Manifest.Info.AllowDatabaseOverwrite.ToString.ToLowerInvariant)
        manifestElement.AppendChild(infoElement)

    End Sub

    ''' <summary>Generates and appends the EnumFieldList related XML elements to XML.</summary>
    Private Sub AppendEnumLists(xmlDoc As XmlDocument, manifestElement As XmlElement)

        ' The enumfieldlists wrapper is appended even when there are no lists, so the element
        ' is always present.
        Dim enumFieldListsElement As XmlElement = xmlDoc.CreateElement("enumfieldlists")

        ' Lists are written sorted by Id, and their items sorted by Key. The output therefore
        ' does not depend on the order the editor holds them in: lists with ids 3 and 1 come
        ' out as 1 then 3.
        For Each editor As EnumFieldListEditor In Manifest.EnumFieldListsMutable.OrderBy(Function(x) x.Id)

            Dim enumFieldListElement As XmlElement = xmlDoc.CreateElement("list")
            enumFieldListElement.SetAttribute("Id".ToLowerInvariant, editor.Id.ToString)
            enumFieldListElement.SetAttribute("Name".ToLower, editor.Name)
            enumFieldListElement.SetAttribute("DatabaseTable".ToLower, editor.DatabaseTable)

            For Each fieldItem In editor.Items.OrderBy(Function(x) x.Key)
                Dim itemElement As XmlElement = xmlDoc.CreateElement("item")
                itemElement.SetAttribute("Key".ToLower, fieldItem.Key.ToString)
                itemElement.SetAttribute("Value".ToLower, fieldItem.Value)
                enumFieldListElement.AppendChild(itemElement)
            Next

            enumFieldListsElement.AppendChild(enumFieldListElement)
        Next

        manifestElement.AppendChild(enumFieldListsElement)

    End Sub

    ''' <summary>
    ''' Wraps exactly one entity element, built from the single entity definition the manifest
    ''' editor holds.
    ''' </summary>
    Private Sub AppendEntities(xmlDoc As XmlDocument, manifestElement As XmlElement)

        Dim entitiesElement As XmlElement = xmlDoc.CreateElement("entities")
        AppendEntity(xmlDoc, entitiesElement)
        manifestElement.AppendChild(entitiesElement)

    End Sub

    ''' <summary>
    ''' Writes the entity's identifying attributes, then its sections. AppendEntityFields must
    ''' run before AppendEntityConcatFieldStrings. The concat string section only writes what
    ''' concat fields stored in concatFieldStringDict while they were being written, so with the
    ''' calls swapped the concatfieldstrings element would come out empty.
    ''' </summary>
    Private Sub AppendEntity(xmlDoc As XmlDocument, entitiesElement As XmlElement)

        Dim entityElement As XmlElement = xmlDoc.CreateElement("entity")
        entityElement.SetAttribute("Name".ToLower, Manifest.EntityDefinition.Name)
        entityElement.SetAttribute("NamePlural".ToLower, Manifest.EntityDefinition.NamePlural)
        entityElement.SetAttribute("DatabaseTable".ToLower, Manifest.EntityDefinition.DatabaseTable)
        ' The display name is given by a field id, which refers to one of the field elements
        ' written by AppendEntityFields.
        entityElement.SetAttribute("DisplayNameFieldId".ToLowerInvariant, Manifest.EntityDefinition.DisplayNameFieldId.ToString)

        AppendEntityCategories(xmlDoc, entityElement)
        AppendEntityFields(xmlDoc, entityElement)
        AppendEntityDefaultColumns(xmlDoc, entityElement)
        AppendEntityActions(xmlDoc, entityElement)
        AppendEntityConcatFieldStrings(xmlDoc, entityElement)
        AppendEntitySummaryControls(xmlDoc, entityElement)

        entitiesElement.AppendChild(entityElement)

    End Sub

    ''' <summary>
    ''' Categories are sorted by Id, not by their Order value. Order is carried as an attribute
    ''' for the reader to arrange them.
    ''' </summary>
    Private Sub AppendEntityCategories(xmlDoc As XmlDocument, entityElement As XmlElement)

        Dim categoriesElement As XmlElement = xmlDoc.CreateElement("fieldcategories")

        For Each fieldCategory In Manifest.EntityDefinition.Categories.OrderBy(Function(x) x.Id)

            Dim categoryElement As XmlElement = xmlDoc.CreateElement("category")
            categoryElement.SetAttribute("Id".ToLowerInvariant, fieldCategory.Id)
            categoryElement.SetAttribute("Order".ToLower, fieldCategory.Order)
            categoryElement.SetAttribute("Name".ToLower, fieldCategory.Name)
            categoriesElement.AppendChild(categoryElement)

        Next

        entityElement.AppendChild(categoriesElement)

    End Sub

    ''' <summary>
    ''' Copies the fields with ToList so that sorting does not reorder the entity definition's
    ''' own collection, then sorts the copy with FieldDefinitionDeclareOrderComparer. This order
    ''' also decides the concat string ids, because each concat field takes the next id when it
    ''' is reached.
    ''' </summary>
    Private Sub AppendEntityFields(xmlDoc As XmlDocument, entityElement As XmlElement)

        Dim fieldsElement As XmlElement = xmlDoc.CreateElement("fields")

        Dim sortedFields = Manifest.EntityDefinition.Fields.ToList()
        sortedFields.Sort(New FieldDefinitionDeclareOrderComparer())

        For Each fieldDef In sortedFields
            ' Looks up the writer method for the field's exact runtime type and calls it at
            ' once with the field and the document. The returned element is complete, with the
            ' base attributes already set.
            Dim fieldElement As XmlElement = SwitchFieldDefinitionToXml(fieldDef.GetType(), Me)(fieldDef, xmlDoc)
            fieldsElement.AppendChild(fieldElement)
        Next

        entityElement.AppendChild(fieldsElement)

    End Sub
    ''' <summary>
    ''' Maps a field editor type to the method that serializes it, bound to the given writer
    ''' instance. Matching uses Type equality, so only the exact listed classes match. A
    ''' subclass or any other type reaches Case Else and throws
    ''' SelectCaseNotImplementedException, which stops the whole manifest write. A new field
    ''' type needs both a Case here and a writer method.
    ''' </summary>
    Public Function SwitchFieldDefinitionToXml(fieldType As Type, [this] As ManifestWriter) As Func(Of IBaseFieldDefinition, XmlDocument, XmlElement)
        Select Case fieldType
            Case GetType(AgeFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_AgeField
            Case GetType(AnniversaryFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_AnniversaryField
            Case GetType(BooleanFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_BooleanField
            Case GetType(ColorFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_ColorField
            Case GetType(ConcatFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_ConcatField
            Case GetType(DateFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_DateField
            Case GetType(TimeFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_TimeField
            Case GetType(DoubleFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_DoubleField
            Case GetType(EnumFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_EnumField
            Case GetType(IdFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_IdField
            Case GetType(IntegerFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_IntegerField
            Case GetType(ModifiedFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_ModifiedField
            Case GetType(PictureFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_PictureField
            Case GetType(StringFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_StringField
            Case GetType(TextFieldDefinitionEditor) : Return AddressOf [this].AppendEntityFields_TextField
            Case Else : Throw New SelectCaseNotImplementedException($"Field type not implemented '{fieldType.Name}'")
        End Select
    End Function

    ''' <summary>
    ''' Every type-specific writer follows the same pattern. It casts to its editor, lets
    ''' SetBaseFieldAttributes create the element with the shared attributes, then adds its own.
    ''' The cast cannot fail for fields routed here by SwitchFieldDefinitionToXml, which chose
    ''' the method by that exact type.
    ''' </summary>
    Private Function AppendEntityFields_AgeField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim ageFieldEditor = DirectCast(field, AgeFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "AgeFieldDefinition")

        ' The source field id is always written.
        fieldElement.SetAttribute("AgeSourceFieldId".ToLowerInvariant, ageFieldEditor.AgeSourceFieldId.ToString)
        ' The end field id is written only when an end field definition is set; otherwise the
        ' attribute is left out entirely.
        If ageFieldEditor.AgeEndFieldDefinition IsNot Nothing Then fieldElement.SetAttribute("AgeEndFieldId".ToLowerInvariant, ageFieldEditor.AgeEndFieldId.ToString)

        Return fieldElement

    End Function

    Private Function AppendEntityFields_AnniversaryField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim anniversaryFieldEditor = DirectCast(field, AnniversaryFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "AnniversaryFieldDefinition")

        ' The anniversary source field id is always written, and no other type-specific
        ' attribute is added.
        fieldElement.SetAttribute("AnniversarySourceFieldId".ToLowerInvariant, anniversaryFieldEditor.AnniversarySourceFieldId.ToString)

        Return fieldElement

    End Function

    Private Function AppendEntityFields_BooleanField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim booleanFieldEditor = DirectCast(field, BooleanFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "BooleanFieldDefinition")

        ' Only a True default produces the attribute. A False default leaves defaultvalue out
        ' of the element.
        If booleanFieldEditor.DefaultValue Then fieldElement.SetAttribute("DefaultValue".ToLowerInvariant, booleanFieldEditor.DefaultValue.ToString().ToLowerInvariant)

        Return fieldElement

    End Function

    Private Function AppendEntityFields_ColorField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim colorFieldEditor = DirectCast(field, ColorFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "ColorFieldDefinition")

        ' ToArgb packs alpha, red, green and blue into one signed Int32, so fully opaque
        ' colors come out negative; opaque white, for example, is written as -1. Unlike most
        ' defaults, this attribute is always present.
        fieldElement.SetAttribute("DefaultValue".ToLowerInvariant, colorFieldEditor.DefaultValue.ToArgb.ToString)

        Return fieldElement

    End Function

    Private Function AppendEntityFields_ConcatField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim concatFieldEditor = DirectCast(field, ConcatFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "ConcatFieldDefinition")

        ' Ids are handed out as the dictionary count plus one. Within one run the first concat
        ' field gets 1, the second 2, and so on in sorted field order. The element list is
        ' only stored here; its pieces reach the XML when AppendEntityConcatFieldStrings runs.
        Dim concatFieldStringId = concatFieldStringDict.Count() + 1
        concatFieldStringDict.Add(concatFieldStringId, concatFieldEditor.ConcatStringElements)
        fieldElement.SetAttribute("ConcatFieldStringId".ToLowerInvariant, concatFieldStringId.ToString)

        Return fieldElement

    End Function

    Private Function AppendEntityFields_DateField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim dateFieldEditor = DirectCast(field, DateFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "DateFieldDefinition")

        ' DateTime.MinValue counts as no default and is omitted. The "s" sortable pattern
        ' writes year-month-day, a literal T, then hours:minutes:seconds, with no time zone or
        ' fractional seconds, whatever the current culture.
        If dateFieldEditor.DefaultValue <> DateTime.MinValue Then
            ' Invariant/ISO 8601 "s" format
            fieldElement.SetAttribute("DefaultValue".ToLowerInvariant,
                                  dateFieldEditor.DefaultValue.ToString("s"))
        End If


        Return fieldElement

    End Function

    Private Function AppendEntityFields_TimeField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim timeFieldEditor = DirectCast(field, TimeFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "TimeFieldDefinition")

        ' New TimeOnly() is midnight, so a default of exactly 00:00:00 cannot be told apart
        ' from no default and is left out. HH is the 24-hour clock: a default of 9:05 PM is
        ' written as 21:05:00.
        If timeFieldEditor.DefaultValue <> New TimeOnly() Then
            ' HH:mm:ss Format
            fieldElement.SetAttribute("DefaultValue".ToLowerInvariant,
                                  timeFieldEditor.DefaultValue.ToString("HH:mm:ss"))
        End If

        Return fieldElement

    End Function

    Private Function AppendEntityFields_DoubleField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim doubleFieldEditor = DirectCast(field, DoubleFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "DoubleFieldDefinition")

        ' Comparing a Double with Nothing compares it with 0, so a default of 0 is never
        ' written. Min and Max are left out when they equal the type's extreme values.
        ' Invariant culture keeps the decimal separator a period, so 2.5 is written as "2.5"
        ' under any regional setting.
        If doubleFieldEditor.DefaultValue <> Nothing Then fieldElement.SetAttribute("DefaultValue".ToLowerInvariant, doubleFieldEditor.DefaultValue.ToString(Globalization.CultureInfo.InvariantCulture))
        If doubleFieldEditor.Min <> Double.MinValue Then fieldElement.SetAttribute("Min".ToLowerInvariant, doubleFieldEditor.Min.ToString(Globalization.CultureInfo.InvariantCulture))
        If doubleFieldEditor.Max <> Double.MaxValue Then fieldElement.SetAttribute("Max".ToLowerInvariant, doubleFieldEditor.Max.ToString(Globalization.CultureInfo.InvariantCulture))

        Return fieldElement

    End Function

    Private Function AppendEntityFields_EnumField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim enumFieldEditor = DirectCast(field, EnumFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "EnumFieldDefinition")

        fieldElement.SetAttribute("DefaultValueKey".ToLowerInvariant, enumFieldEditor.DefaultValueKey.ToString)
        ' The enum field must have an EnumList set; reading Id from a Nothing list throws and
        ' stops the write. The id ties the field to a list element written by AppendEnumLists.
        fieldElement.SetAttribute("EnumListId".ToLowerInvariant, enumFieldEditor.EnumList.Id.ToString)

        Return fieldElement

    End Function

    ''' <summary>
    ''' Id fields carry only the shared base attributes.
    ''' </summary>
    Private Function AppendEntityFields_IdField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim idFieldEditor = DirectCast(field, IdFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "IdFieldDefinition")

        Return fieldElement

    End Function

    Private Function AppendEntityFields_IntegerField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim integerFieldEditor = DirectCast(field, IntegerFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "IntegerFieldDefinition")

        ' As with doubles, comparing with Nothing means a default of 0 is left out. Min and
        ' Max are written only when they differ from Integer.MinValue and Integer.MaxValue, so
        ' a range of 1 to 100 writes min="1" and max="100".
        If integerFieldEditor.DefaultValue <> Nothing Then fieldElement.SetAttribute("DefaultValue".ToLowerInvariant, integerFieldEditor.DefaultValue.ToString)
        If integerFieldEditor.Min <> Integer.MinValue Then fieldElement.SetAttribute("Min".ToLowerInvariant, integerFieldEditor.Min.ToString)
        If integerFieldEditor.Max <> Integer.MaxValue Then fieldElement.SetAttribute("Max".ToLowerInvariant, integerFieldEditor.Max.ToString)

        Return fieldElement

    End Function

    ''' <summary>
    ''' Modified fields carry only the shared base attributes.
    ''' </summary>
    Private Function AppendEntityFields_ModifiedField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim modifiedFieldEditor = DirectCast(field, ModifiedFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "ModifiedFieldDefinition")

        Return fieldElement

    End Function

    Private Function AppendEntityFields_PictureField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim pictureFieldEditor = DirectCast(field, PictureFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "PictureFieldDefinition")

        ' All three picture attributes are always written. AutoResize is lowercased to "true"
        ' or "false".
        fieldElement.SetAttribute("MaximumHeight".ToLowerInvariant, pictureFieldEditor.MaximumHeight.ToString)
        fieldElement.SetAttribute("MaximumWidth".ToLowerInvariant, pictureFieldEditor.MaximumWidth.ToString)
        fieldElement.SetAttribute("AutoResize".ToLowerInvariant, pictureFieldEditor.AutoResize.ToString.ToLowerInvariant)

        Return fieldElement

    End Function

    Private Function AppendEntityFields_StringField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim stringFieldEditor = DirectCast(field, StringFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "StringFieldDefinition")

        ' A default text that is empty or only whitespace is left out. MaxLenght is always
        ' written, under the attribute name maxlenght.
        If Not String.IsNullOrWhiteSpace(stringFieldEditor.DefaultText) Then fieldElement.SetAttribute("DefaultText".ToLowerInvariant, stringFieldEditor.DefaultText)
        fieldElement.SetAttribute("MaxLenght".ToLowerInvariant, stringFieldEditor.MaxLenght.ToString)

        Return fieldElement

    End Function

    Private Function AppendEntityFields_TextField(field As IBaseFieldDefinition, xmlDoc As XmlDocument) As XmlElement

        Dim textFieldEditor = DirectCast(field, TextFieldDefinitionEditor)
        Dim fieldElement = SetBaseFieldAttributes(xmlDoc, field, "TextFieldDefinition")

        ' Blank default text is left out, while EditorHeight is always written.
        If Not String.IsNullOrWhiteSpace(textFieldEditor.DefaultText) Then fieldElement.SetAttribute("DefaultText".ToLowerInvariant, textFieldEditor.DefaultText)
        fieldElement.SetAttribute("EditorHeight".ToLowerInvariant, textFieldEditor.EditorHeight.ToString)

        Return fieldElement

    End Function

    ''' <summary>
    ''' Creates the field element, named after the lowercased type name (for instance
    ''' "agefielddefinition"), and sets the attributes every field type shares. The field must
    ''' have a Category; a Nothing category throws when its Id is read.
    ''' </summary>
    Private Function SetBaseFieldAttributes(xmlDoc As XmlDocument, field As IBaseFieldDefinition, fieldTypeName As String) As XmlElement

        Dim fieldElement As XmlElement = xmlDoc.CreateElement(fieldTypeName.ToLowerInvariant)
        fieldElement.SetAttribute("Id".ToLowerInvariant, field.Id.ToString)
        fieldElement.SetAttribute("Name".ToLowerInvariant, field.Name)
        fieldElement.SetAttribute("DatabaseColumn".ToLowerInvariant, field.DatabaseColumn)
        fieldElement.SetAttribute("categoryid".ToLowerInvariant, field.Category.Id.ToString)
        fieldElement.SetAttribute("Order".ToLowerInvariant, field.Order.ToString)
        fieldElement.SetAttribute("DefaultColumnWidth".ToLowerInvariant, field.DefaultColumnWidth.ToString)

        ' The header text attribute is added only when it has non-whitespace content.
        If Not String.IsNullOrWhiteSpace(field.EntityListHeaderText) Then fieldElement.SetAttribute("EntityListHeaderText".ToLowerInvariant, field.EntityListHeaderText)

        Return fieldElement

    End Function

    ''' <summary>
    ''' Writes the table settings as attributes, then one column element per entry. Columns
    ''' follow the collection's own order and are not sorted.
    ''' </summary>
    Private Sub AppendEntityDefaultColumns(xmlDoc As XmlDocument, entityElement As XmlElement)

        Dim defaultColumnsElement As XmlElement = xmlDoc.CreateElement("defaultcolumns")

        defaultColumnsElement.SetAttribute("SortColumnIndex".ToLowerInvariant, Manifest.EntityDefinition.DefaultColumnsEntityTable.SortColumnIndex.ToString)
        ' SortOrder is an enum and is written as its numeric value, not its name.
        defaultColumnsElement.SetAttribute("SortOrder".ToLowerInvariant, CInt(Manifest.EntityDefinition.DefaultColumnsEntityTable.SortOrder).ToString)
        defaultColumnsElement.SetAttribute("RowHeight".ToLowerInvariant, Manifest.EntityDefinition.DefaultColumnsEntityTable.RowHeight.ToString)

        For Each columnInfo In Manifest.EntityDefinition.DefaultColumnsEntityTable.Columns

            Dim columnElement As XmlElement = xmlDoc.CreateElement("column")
            ' The column's Id is written as its order attribute. The fieldid attribute links
            ' the column to a field written in the fields section.
            columnElement.SetAttribute("order", columnInfo.Id.ToString)
            columnElement.SetAttribute("fieldid", columnInfo.Field.Id.ToString)
            columnElement.SetAttribute("Width".ToLowerInvariant, columnInfo.Width.ToString)
            defaultColumnsElement.AppendChild(columnElement)

        Next

        entityElement.AppendChild(defaultColumnsElement)

    End Sub

    ''' <summary>
    ''' Actions are sorted by Id. Each gets a filename child holding text, then one argument
    ''' child whose children are the argument pieces in list order.
    ''' </summary>
    Private Sub AppendEntityActions(xmlDoc As XmlDocument, entityElement As XmlElement)

        Dim entityActionsElement As XmlElement = xmlDoc.CreateElement("entityactions")

        For Each actionDefinition As IEntityActionDefinition In Manifest.EntityDefinition.Actions.OrderBy(Function(x) x.Id)

            Dim entityActionElement As XmlElement = xmlDoc.CreateElement("entityaction")
            entityActionElement.SetAttribute("Id".ToLowerInvariant, actionDefinition.Id.ToString)
            entityActionElement.SetAttribute("Order".ToLowerInvariant, actionDefinition.Order.ToString)
            entityActionElement.SetAttribute("Name".ToLowerInvariant, actionDefinition.Name)
            entityActionElement.SetAttribute("AskConfirmation".ToLowerInvariant, actionDefinition.AskConfirmation.ToString.ToLowerInvariant)

            Dim fileNameElement As XmlElement = xmlDoc.CreateElement("filename")
            ' InnerText stores the file name as text, so characters such as < and & are
            ' escaped on save rather than read as markup.
            fileNameElement.InnerText = actionDefinition.Filename
            entityActionElement.AppendChild(fileNameElement)

            ' The argument element is appended even when the argument list is empty.
            Dim actionArgumentsElement As XmlElement = xmlDoc.CreateElement("argument")

            For Each actionElement In actionDefinition.ArgumentList

                ' The cast to Object lets GetType return the exact runtime class. Case
                ' compares types for equality, so any class other than the two listed, even a
                ' derived one, throws NotImplementedException and aborts the whole write.
                Select Case actionElement.GetType

                    Case GetType(StaticActionElementEditor)

                        Dim staticActionEditor = DirectCast(actionElement, StaticActionElementEditor)
                        Dim actionElementElement As XmlElement = xmlDoc.CreateElement("staticaction")
                        actionElementElement.SetAttribute("Order".ToLowerInvariant, actionElement.Order.ToString)
                        actionElementElement.InnerText = staticActionEditor.Text
                        actionArgumentsElement.AppendChild(actionElementElement)

                    Case GetType(FieldActionElementEditor)

                        Dim fieldActionEditor = DirectCast(actionElement, FieldActionElementEditor)
                        Dim actionElementElement As XmlElement = xmlDoc.CreateElement("fieldaction")
                        actionElementElement.SetAttribute("Order".ToLowerInvariant, actionElement.Order.ToString)
                        ' A field piece refers to its field by id. Prefix and Postfix are
                        ' always set as attributes, whether or not they hold text.
                        actionElementElement.SetAttribute("id", fieldActionEditor.Field.Id.ToString)
                        actionElementElement.SetAttribute("Prefix".ToLowerInvariant, fieldActionEditor.Prefix)
                        actionElementElement.SetAttribute("Postfix".ToLowerInvariant, fieldActionEditor.Postfix)
                        actionArgumentsElement.AppendChild(actionElementElement)

                    Case Else
                        Throw New NotImplementedException()

                End Select

            Next
            entityActionElement.AppendChild(actionArgumentsElement)

            entityActionsElement.AppendChild(entityActionElement)

        Next

        entityElement.AppendChild(entityActionsElement)

    End Sub

    ''' <summary>
    ''' Writes the element lists stored in concatFieldStringDict while fields were written, each
    ''' under the id its concat field recorded. Called before AppendEntityFields, this would
    ''' write only an empty wrapper.
    ''' </summary>
    Private Sub AppendEntityConcatFieldStrings(xmlDoc As XmlDocument, entityElement As XmlElement)

        Dim concatFieldStringsElement As XmlElement = xmlDoc.CreateElement("concatfieldstrings")

        For Each dictEntry In concatFieldStringDict

            Dim concatFieldStringElement As XmlElement = xmlDoc.CreateElement("concatfieldstring")
            concatFieldStringElement.SetAttribute("id", dictEntry.Key.ToString)

            ' Pieces are written in the order the stored list enumerates them. Their Order
            ' values go out as attributes for the reader.
            For Each concatFieldStringElementEditor In dictEntry.Value

                Dim concatFieldStringInnerElement As XmlElement

                ' Uses the same exact-type dispatch as the action arguments. Static text
                ' becomes statictext with its text as element content. A field reference
                ' becomes fieldtext carrying id, prefix and postfix. Any other type throws.
                Select Case concatFieldStringElementEditor.GetType()

                    Case GetType(ConcatFieldString.ConcatFieldStringStaticEditor)

                        Dim staticEditor = CType(concatFieldStringElementEditor, ConcatFieldString.ConcatFieldStringStaticEditor)
                        concatFieldStringInnerElement = xmlDoc.CreateElement("statictext")
                        concatFieldStringInnerElement.SetAttribute("Order".ToLowerInvariant, staticEditor.Order.ToString)
                        concatFieldStringInnerElement.InnerText = staticEditor.Text

                    Case GetType(ConcatFieldString.ConcatFieldStringFieldEditor)

                        Dim fieldEditor = CType(concatFieldStringElementEditor, ConcatFieldString.ConcatFieldStringFieldEditor)
                        concatFieldStringInnerElement = xmlDoc.CreateElement("fieldtext")
                        concatFieldStringInnerElement.SetAttribute("Order".ToLowerInvariant, fieldEditor.Order.ToString)
                        concatFieldStringInnerElement.SetAttribute("id", fieldEditor.Field.Id.ToString)
                        concatFieldStringInnerElement.SetAttribute("Prefix".ToLowerInvariant, fieldEditor.Prefix)
                        concatFieldStringInnerElement.SetAttribute("Postfix".ToLowerInvariant, fieldEditor.Postfix)

                    Case Else
                        Throw New NotImplementedException()

                End Select

                concatFieldStringElement.AppendChild(concatFieldStringInnerElement)

            Next

            concatFieldStringsElement.AppendChild(concatFieldStringElement)

        Next

        entityElement.AppendChild(concatFieldStringsElement)

    End Sub

    ''' <summary>
    ''' Summary tab controls are sorted by Id, and each contains its tabs in list order.
    ''' </summary>
    Private Sub AppendEntitySummaryControls(xmlDoc As XmlDocument, entityElement As XmlElement)

        Dim summaryControlsElement As XmlElement = xmlDoc.CreateElement("summarycontrols")

        For Each summaryControl In Manifest.EntityDefinition.SummaryControls.OrderBy(Function(x) x.Id)

            ' Each control becomes one summarytabcontrol element with its id and order; its
            ' tabs become its children.
            Dim summaryTabControlElement As XmlElement = xmlDoc.CreateElement("summarytabcontrol")
            summaryTabControlElement.SetAttribute("Id".ToLowerInvariant, summaryControl.Id.ToString)
            summaryTabControlElement.SetAttribute("Order".ToLowerInvariant, summaryControl.Order.ToString)

            For Each summaryTab In summaryControl.SummaryTabList

                Dim summaryTabElement As XmlElement

                ' Dispatches on the exact runtime type. Each tab kind writes id and order,
                ' plus the id of what it shows: a category, a picture field or a text field. A
                ' tags tab has no such reference. Element names are lowercased, for example
                ' "fieldcategorysummarytab". Other types throw NotImplementedException.
                Select Case summaryTab.GetType

                    Case GetType(FieldCategorySummaryTabEditor)

                        Dim categoryTab = CType(summaryTab, FieldCategorySummaryTabEditor)
                        summaryTabElement = xmlDoc.CreateElement("FieldCategorySummaryTab".ToLowerInvariant)
                        summaryTabElement.SetAttribute("Id".ToLowerInvariant, categoryTab.Id.ToString)
                        summaryTabElement.SetAttribute("Order".ToLowerInvariant, categoryTab.Order.ToString)
                        summaryTabElement.SetAttribute("fieldcategoryid".ToLowerInvariant, categoryTab.FieldCategory.Id.ToString)

                    Case GetType(PictureFieldSummaryTabEditor)

                        Dim pictureTab = CType(summaryTab, PictureFieldSummaryTabEditor)
                        summaryTabElement = xmlDoc.CreateElement("PictureFieldSummaryTab".ToLowerInvariant)
                        summaryTabElement.SetAttribute("Id".ToLowerInvariant, pictureTab.Id.ToString)
                        summaryTabElement.SetAttribute("Order".ToLowerInvariant, pictureTab.Order.ToString)
                        summaryTabElement.SetAttribute("picturefieldid".ToLowerInvariant, pictureTab.PictureField.Id.ToString)

                    Case GetType(TextFieldSummaryTabEditor)

                        Dim textTab = CType(summaryTab, TextFieldSummaryTabEditor)
                        summaryTabElement = xmlDoc.CreateElement("TextFieldSummaryTab".ToLowerInvariant)
                        summaryTabElement.SetAttribute("Id".ToLowerInvariant, textTab.Id.ToString)
                        summaryTabElement.SetAttribute("Order".ToLowerInvariant, textTab.Order.ToString)
                        summaryTabElement.SetAttribute("textfieldid".ToLowerInvariant, textTab.TextField.Id.ToString)


                    Case GetType(TagsSummaryTabEditor)

                        Dim tagsTab = CType(summaryTab, TagsSummaryTabEditor)
                        summaryTabElement = xmlDoc.CreateElement("TagsSummaryTab".ToLowerInvariant)
                        summaryTabElement.SetAttribute("Id".ToLowerInvariant, tagsTab.Id.ToString)
                        summaryTabElement.SetAttribute("Order".ToLowerInvariant, tagsTab.Order.ToString)

                    Case Else
                        Throw New NotImplementedException()

                End Select

                ' Every branch that does not throw assigns summaryTabElement, so the element
                ' appended here is always the one just built.
                summaryTabControlElement.AppendChild(summaryTabElement)

            Next

            summaryControlsElement.AppendChild(summaryTabControlElement)

        Next

        entityElement.AppendChild(summaryControlsElement)

    End Sub

    ''' <summary>
    ''' Receives the manifest root from GetManifextXml, so mainformtoolbaritems sits beside
    ''' entities under the root rather than inside the entity.
    ''' </summary>
    Private Sub AppendMainFormToolbarItems(xmlDoc As XmlDocument, entityElement As XmlElement)

        Dim mainFormToolbarItems As XmlElement = xmlDoc.CreateElement("mainformtoolbaritems")

        ' Toolbars are sorted by Id, and the items within each toolbar follow list order.
        For Each toolbarControl In Manifest.MainFormToolbarItems.OrderBy(Function(x) x.Id)

            Dim toolbarElement As XmlElement = xmlDoc.CreateElement("mainformtoolbar")
            toolbarElement.SetAttribute("Id".ToLowerInvariant, toolbarControl.Id.ToString)
            toolbarElement.SetAttribute("Order".ToLowerInvariant, toolbarControl.Order.ToString)
            toolbarElement.SetAttribute("Name".ToLowerInvariant, toolbarControl.Name.ToString)

            For Each toolbarItem In toolbarControl.ToolbarItemList

                ' The element name comes from the item's runtime class name, lowercased with
                ' every "editor" removed. ActionSelectionDirectToolbarItemDefinitionEditor
                ' becomes actionselectiondirecttoolbaritemdefinition, so renaming an item
                ' class changes the XML.
                Dim toolbarItemElement As XmlElement = xmlDoc.CreateElement(toolbarItem.GetType.Name.ToLowerInvariant.Replace("editor", ""))
                toolbarItemElement.SetAttribute("Id".ToLowerInvariant, toolbarItem.Id.ToString)
                toolbarItemElement.SetAttribute("Order".ToLowerInvariant, toolbarItem.Order.ToString)

                ' The custom name and tooltip are written only when they have non-whitespace
                ' content.
                If Not String.IsNullOrWhiteSpace(toolbarItem.CustomName) Then toolbarItemElement.SetAttribute("CustomName".ToLowerInvariant, toolbarItem.CustomName)
                If Not String.IsNullOrWhiteSpace(toolbarItem.CustomToolTip) Then toolbarItemElement.SetAttribute("CustomToolTip".ToLowerInvariant, toolbarItem.CustomToolTip)

                ' Adds the type-specific attributes. There is no Case Else here, so an item of
                ' an unlisted type is still written, with only id, order and any custom name
                ' and tooltip.
                Select Case toolbarItem.GetType

                    Case GetType(ActionSelectionDirectToolbarItemDefinitionEditor)

                        Dim actionToolbarItemDefinitionEditor = CType(toolbarItem, ActionSelectionDirectToolbarItemDefinitionEditor)
                        ' The item refers to an entity action by that action's id.
                        toolbarItemElement.SetAttribute("actionid".ToLowerInvariant, actionToolbarItemDefinitionEditor.Action.Id.ToString)

                    Case GetType(ExportFilterDirectToolbarItemDefinitionEditor)

                        Dim exportFilterItem = CType(toolbarItem, ExportFilterDirectToolbarItemDefinitionEditor)
                        toolbarItemElement.SetAttribute("PluginName".ToLowerInvariant, exportFilterItem.PluginName)
                        ' PresetId is written only when it is greater than 0; 0 or a negative
                        ' value leaves it out. The three export and print cases below follow
                        ' the same rule.
                        If exportFilterItem.PresetId > 0 Then toolbarItemElement.SetAttribute("PresetId".ToLowerInvariant, exportFilterItem.PresetId.ToString)

                    Case GetType(ExportSelectionDirectToolbarItemDefinitionEditor)

                        Dim exportSelectionItem = CType(toolbarItem, ExportSelectionDirectToolbarItemDefinitionEditor)
                        toolbarItemElement.SetAttribute("PluginName".ToLowerInvariant, exportSelectionItem.PluginName)
                        If exportSelectionItem.PresetId > 0 Then toolbarItemElement.SetAttribute("PresetId".ToLowerInvariant, exportSelectionItem.PresetId.ToString)

                    Case GetType(PrintFilterDirectToolbarItemDefinitionEditor)

                        Dim printFilterItem = CType(toolbarItem, PrintFilterDirectToolbarItemDefinitionEditor)
                        toolbarItemElement.SetAttribute("PluginName".ToLowerInvariant, printFilterItem.PluginName)
                        If printFilterItem.PresetId > 0 Then toolbarItemElement.SetAttribute("PresetId".ToLowerInvariant, printFilterItem.PresetId.ToString)

                    Case GetType(PrintSelectionDirectToolbarItemDefinitionEditor)

                        Dim printSelectionItem = CType(toolbarItem, PrintSelectionDirectToolbarItemDefinitionEditor)
                        toolbarItemElement.SetAttribute("PluginName".ToLowerInvariant, printSelectionItem.PluginName)
                        If printSelectionItem.PresetId > 0 Then toolbarItemElement.SetAttribute("PresetId".ToLowerInvariant, printSelectionItem.PresetId.ToString)

                End Select

                ' Each item element, with or without type-specific attributes, is appended in
                ' the toolbar's list order.
                toolbarElement.AppendChild(toolbarItemElement)


            Next

            mainFormToolbarItems.AppendChild(toolbarElement)

        Next

        entityElement.AppendChild(mainFormToolbarItems)

    End Sub

End Class
