Imports System.Xml

Public Class XmlSettingsController
  Public Const CONST_VERSION As Integer = 1

  ''' <summary>
  ''' Pairs a property with the container instance that owns it, because a nested key such as
  ''' "window.width" must be set on the nested group object and not on the root container.
  ''' </summary>
  Private Class KeyValueInfo
    Private _PropertyInfo As System.Reflection.PropertyInfo
    Private _KeyValueContainer As LanviRio.Domain.KeyValueSetting.IKeyValueContainer
    Public Sub New(ByVal propertyInfo As System.Reflection.PropertyInfo,
                   ByVal keyValueContainer As LanviRio.Domain.KeyValueSetting.IKeyValueContainer)
      _PropertyInfo = propertyInfo
      _KeyValueContainer = keyValueContainer
    End Sub
    Public ReadOnly Property PropertyInfo As System.Reflection.PropertyInfo
      Get
        Return _PropertyInfo
      End Get
    End Property
    Public ReadOnly Property KeyValueContainer As LanviRio.Domain.KeyValueSetting.IKeyValueContainer
      Get
        Return _KeyValueContainer
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Target file; when Nothing, both LoadSettings and SaveSettings return without doing anything.
  ''' </summary>
  Public Path As String
  Public KeyValueContainer As LanviRio.Domain.KeyValueSetting.IKeyValueContainer
  ''' <summary>
  ''' Must match the mode the file was saved with: a Base64 file loaded with this False fails to
  ''' parse as XML, so the load leaves all settings unchanged.
  ''' </summary>
  Public EncryptedStorage As Boolean

  ''' <summary>
  ''' Defaults to plain XML storage.
  ''' </summary>
  Public Sub New(ByVal path As String, ByVal keyValueContainer As LanviRio.Domain.KeyValueSetting.IKeyValueContainer)
    Me.New(path, keyValueContainer, False)
  End Sub

  Public Sub New(ByVal path As String, ByVal keyValueContainer As LanviRio.Domain.KeyValueSetting.IKeyValueContainer, encryptedStorage As Boolean)
    Me.Path = path
    Me.KeyValueContainer = keyValueContainer
    Me.EncryptedStorage = encryptedStorage
  End Sub

  Public Sub LoadSettings()
    ' A missing file is not an error, so the container keeps its current values, typically its
    ' defaults.
    If (Path Is Nothing) OrElse (Not System.IO.File.Exists(Path)) Then
      Exit Sub
    End If
    ' load xml
    Dim doc As New XmlDocument()
    ' Stops the document from resolving external resources such as DTDs while loading.
    doc.XmlResolver = Nothing
    Dim hasError As Boolean = False
    ' Encoded files hold Base64 of UTF-16 bytes, the reverse of the steps in SaveSettings;
    ' decoding and parsing are separate tries so a failure in either only sets hasError.
    If EncryptedStorage Then
      ' encrypted storage
      Dim reader As XmlTextReader = Nothing
      Try
        ' The trailing newline written by SaveSettings is harmless here because FromBase64String
        ' skips whitespace.
        Dim encText = Microsoft.VisualBasic.FileIO.FileSystem.ReadAllText(Path)
        Dim xmlString = System.Convert.FromBase64String(encText)
        Dim unicodeString = System.Text.Encoding.Unicode.GetString(xmlString)
        Dim stringReader = New System.IO.StringReader(unicodeString)
        reader = New XmlTextReader(stringReader)
        reader.XmlResolver = Nothing
      Catch ex As Exception
        hasError = True
      End Try
      If Not hasError Then
        Try
          doc.Load(reader)
        Catch ex As Exception
          hasError = True
        End Try
      End If
    Else
      ' not encrypted storage
      Try
        doc.Load(Path)
      Catch ex As Exception
        hasError = True
      End Try
    End If
    ' Any read, decode or parse failure leaves every property untouched rather than partly loaded.
    If hasError Then
      Exit Sub
    End If

    ' The path is absolute, so only item elements directly under a root named settings are read;
    ' the version and modified attributes are never used.
    Dim settingsItems = doc.DocumentElement.SelectNodes("/settings/item")

    ' The lookup is built from the live container, so nested group objects must already exist and
    ' be non-null, since their types are read through GetType.
    Dim keyPropertyInfoDict = New Dictionary(Of String, KeyValueInfo)
    ' create key,propertyInfo lookup
    Me.AppendKeyPropertyInfoDict(keyPropertyInfoDict, KeyValueContainer, Nothing)
    ' set for every xmlitem the value to the property
    For Each xmlItem As XmlNode In settingsItems
      Dim keyValue As String = Nothing
      ' Only the key attribute matters; the type attribute written on save is ignored and the
      ' property's own type decides the conversion.
      For Each attr As XmlAttribute In xmlItem.Attributes
        If attr.Name = "key" Then
          keyValue = attr.Value
        End If
      Next
      ' Items with no key, or with a key no current property has, are skipped; if the file repeats
      ' a key, the last item wins.
      If (keyValue Is Nothing) OrElse (Not keyPropertyInfoDict.ContainsKey(keyValue)) Then
        Continue For
      End If
      Dim keyValueInfo = keyPropertyInfoDict(keyValue)
      Dim propType As Type = keyValueInfo.PropertyInfo.PropertyType
      Dim xmlValue = xmlItem.InnerText
      Select Case propType
        Case GetType(Double)
          ' Each conversion and SetValue is caught on its own, so a bad value such as "abc" for an
          ' Integer leaves just that property unchanged; a read-only property also fails here
          ' silently.
          Try
            Dim value As Double = XmlConvert.ToDouble(xmlValue)
            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, value)
          Catch ex As Exception
          End Try
        Case GetType(String)
          Try
            Dim value As String = xmlValue
            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, value)
          Catch ex As Exception
          End Try
        Case GetType(Integer)
          Try
            Dim value As Integer = XmlConvert.ToInt32(xmlValue)
            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, value)
          Catch ex As Exception
          End Try
        Case GetType(Boolean)
          Try
            ' XmlConvert accepts "true", "false", "1" and "0".
            Dim value As Boolean = XmlConvert.ToBoolean(xmlValue)
            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, value)
          Catch ex As Exception
          End Try
        Case GetType(Drawing.Color)
          Try
            ' Colours travel as their signed 32-bit ARGB value, for example opaque red is -65536.
            Dim value As Drawing.Color = Drawing.Color.FromArgb(XmlConvert.ToInt32(xmlValue))
            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, value)
          Catch ex As Exception
          End Try
        Case GetType(List(Of String))
          Try
            ' A fresh list replaces the property's list; one unparsable entry in an integer list
            ' discards the whole list and keeps the old one.
            Dim xmlItems = xmlItem.SelectNodes("listitem")
            Dim strList As New List(Of String)
            For Each xmlListItem As XmlNode In xmlItems
              strList.Add(xmlListItem.InnerText)
            Next
            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, strList)
          Catch ex As Exception
          End Try
        Case GetType(List(Of Integer))
          Try
            Dim xmlItems = xmlItem.SelectNodes("listitem")
            Dim intList As New List(Of Integer)
            For Each xmlListItem As XmlNode In xmlItems
              intList.Add(XmlConvert.ToInt32(xmlListItem.InnerText))
            Next
            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, intList)
          Catch ex As Exception
          End Try
        Case Else
          Throw New System.NotImplementedException($"Type '{propType.Name}' is not implemented")
      End Select
    Next

  End Sub

  Public Sub SaveSettings()
    ' The document is rebuilt from the container on every save, so the file always reflects
    ' exactly the current property values.
    If Path Is Nothing Then
      Exit Sub
    End If
    Dim doc As New XmlDocument()
    Dim xmlDeclaration As XmlDeclaration = doc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
    ' The new document has no root yet, so this is Nothing and InsertBefore appends, which still
    ' puts the declaration first.
    Dim root As XmlElement = doc.DocumentElement
    doc.InsertBefore(xmlDeclaration, root)

    ' create 'settings' tag
    Dim xmlElement As XmlElement = doc.CreateElement(String.Empty, "settings", String.Empty)
    doc.AppendChild(xmlElement)

    ' set attributes in 'settings' tag
    ' create attribute version and value as nummeric
    Dim xmlAttr = doc.CreateAttribute("version")
    xmlAttr.Value = CONST_VERSION.ToString()
    xmlElement.SetAttributeNode(xmlAttr)
    ' create attribute modified and value as date string
    xmlAttr = doc.CreateAttribute("modified")
    ' Written with the current culture's date format and only informational, since loading never
    ' reads it.
    xmlAttr.Value = Now.ToString()
    xmlElement.SetAttributeNode(xmlAttr)

    ' Runs outside the Try, so a failure while building the XML, such as a Nothing list or an
    ' unsupported property type, propagates to the caller and no file is written.
    AppendSaveXml(doc, xmlElement, KeyValueContainer, Nothing)

    Try
      If EncryptedStorage Then
        ' InnerXml includes the declaration, which keeps its UTF-8 label even though the bytes
        ' encoded are UTF-16; loading reads the text through a StringReader, so the label does not
        ' drive decoding.
        Dim rawXml = doc.InnerXml
        Dim base64String = Convert.ToBase64String(System.Text.Encoding.Unicode.GetBytes(rawXml))

        ' use my.computer.file... -> only unicode
        ' my.computer.file.writealltext... -> Encoding.Unicode not possible
        ' use file io.file.system... -> sometimes in use
        Dim sw = Microsoft.VisualBasic.FileIO.FileSystem.OpenTextFileWriter(Path, False)
        Try
          sw.WriteLine(base64String)
        Finally
          sw.Close()
          sw.Dispose()
        End Try
      Else
        doc.Save(Path)
      End If
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Walks the container's properties in the order SortByName returns and appends one item per
  ''' supported property directly under the settings element, so nested groups are flattened rather
  ''' than nested in the XML.
  ''' </summary>
  Private Sub AppendSaveXml(ByVal doc As XmlDocument, ByVal xmlElement As XmlElement,
                            ByVal ent As LanviRio.Domain.KeyValueSetting.IKeyValueContainer,
                            ByVal keyNamePrefix As String)
    Dim entType As Type = ent.GetType()
    Dim keyName As String
    For Each propInfo As Reflection.PropertyInfo In entType.GetProperties.SortByName
      ' Keys are lower-cased, so a property Width inside a group property Window gives
      ' "window.width"; two properties differing only in case produce the same key.
      If (keyNamePrefix Is Nothing) Then
        keyName = propInfo.Name.ToLower
      Else
        keyName = $"{keyNamePrefix}.{propInfo.Name}".ToLower
      End If
      Select Case propInfo.PropertyType
        Case GetType(Double)
          Dim xmlNewElement As XmlElement = GetNewSettingsElement(doc, keyName, GetType(Double))
          Dim text As String = XmlConvert.ToString(CType(propInfo.GetValue(ent), Double))
          xmlNewElement.AppendChild(doc.CreateTextNode(text))
          xmlElement.AppendChild(xmlNewElement)

        Case GetType(String)
          Dim xmlNewElement As XmlElement = GetNewSettingsElement(doc, keyName, GetType(String))
          Dim text As String = CType(propInfo.GetValue(ent), String)
          xmlNewElement.AppendChild(doc.CreateTextNode(text))
          xmlElement.AppendChild(xmlNewElement)

        Case GetType(Integer)
          Dim xmlNewElement As XmlElement = GetNewSettingsElement(doc, keyName, GetType(Integer))
          Dim text As String = XmlConvert.ToString(CType(propInfo.GetValue(ent), Integer))
          xmlNewElement.AppendChild(doc.CreateTextNode(text))
          xmlElement.AppendChild(xmlNewElement)

        Case GetType(Boolean)
          Dim xmlNewElement As XmlElement = GetNewSettingsElement(doc, keyName, GetType(Boolean))
          Dim text As String = XmlConvert.ToString(CType(propInfo.GetValue(ent), Boolean))
          xmlNewElement.AppendChild(doc.CreateTextNode(text))
          xmlElement.AppendChild(xmlNewElement)

        Case GetType(Drawing.Color)
          Dim xmlNewElement As XmlElement = GetNewSettingsElement(doc, keyName, GetType(Drawing.Color))
          Dim color As Drawing.Color = CType(propInfo.GetValue(ent), Drawing.Color)
          Dim text As String = XmlConvert.ToString(color.ToArgb)
          xmlNewElement.AppendChild(doc.CreateTextNode(text))
          xmlElement.AppendChild(xmlNewElement)

        Case GetType(List(Of String))
          Dim xmlNewElement As XmlElement = GetNewSettingsElement(doc, keyName, GetType(List(Of String)))
          Dim strList As List(Of String) = CType(propInfo.GetValue(ent), List(Of String))
          ' Each element becomes a listitem child; the property must not be Nothing because the
          ' loop enumerates it directly.
          For Each strItem As String In strList
            Dim xmlNewElementList As XmlElement = GetNewSettingsElementList(doc)
            Dim text As String = strItem
            xmlNewElementList.AppendChild(doc.CreateTextNode(text))
            xmlNewElement.AppendChild(xmlNewElementList)
          Next
          xmlElement.AppendChild(xmlNewElement)

        Case GetType(List(Of Integer))
          Dim xmlNewElement As XmlElement = GetNewSettingsElement(doc, keyName, GetType(List(Of Integer)))
          Dim intList As List(Of Integer) = CType(propInfo.GetValue(ent), List(Of Integer))
          For Each intItem As Integer In intList
            Dim xmlNewElementList As XmlElement = GetNewSettingsElementList(doc)
            Dim text As String = XmlConvert.ToString(intItem)
            xmlNewElementList.AppendChild(doc.CreateTextNode(text))
            xmlNewElement.AppendChild(xmlNewElementList)
          Next
          xmlElement.AppendChild(xmlNewElement)

        Case Else
          ' Any property whose type implements the container interface is recursed into with its
          ' own key as the prefix; every other type makes the save throw.
          If GetType(LanviRio.Domain.KeyValueSetting.IKeyValueContainer).IsAssignableFrom(propInfo.PropertyType) Then
            AppendSaveXml(doc, xmlElement, CType(propInfo.GetValue(ent), LanviRio.Domain.KeyValueSetting.IKeyValueContainer), keyName)
          Else
            Throw New NotImplementedException
          End If
      End Select
    Next
  End Sub

  Private Function GetNewSettingsElement(doc As XmlDocument,
                                         ByVal keyName As String,
                                         ByVal valueType As Type) As XmlElement
    Dim xmlItem As XmlElement = doc.CreateElement(String.Empty, "item", String.Empty)
    ' create attribute key
    Dim xmlAttr = doc.CreateAttribute("key")
    xmlAttr.Value = keyName
    xmlItem.SetAttributeNode(xmlAttr)
    ' create attribute type
    xmlAttr = doc.CreateAttribute("type")
    ' Type.Name gives "Double", "String" and so on, but "List`1" for both list types, so this
    ' attribute cannot tell them apart.
    xmlAttr.Value = valueType.Name
    xmlItem.SetAttributeNode(xmlAttr)
    Return xmlItem
  End Function

  Private Function GetNewSettingsElementList(doc As XmlDocument) As XmlElement
    Return doc.CreateElement(String.Empty, "listitem", String.Empty)
  End Function

  ''' <summary>
  ''' Mirrors the key building of AppendSaveXml exactly, so every saved key is found here; if the
  ''' two differ, saved items are silently skipped on load.
  ''' </summary>
  Private Sub AppendKeyPropertyInfoDict(ByVal keyPropertyInfoDict As Dictionary(Of String, KeyValueInfo),
                                        ByVal ent As LanviRio.Domain.KeyValueSetting.IKeyValueContainer,
                                        ByVal keyNamePrefix As String)
    Dim entType As Type = ent.GetType()
    Dim keyName As String
    For Each propInfo As Reflection.PropertyInfo In entType.GetProperties.SortByName
      If (keyNamePrefix Is Nothing) Then
        keyName = propInfo.Name.ToLower
      Else
        keyName = $"{keyNamePrefix}.{propInfo.Name}".ToLower
      End If
      Select Case propInfo.PropertyType
        Case GetType(String)
          ' Add throws on a duplicate key, for example properties Name and NAME both mapping to
          ' "name", which aborts the whole load.
          keyPropertyInfoDict.Add(keyName, New KeyValueInfo(propInfo, ent))
        Case GetType(Integer)
          keyPropertyInfoDict.Add(keyName, New KeyValueInfo(propInfo, ent))
        Case GetType(Boolean)
          keyPropertyInfoDict.Add(keyName, New KeyValueInfo(propInfo, ent))
        Case GetType(Double)
          keyPropertyInfoDict.Add(keyName, New KeyValueInfo(propInfo, ent))
        Case GetType(List(Of String))
          keyPropertyInfoDict.Add(keyName, New KeyValueInfo(propInfo, ent))
        Case GetType(List(Of Integer))
          keyPropertyInfoDict.Add(keyName, New KeyValueInfo(propInfo, ent))
        Case GetType(Drawing.Color)
          keyPropertyInfoDict.Add(keyName, New KeyValueInfo(propInfo, ent))
        Case Else
          If GetType(LanviRio.Domain.KeyValueSetting.IKeyValueContainer).IsAssignableFrom(propInfo.PropertyType) Then
            ' Records the nested group's own instance, so loading writes into the object the
            ' container already holds instead of replacing it.
            AppendKeyPropertyInfoDict(keyPropertyInfoDict, CType(propInfo.GetValue(ent), LanviRio.Domain.KeyValueSetting.IKeyValueContainer), keyName)
          Else
            Throw New NotImplementedException
          End If
      End Select
    Next
  End Sub

End Class
