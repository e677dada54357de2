Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Migration
Imports System.IO
Imports System.Xml
Imports LanviRio.Common.Helpers

Namespace Migration
  ''' <summary>
  ''' Implements the version 6 upgrade as one IMigrationProvider. Migrate reads the single manifest
  ''' row, rewrites its XML in memory, and writes it back inside one transaction.
  ''' </summary>
  Public Class MigrationToVersion06
    Implements IMigrationProvider

#Region " Constants "

    ''' <summary>
    ''' This value is written into the manifest's schemeversion attribute and formatted into the
    ''' start, success and failure messages.
    ''' </summary>
    Private Const CONST_TO_VERSION As Integer = 6

#End Region

#Region " Internals "

    ''' <summary>
    ''' Holds a category's id and order only long enough to sort the categories. After sorting, the
    ''' tabs are numbered by their position rather than by this Order.
    ''' </summary>
    Private Class FieldCategoryInfo
      Public Property Id As Integer
      Public Property Order As Integer
    End Class

    ''' <summary>
    ''' Same shape as FieldCategoryInfo, but filled from picturefielddefinition elements. It feeds
    ''' the picture tabs of the second summary tab control.
    ''' </summary>
    Private Class PictureFieldInfo
      Public Property Id As Integer
      Public Property Order As Integer
    End Class

    ''' <summary>
    ''' Filled from textfielddefinition elements. Text tabs are numbered after all picture tabs in
    ''' the same tab control.
    ''' </summary>
    Private Class TextFieldInfo
      Public Property Id As Integer
      Public Property Order As Integer
    End Class

