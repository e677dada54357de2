Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Loader.Entity
Imports Xunit

''' <summary>
''' Builds the record type of a small manifest with one field of every type, the way the manifest
''' loader (LanviRio.Loader.Manifest) and EntityManifest.GetNewEntity do, and sets and reads every field through the
''' properties the importer and the action loader find with EntityPropertiesHelper.
''' </summary>
Public Class DomainTests

    ''' <summary>
    ''' One field definition of each kind, ids 1 to 15, tied together by ids: field 12 takes default
    ''' key 1 from list 1, field 13 puts "Mr " before field 3, field 14 reads field 5, and field 15
    ''' reads field 7, whose column is "birthday".
    ''' </summary>
    Private Const EntityXml As String =
        "<entity name=""Contact"" nameplural=""Contacts"" databasetable=""tbl_contacts"" displaynamefieldid=""3"">" &
        "<category id=""1"" name=""General"" order=""1""/>" &
        "<list id=""1"" name=""Status"" databasetable=""tbl_status""><item key=""1"" value=""Active""/><item key=""2"" value=""Former""/></list>" &
        "<concatfieldstring id=""1""><fieldtext order=""1"" id=""3"" prefix=""Mr "" postfix=""""/></concatfieldstring>" &
        "<fields>" &
        "<idfielddefinition id=""1"" name=""Id"" databasecolumn=""id"" order=""1"" categoryid=""1"" defaultcolumnwidth=""50""/>" &
        "<modifiedfielddefinition id=""2"" name=""Modified"" databasecolumn=""modified"" order=""2"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<stringfielddefinition id=""3"" name=""Name"" databasecolumn=""name"" order=""3"" categoryid=""1"" defaultcolumnwidth=""90"" defaulttext=""Nobody"" maxlenght=""50""/>" &
        "<textfielddefinition id=""4"" name=""Notes"" databasecolumn=""notes"" order=""4"" categoryid=""1"" defaultcolumnwidth=""90"" defaulttext=""none"" editorheight=""80""/>" &
        "<integerfielddefinition id=""5"" name=""Born"" databasecolumn=""born"" order=""5"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvalue=""1980""/>" &
        "<doublefielddefinition id=""6"" name=""Weight"" databasecolumn=""weight"" order=""6"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvalue=""2.5""/>" &
        "<datefielddefinition id=""7"" name=""Birthday"" databasecolumn=""birthday"" order=""7"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<timefielddefinition id=""8"" name=""Alarm"" databasecolumn=""alarm"" order=""8"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvalue=""08:30:00""/>" &
        "<colorfielddefinition id=""9"" name=""Colour"" databasecolumn=""colour"" order=""9"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvalue=""-65536""/>" &
        "<booleanfielddefinition id=""10"" name=""Active"" databasecolumn=""active"" order=""10"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvalue=""true""/>" &
        "<picturefielddefinition id=""11"" name=""Photo"" databasecolumn=""photo"" order=""11"" categoryid=""1"" defaultcolumnwidth=""90"" autoresize=""false"" maximumwidth=""64"" maximumheight=""64""/>" &
        "<enumfielddefinition id=""12"" name=""Status"" databasecolumn=""status"" order=""12"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvaluekey=""1"" enumlistid=""1""/>" &
        "<concatfielddefinition id=""13"" name=""Label"" databasecolumn=""label"" order=""13"" categoryid=""1"" defaultcolumnwidth=""90"" concatfieldstringid=""1""/>" &
        "<agefielddefinition id=""14"" name=""Age"" databasecolumn=""age"" order=""14"" categoryid=""1"" defaultcolumnwidth=""90"" agesourcefieldid=""5""/>" &
        "<anniversaryfielddefinition id=""15"" name=""NextBirthday"" databasecolumn=""nextbirthday"" order=""15"" categoryid=""1"" defaultcolumnwidth=""90"" anniversarysourcefieldid=""7""/>" &
        "</fields></entity>"

    <Fact>
    Public Sub NewEntitySetsAndReadsEveryFieldType()
        ' The manifest must validate before GetNewEntity builds the record type. The helper's
        ' dictionary is keyed by field id, so 15 entries means one property per definition,
        ' including the calculated fields 13 to 15.
        Dim manifest As New TestManifest(EntityXml)
        Dim validation As New ValidationResult
        manifest.Validate(validation)
        Assert.True(validation.Valid)
        Dim ent As DynamicEntityBase = manifest.GetNewEntity()
        Dim props = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(ent.GetType())
        Assert.Equal(15, props.Count)

        ' Defaults from the definitions, set by the emitted constructor.
        Assert.Equal("Nobody", CStr(props(3).PropertyInfo.GetValue(ent)))
        Assert.Equal(2.5, CDbl(props(6).PropertyInfo.GetValue(ent)))
        ' The time default "08:30:00" comes back as a TimeOnly and is compared here through its
        ' TimeSpan.
        Assert.Equal(New TimeSpan(8, 30, 0), CType(props(8).PropertyInfo.GetValue(ent), TimeOnly).ToTimeSpan())
        ' Compared as ARGB because Color equality also compares the known-colour state and name. A
        ' colour built from the stored number would not equal Color.Red even when every channel
        ' matches.
        Assert.Equal(Color.Red.ToArgb(), CType(props(9).PropertyInfo.GetValue(ent), Color).ToArgb())
        ' Default key 1 of list 1 resolves to the item whose value is "Active".
        Assert.Equal("Active", CType(props(12).PropertyInfo.GetValue(ent), EnumFieldItem).Value)
        ' Defaults set by the constructor do not count as changes.
        Assert.False(ent.IsDirty)

        ' Keyed by field id; each value is in the type the property reads back, for example field
        ' 8 a TimeOnly and field 12 an EnumFieldItem.
        Dim values As New Dictionary(Of Integer, Object) From {
            {1, 7}, {2, New Date(2024, 5, 6, 7, 8, 9)}, {3, "Smith"}, {4, "line one"}, {5, 1975}, {6, 71.25},
            {7, New Date(1975, 2, 3)}, {8, New TimeOnly(New TimeSpan(17, 45, 0).Ticks)}, {9, Color.FromArgb(255, 1, 2, 3)},
            {10, False}, {11, New Bitmap(4, 3)}, {12, New EnumFieldItem(2, "Former")}, {13, "Mr Smith"}, {14, 49},
            {15, New Date(2025, 2, 3)}}
        For Each kv In values
            Dim changed As New List(Of String)
            ' Each round adds a new list and a new handler. Handlers from earlier rounds stay
            ' attached but fill their own lists, so each Contains checks only the events raised by
            ' its own SetValue.
            AddHandler ent.PropertyChanged, Sub(s, e) changed.Add(e.PropertyName)
            props(kv.Key).PropertyInfo.SetValue(ent, kv.Value)
            Assert.Equal(kv.Value, props(kv.Key).PropertyInfo.GetValue(ent))
            Assert.Contains(props(kv.Key).PropertyInfo.Name, changed)
        Next
        ' Setting values through the properties is what marks the entity dirty.
        Assert.True(ent.IsDirty)

        ' Identity and display members the DALs and the UI call.
        Assert.Equal(7, ent.GetId())
        Assert.Equal(New Date(2024, 5, 6, 7, 8, 9), ent.GetModifiedDate())
        Assert.Equal("Smith", ent.ToDisplayString())
        ' The attribute carries the source field's database column, not its id:
        ' anniversarysourcefieldid 7 resolves to "birthday".
        Assert.Equal("birthday", props(15).PropertyInfo.GetCustomAttribute(Of AnniversaryFieldAttribute)().AnniversarySourceFieldDatabaseColumn)
        ' After MarkNew the entity reports itself as new, and its modified date reads
        ' Date.MinValue even though field 2 was set above.
        ent.MarkNew()
        Assert.True(ent.IsNew())
        Assert.Equal(Date.MinValue, ent.GetModifiedDate())
    End Sub

    ''' <summary>
    ''' A DatabaseClosing handler that keeps the open database (the Editor's "pending changes" No)
    ''' stops File > New and File > Open: the open manifest and its session stay.
    ''' </summary>
    <Fact>
    Public Sub VetoedCloseKeepsTheOpenDatabase()
        TestDataDirectory.SetUp()
        ' A fresh folder per run, so neither database file exists beforehand.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "LanviRioDomainTests_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim first As String = IO.Path.Combine(dir, "first.dbx1"), second As String = IO.Path.Combine(dir, "second.dbx1")
        Dim controller As New Loader.Manifest.DatabaseController
        ' Runs the loading work inline on the test thread, so each create or open has finished
        ' before its call returns.
        AddHandler controller.ShowLoadingDialog, Sub(sender, work) work.Invoke()
        Dim template As UI.Templates.IManifestTemplate = New UI.Templates.ManifestTemplateFactory().GetTemplates(False).First(Function(t) t.GetType().Name = "AddressbookManifestTemplate")
        ' Created before any DatabaseClosing handler is attached, so nothing can veto this one.
        controller.CreateDatabase(first, New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(first)), template, Nothing)
        Assert.True(controller.ValidationResult.Valid)
        Dim opened As IManifest = controller.Manifest
        Dim veto As Boolean = True
        ' The handler reads the captured veto variable at every close, so setting it to False
        ' later lets the final close through.
        AddHandler controller.DatabaseClosing, Sub(sender, e) e.Cancel = veto

        ' When vetoed, creation stops before the file is written: Cancelled is set and second.dbx1
        ' does not exist.
        controller.CreateDatabase(second, New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(second)), template, Nothing)
        Assert.True(controller.Cancelled)
        Assert.False(IO.File.Exists(second))
        ' Opening is vetoed the same way, and the manifest instance from the first create stays.
        controller.OpenDatabase(first)
        Assert.True(controller.Cancelled)
        Assert.Same(opened, controller.Manifest)

        veto = False
        ' With the veto lifted, the close goes ahead.
        controller.CloseDatabase(True)
        ' Pooled SQLite connections and objects still awaiting finalization can keep first.dbx1
        ' open. They are released here so the recursive delete of the folder does not hit a locked
        ' file.
        Data.SQLite.SQLiteConnection.ClearAllPools()
        GCHelper.CollectAndWaitForPendingFinalizers()
        IO.Directory.Delete(dir, True)
    End Sub

End Class
