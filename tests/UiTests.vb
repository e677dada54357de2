Imports System.ComponentModel
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Summary
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Loader.Entity
Imports LanviRio.UI.Clipboard
Imports LanviRio.UI.EntityTable.EntityTable
Imports LanviRio.UI.SummaryTab
Imports Xunit

''' <summary>
''' The shared UI parts as the Viewer uses them, on entities of a small manifest: the entity list
''' (LanviRio.UI.EntityTable) loads, sorts on a header click, selects and reports a column width; the clipboard (LanviRio.UI.Clipboard)
''' copies the view and the details as HTML with the values; the summary (LanviRio.UI.SummaryTab) built from the
''' manifest's summary controls shows an entity, copies its page and clears.
''' </summary>
Public Class UiTests

    ''' <summary>
    ''' One category and six fields (ids 1 to 6). The default columns list every field except
    ''' Modified (id 2), so the list shows five columns. sortcolumnindex 1 picks the second column,
    ''' Name, and the test expects sortorder 0 to sort ascending. The summary control holds a tab
    ''' for category 1 and a tags tab. Colour, Active and the summary tab's values come from the
    ''' field defaults, because NewContacts sets only Id, Name and Born.
    ''' </summary>
    Private Const EntityXml As String =
        "<entity name=""Contact"" nameplural=""Contacts"" databasetable=""tbl_contacts"" displaynamefieldid=""3"">" &
        "<category id=""1"" name=""General"" order=""1""/>" &
        "<fields>" &
        "<idfielddefinition id=""1"" name=""Id"" databasecolumn=""id"" order=""1"" categoryid=""1"" defaultcolumnwidth=""50""/>" &
        "<modifiedfielddefinition id=""2"" name=""Modified"" databasecolumn=""modified"" order=""2"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<stringfielddefinition id=""3"" name=""Name"" databasecolumn=""name"" order=""3"" categoryid=""1"" defaultcolumnwidth=""90"" defaulttext="""" maxlenght=""50""/>" &
        "<integerfielddefinition id=""4"" name=""Born"" databasecolumn=""born"" order=""4"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvalue=""1980""/>" &
        "<colorfielddefinition id=""5"" name=""Colour"" databasecolumn=""colour"" order=""5"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvalue=""-65536""/>" &
        "<booleanfielddefinition id=""6"" name=""Active"" databasecolumn=""active"" order=""6"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvalue=""true""/>" &
        "</fields>" &
        "<defaultcolumns sortcolumnindex=""1"" sortorder=""0"" rowheight=""0""><column order=""1"" fieldid=""1"" width=""80""/><column order=""2"" fieldid=""3"" width=""80""/>" &
        "<column order=""3"" fieldid=""4"" width=""80""/><column order=""4"" fieldid=""5"" width=""80""/><column order=""5"" fieldid=""6"" width=""80""/></defaultcolumns>" &
        "<summarycontrol id=""1"" order=""1""><fieldcategorysummarytab id=""1"" order=""1"" fieldcategoryid=""1""/><tagssummarytab id=""2"" order=""2""/></summarycontrol>" &
        "</entity>"

    ''' <summary>
    ''' The properties are set by name through reflection on the entity's runtime type, since
    ''' GetNewEntity hands back only the DynamicEntityBase.
    ''' </summary>
    Private Shared Function NewContacts(manifest As TestManifest) As List(Of DynamicEntityBase)
        Dim result As New List(Of DynamicEntityBase)
        ' The list keeps this order, so contacts(1) is Adams (1990) and contacts(2) is Brown
        ' (1960); the tests rely on these indexes.
        For Each c In {("Smith", 1975), ("Adams", 1990), ("Brown", 1960)}
            Dim ent As DynamicEntityBase = manifest.GetNewEntity()
            ' Count is read before Add, so the Ids come out as 1, 2 and 3.
            ent.GetType().GetProperty("Id").SetValue(ent, result.Count + 1)
            ent.GetType().GetProperty("Name").SetValue(ent, c.Item1)
            ent.GetType().GetProperty("Born").SetValue(ent, c.Item2)
            result.Add(ent)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Calls Control's protected OnMouseDown or OnMouseUp directly with a single left-button event
    ''' at (x, y), so the table handles a click without a real mouse message.
    ''' </summary>
    Private Shared Sub Mouse(control As Control, method As String, x As Integer, y As Integer)
        GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' Cell 1 is the Name column. The names come in the order the rows are displayed, so the result
    ''' shows the current sort.
    ''' </summary>
    Private Shared Function Names(table As DynamicEntityTable) As String
        Return String.Join(",", From r As XPTable.Models.Row In table.TableModel.Rows Select CStr(r.Cells(1).Text))
    End Function

    <Fact>
    Public Sub EntityListLoadsSortsOnHeaderClickAndSelects()
        Dim manifest As New TestManifest(EntityXml)
        Dim contacts As List(Of DynamicEntityBase) = NewContacts(manifest)
        Using form As New Form With {.Width = 700, .Height = 400}
            Dim table As New DynamicEntityTable With {.Dock = DockStyle.Fill, .FullRowSelect = True, .MultiSelect = True}
            form.Controls.Add(table)
            form.Show()
            table.Manifest = manifest
            table.EntityType = manifest.EntityType
            table.ColumnFields = manifest.EntityDefinition.DefaultColumnsEntityTable
            table.LoadColumns()
            table.Entities = contacts
            table.ExternalTotalCount = contacts.Count
            table.LoadEntities()
            Application.DoEvents()

            ' Columns Id, Name, Born, Colour, Active. The rows are sorted by the configured sort
            ' (Name ascending), which shows on the Name header.
            Assert.Equal(5, table.ColumnModel.Columns.Count)
            ' Sorted ascending by the configured Name column, which gives Adams, Brown, Smith.
            Assert.Equal("Adams,Brown,Smith", Names(table))
            Assert.Equal(1, table.SortingColumn)
            Assert.Equal(SortOrder.Ascending, table.ColumnModel.Columns(1).SortOrder)

            ' A click on the Born header sorts by it, a second click reverses the order.
            Dim bornX As Integer = table.ColumnModel.Columns(0).Width + table.ColumnModel.Columns(1).Width + 10
            ' bornX is the widths of the Id and Name columns plus 10, a point inside the third
            ' (Born) column. With both columns at 80 wide, it is 170. The y is 5 px below the
            ' header's top edge.
            Dim headerY As Integer = table.HeaderRectangle.Y + 5
            ' A press and release on the same header point count as one header click.
            Mouse(table, "OnMouseDown", bornX, headerY) : Mouse(table, "OnMouseUp", bornX, headerY)
            ' Born ascending is 1960, 1975, 1990, which gives Brown, Smith, Adams.
            Assert.Equal("Brown,Smith,Adams", Names(table))
            Mouse(table, "OnMouseDown", bornX, headerY) : Mouse(table, "OnMouseUp", bornX, headerY)
            ' The second click on the same header flips to descending.
            Assert.Equal("Adams,Smith,Brown", Names(table))

            ' A click on the first row selects its entity.
            Dim rowY As Integer = table.HeaderRectangle.Bottom + 3
            ' The point is 3 px below the header, inside the first row's Id cell. After the
            ' descending Born sort, that row is Adams.
            Mouse(table, "OnMouseDown", 10, rowY) : Mouse(table, "OnMouseUp", 10, rowY)
            ' Single fails if the click selected no entity or more than one.
            Assert.Equal("Adams", CStr(table.SelectedEntities.Single().GetType().GetProperty("Name").GetValue(table.SelectedEntities.Single())))
            ' The count string is built from the resource format with a total of 3 and 1 selected.
            Assert.Equal(String.Format(Common.Language.My.Resources.LangResource.Total0Selected1, 3, 1), table.GetTotalAndSelectedItemCountString())

            ' A width change reaches the column info it was built from.
            Dim changed As EntityListColumnInfo = Nothing
            ' The handler only stores e.ColumnInfo; the assertions read it after the width is set.
            AddHandler table.ColumnWidthChanged, Sub(s, e) changed = e.ColumnInfo
            ' Column index 2 is Born. Setting its width in code must raise ColumnWidthChanged on
            ' its own.
            table.ColumnModel.Columns(2).Width = 123
            Assert.Equal("Born", changed.Field.Name)
            Assert.Equal(123, changed.Width)
        End Using
    End Sub

    <Fact>
    Public Sub ClipboardCopiesViewAndDetailsAsHtml()
        Dim manifest As New TestManifest(EntityXml)
        Dim contacts As List(Of DynamicEntityBase) = NewContacts(manifest)
        Dim columns = manifest.EntityDefinition.DefaultColumnsEntityTable.Columns

        ' Copy view, as PanEntity does it for the selected entities.
        Using menu As New ClipboardContextMenu(manifest)
            menu.ViewColumns = columns
            menu.Entities = contacts
            ' Called directly with no sender. The clipboard keeps the copy after the menu is
            ' disposed at the end of the Using block.
            menu.OnCopyViewClick(Nothing, EventArgs.Empty)
        End Using
        Dim html As String = ClipboardHtml()
        ' The HTML carries inline border styles on each cell, so the test matches a whole cell
        ' including its style.
        Assert.Contains("<td style='border: 1px solid black; border-collapse: collapse;'>Smith</td>", html)
        Assert.Contains(">1990</td>", html)
        ' The Colour field's default shows as a cell background.
        Assert.Contains("background-color:rgb(255, 0, 0)", html)
        ' CountOf matches the literal "<tr>", so the test expects three bare row tags.
        Assert.Equal(3, CountOf(html, "<tr>"))

        ' Copy details of one entity: a row per field with its name and value.
        EntityDetailsToClipboardCreator.GetEntityToClipboard(manifest, contacts(1), manifest.EntityDefinition.Fields).ToClipboard()
        html = ClipboardHtml()
        ' The name cell and the value cell are adjacent in the same row.
        Assert.Contains(">Name</td><td style='border: 1px solid black; border-collapse: collapse;'>Adams</td>", html)
        Assert.Contains(">Born</td><td style='border: 1px solid black; border-collapse: collapse;'>1990</td>", html)
        ' There is one row per field passed in, six in all, including Modified and Colour.
        Assert.Equal(6, CountOf(html, "<tr>"))
    End Sub

    <Fact>
    Public Sub SummaryShowsEntityCopiesPageAndClears()
        Dim manifest As New TestManifest(EntityXml)
        Dim contacts As List(Of DynamicEntityBase) = NewContacts(manifest)
        ' As PanSummary does it: the control type emitted from the manifest, then one instance.
        Dim controlType As Type = New SummaryControlLoader(manifest, manifest.EntityType).GetEntitySummaryTabControlType()
        Using form As New Form With {.Width = 700, .Height = 400}
            ' Activator needs a parameterless constructor on the emitted type. The Manifest must
            ' be set before LoadSummary reads it.
            Dim summary As BaseSummaryControl = CType(Activator.CreateInstance(controlType), BaseSummaryControl)
            summary.Manifest = manifest
            summary.Dock = DockStyle.Fill
            form.Controls.Add(summary)
            form.Show()
            ' contacts(1) is Adams.
            summary.LoadSummary(contacts(1))
            summary.FirstShown()
            Application.DoEvents()

            Assert.Same(contacts(1), summary.Entity)
            ' Single requires exactly one SummaryTabControl among the summary's direct children.
            Dim tabs As SummaryTabControl = summary.Controls.OfType(Of SummaryTabControl)().Single()
            ' Tab order follows the summary control's tab order: the field category first, then
            ' the tags.
            Dim page As FieldCategoryTabPage = CType(tabs.TabPages(0), FieldCategoryTabPage)
            Assert.Equal("General", page.Text)
            Assert.IsType(Of TagTabPage)(tabs.TabPages(1))
            Dim rows As List(Of XPTable.Models.Row) = page.SummaryListview.TableModel.Rows.ToList()
            Dim texts As List(Of String) = (From r In rows Select r.Cells(0).Text & "=" & r.Cells(1).Text).ToList()
            ' There is one row per field of category 1, six in all.
            Assert.Equal(6, rows.Count)
            Assert.Contains("Name=Adams", texts)
            Assert.Contains("Born=1990", texts)
            ' Colors are compared through ToArgb because Color equality also compares whether a
            ' color is named, and Color.Red is named.
            Assert.Equal(Color.Red.ToArgb(), rows.Single(Function(r) r.Cells(0).Text = "Colour").Cells(1).BackColor.ToArgb())

            ' The page's copy command.
            Call New FieldCategoryTabToClipboard().ToClipboard(page.SummaryListview)
            Dim html As String = ClipboardHtml()
            Assert.Contains(">Name</td><td style='border: 1px solid black; border-collapse: collapse;'>Adams</td>", html)
            Assert.Contains("background-color:rgb(255, 0, 0)", html)
            ' A value holding & and < is copied as that text.
            contacts(2).GetType().GetProperty("Name").SetValue(contacts(2), "Brown & <Sons>")
            ' The same page is reloaded in place, so the page read above still holds the rows.
            summary.LoadSummary(contacts(2))
            Call New FieldCategoryTabToClipboard().ToClipboard(page.SummaryListview)
            ' The copied HTML escapes & and < and >, so the cell holds the entities, not raw
            ' markup.
            Assert.Contains(">Brown &amp; &lt;Sons&gt;</td>", ClipboardHtml())

            ' Clearing drops both the entity and the page's rows.
            summary.ClearSummary()
            Assert.Null(summary.Entity)
            Assert.Equal(0, page.SummaryListview.TableModel.Rows.Count)
        End Using
    End Sub

    ''' <summary>
    ''' The HTML on the clipboard, checked against the offsets its header gives: the fragment
    ''' between StartFragment and EndFragment is the table.
    ''' </summary>
    Private Shared Function ClipboardHtml() As String
        ' CF_HTML puts a header of byte offsets (StartHTML, StartFragment, EndFragment) before the
        ' markup.
        Dim data As String = CStr(Clipboard.GetData(DataFormats.Html))
        ' The offsets count UTF-8 bytes, not characters, so all slicing is done on the encoded
        ' bytes.
        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(data)
        ' This reads the first "name:digits" match. If a name is missing, Value is empty and CInt
        ' throws, which fails the test.
        Dim offset = Function(name As String) CInt(Text.RegularExpressions.Regex.Match(data, name & ":(\d+)").Groups(1).Value)
        ' The fragment runs from StartFragment up to EndFragment, exclusive.
        Dim fragment As String = Text.Encoding.UTF8.GetString(bytes, offset("StartFragment"), offset("EndFragment") - offset("StartFragment"))
        Assert.StartsWith("<table", fragment)
        Assert.EndsWith("</table>", fragment)
        ' Six bytes are exactly the length of "<html>".
        Assert.StartsWith("<html>", Text.Encoding.UTF8.GetString(bytes, offset("StartHTML"), 6))
        Return fragment
    End Function

    Private Shared Function CountOf(text As String, part As String) As Integer
        ' The length removed, divided by the part's length, gives the count of non-overlapping
        ' matches. For example, "<tr>" is 4 chars, so three matches remove 12 chars, and 12 \ 4 =
        ' 3.
        Return (text.Length - text.Replace(part, String.Empty).Length) \ part.Length
    End Function

End Class