#End Region

    ''' <summary>
    ''' Order of steps: log the start, load the manifest, bump the version, turn showinsummary flags
    ''' into summary tab layouts, then replace the stored row with the new XML and its checksum.
    ''' </summary>
    Public Sub Migrate(manifestBase As IManifestBase, validationResult As ValidationResult) Implements IMigrationProvider.Migrate
      Dim factory As SQLiteFactory = SQLiteFactory.Instance

      ' This entry is added before the connection opens, so it is recorded even when opening or
      ' reading fails.
      validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Migration,
                                                          String.Format(My.Resources.LangResource.StartedMigrationToVersion0,
                                                                        CONST_TO_VERSION)))
      Using connection = factory.CreateConnection
        connection.ConnectionString = manifestBase.DatabaseConnection.ConnectionString
        connection.Open()

        Using transaction = connection.BeginTransaction()
          Dim manifestText As String              ' the manifest xml while being manipulated

          ' Retreive current manifest
          Using command As New SQLiteCommand("SELECT Id,Manifest,Checksum FROM tbl_manifest LIMIT 1", connection)
            Using reader = command.ExecuteReader()
              ' Only the first row is used, and only column 1 (Manifest) is read from it.
              reader.Read()
              manifestText = reader.GetString(1)
            End Using
          End Using

          Dim manifest As New XmlDocument
          manifest.LoadXml(manifestText)

          ' The root must carry schemeversion. If it does not, GetNamedItem returns Nothing and
          ' the assignment throws before anything is written to the database.
          Dim versionNode As XmlNode = manifest.SelectSingleNode("/manifest").Attributes.GetNamedItem("schemeversion")
          versionNode.InnerText = CONST_TO_VERSION.ToString

          ' The path matches categories under every entity, so the summary list can hold
          ' categories from several entities.
          Dim categoriesNodeList As XmlNodeList = manifest.SelectNodes("/manifest/entities/entity/fieldcategories/category")
          Dim sumaryCategories As New List(Of FieldCategoryInfo)
          For Each item As XmlNode In categoriesNodeList
            Dim showSummaryAttribute As XmlNode = item.Attributes.GetNamedItem("showinsummary")
            ' A category with no showinsummary attribute counts as shown. Only an explicit false
            ' or 0 leaves it out of the summary tabs.
            Dim includeCategory As Boolean = True
            If Not showSummaryAttribute Is Nothing Then
              ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0". Any other value throws
              ' FormatException and ends the migration.
              includeCategory = XmlConvert.ToBoolean(showSummaryAttribute.Value)
            End If

            If includeCategory Then
              Dim categoryItemInfo = New FieldCategoryInfo
              With categoryItemInfo
                .Id = XmlConvert.ToInt32(item.Attributes.GetNamedItem("id").Value)
                .Order = XmlConvert.ToInt32(item.Attributes.GetNamedItem("order").Value)
              End With
              sumaryCategories.Add(categoryItemInfo)
            End If

            ' Remove showInSummary attribute in any case
            If Not showSummaryAttribute Is Nothing Then
              ' The attribute is removed whether it was true or false, so an upgraded manifest
              ' states summary membership only through the tabs built below.
              item.Attributes.RemoveNamedItem("showinsummary")
            End If
          Next
          ' OrderBy is a stable sort. For example, categories with ids 10, 11, 12 and orders 3, 1,
          ' 1 become 11, 12, 10: ties keep document order.
          sumaryCategories = sumaryCategories.OrderBy(Function(x) x.Order).ToList

          ' Retrieve list of pictures & texts
          Dim fieldDefinitions = manifest.SelectNodes("/manifest/entities/entity/fields/*")
          ' Both loops walk the same fieldDefinitions node list. Each loop picks out one element
          ' kind by name.
          Dim sumaryPictures As New List(Of PictureFieldInfo)
          For Each item As XmlNode In fieldDefinitions
            ' The element name is compared in lower case, so PictureFieldDefinition also matches.
            If item.Name.ToLowerInvariant() = "picturefielddefinition" Then
              Dim fieldInfo = New PictureFieldInfo
              With fieldInfo
                .Id = XmlConvert.ToInt32(item.Attributes.GetNamedItem("id").Value)
                .Order = XmlConvert.ToInt32(item.Attributes.GetNamedItem("order").Value)
              End With
              sumaryPictures.Add(fieldInfo)
            End If
          Next
          sumaryPictures = sumaryPictures.OrderBy(Function(x) x.Order).ToList

          Dim sumaryTexts As New List(Of TextFieldInfo)
          For Each item As XmlNode In fieldDefinitions
            If item.Name.ToLowerInvariant() = "textfielddefinition" Then
              Dim fieldInfo = New TextFieldInfo
              With fieldInfo
                .Id = XmlConvert.ToInt32(item.Attributes.GetNamedItem("id").Value)
                .Order = XmlConvert.ToInt32(item.Attributes.GetNamedItem("order").Value)
              End With
              sumaryTexts.Add(fieldInfo)
            End If
          Next
          sumaryTexts = sumaryTexts.OrderBy(Function(x) x.Order).ToList

          ' Insert summary controls
          Dim entityNode = manifest.SelectSingleNode("/manifest/entities/entity")
          ' SelectSingleNode returns only the first entity, so all summary controls go under it,
          ' even when categories or fields came from other entities.
          Dim fcsNode = manifest.CreateElement("summarycontrols")
          entityNode.AppendChild(fcsNode)
          ' create tabcontrol
          Dim tabcontrolNode = manifest.CreateElement("summarytabcontrol")
          ' The first tab control always has id 1 and order 1. It holds the category tabs and the
          ' tags tab.
          tabcontrolNode.SetAttribute("id", 1.ToString)
          tabcontrolNode.SetAttribute("order", 1.ToString)
          fcsNode.AppendChild(tabcontrolNode)

          ' create tabs
          Dim currentTabIndex = 1
          ' Tabs take consecutive numbers from 1 in sorted order, and each tab's id equals its
          ' order. Three categories give tabs 1, 2 and 3.
          For Each category As FieldCategoryInfo In sumaryCategories
            Dim tab_node As XmlElement = manifest.CreateElement("fieldcategorysummarytab")
            tab_node.SetAttribute("id", currentTabIndex.ToString)
            tab_node.SetAttribute("order", currentTabIndex.ToString)
            tab_node.SetAttribute("fieldcategoryid", category.Id.ToString)
            tabcontrolNode.AppendChild(tab_node)
            currentTabIndex += 1
          Next

          ' Create tags-tab
          Dim tagTabNode As XmlElement = manifest.CreateElement("tagssummarytab")
          ' The tags tab takes the next number after the category tabs. After three categories it
          ' gets 4. With no categories it gets 1.
          tagTabNode.SetAttribute("id", currentTabIndex.ToString)
          tagTabNode.SetAttribute("order", currentTabIndex.ToString)
          tabcontrolNode.AppendChild(tagTabNode)

          ' The second tab control is created only if at least one picture or text field exists.
          ' Otherwise the summary has only the first control.
          If sumaryPictures.Any Or sumaryTexts.Any Then
            ' create tabcontrol
            Dim moreTabsTabcontrolNode = manifest.CreateElement("summarytabcontrol")
            moreTabsTabcontrolNode.SetAttribute("id", 2.ToString)
            moreTabsTabcontrolNode.SetAttribute("order", 2.ToString)
            fcsNode.AppendChild(moreTabsTabcontrolNode)

            ' Numbering restarts at 1 for the second control. With two pictures and one text, the
            ' picture tabs are 1 and 2 and the text tab is 3.
            currentTabIndex = 1
            For Each fInfo As PictureFieldInfo In sumaryPictures
              Dim tab_node As XmlElement = manifest.CreateElement("picturefieldsummarytab")
              tab_node.SetAttribute("id", currentTabIndex.ToString)
              tab_node.SetAttribute("order", currentTabIndex.ToString)
              tab_node.SetAttribute("picturefieldid", fInfo.Id.ToString)
              moreTabsTabcontrolNode.AppendChild(tab_node)
              currentTabIndex += 1
            Next
            For Each fInfo As TextFieldInfo In sumaryTexts
              Dim tab_node As XmlElement = manifest.CreateElement("textfieldsummarytab")
              tab_node.SetAttribute("id", currentTabIndex.ToString)
              tab_node.SetAttribute("order", currentTabIndex.ToString)
              tab_node.SetAttribute("textfieldid", fInfo.Id.ToString)
              moreTabsTabcontrolNode.AppendChild(tab_node)
              currentTabIndex += 1
            Next
          End If


          ' Serializing here gives the exact string that is both stored and hashed.
          Using manifestWriter As StringWriter = New StringWriter
            manifest.Save(manifestWriter)
            manifestText = manifestWriter.ToString
          End Using

          ' Deleting every row and then inserting id 1 leaves the table with exactly one manifest
          ' row.
          Dim updateCommand As New SQLiteCommand("DELETE FROM tbl_manifest;" &
                                                 "INSERT INTO tbl_manifest (Id,Manifest,Checksum) VALUES (@id,@manifestText,@checksum);")
          updateCommand.Parameters.Add("@id", DbType.Int32).Value = 1
          updateCommand.Parameters.Add("@manifestText", DbType.String).Value = manifestText
          ' The checksum comes from the same serialized text stored in @manifestText. Changing the
          ' XML after this point would make the two disagree.
          updateCommand.Parameters.Add("@checksum", DbType.String).Value = ChecksumHelper.GetHash(manifestText)
          Using uc = updateCommand
            Try
              ' The command is bound to the connection that holds the open transaction, so the
              ' delete and insert commit or roll back together.
              uc.Connection = connection
              uc.ExecuteNonQuery()

              ' Commit comes before the success entry, so a success entry means the new manifest
              ' is stored.
              transaction.Commit()
              validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Migration,
                                                                  String.Format(My.Resources.LangResource.SuccesfullMigrationToVersion0,
                                                                                CONST_TO_VERSION)))
            Catch ex As Exception
              validationResult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.Migration,
                                                                  String.Format(My.Resources.LangResource.FailedMigrationToVersion0,
                                                                                CONST_TO_VERSION)))
              ' Rollback restores the deleted row. The rethrown exception carries the original
              ' message with the command text appended, and keeps the original as its inner
              ' exception.
              transaction.Rollback()
              Throw New SQLiteException(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & uc.CommandText, ex)
            End Try
          End Using
        End Using
      End Using
    End Sub


  End Class
End Namespace
