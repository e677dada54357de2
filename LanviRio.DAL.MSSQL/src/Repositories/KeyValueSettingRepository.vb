Imports System.Reflection
Imports Microsoft.Data.SqlClient
Imports LanviRio.Common
Imports LanviRio.Domain.KeyValueSetting
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.Domain.Manifest

Namespace Repositories
Public Class KeyValueSettingRepository

#Region "Constructor"

    Inherits BaseRepository
    Implements IKeyValueSettingRepository

    ''' <summary>
    ''' Key under which the property map is stored in Manifest.DynamicObjectCache. That cache
    ''' belongs to the manifest, so every repository sharing the manifest shares one map, rebuilt
    ''' for the container given on each Load.
    ''' </summary>
    Public Const CACHE_MSSQL_KEY_PROPERTY_DICT = "MSSQL_KeyPropertyInfoDict"

    Public Sub New(manifest As IManifest, keyValueContainer As IKeyValueContainer)
        MyBase.New(manifest)
        _KeyValueContainer = keyValueContainer
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property KeyValueContainer As IKeyValueContainer Implements IKeyValueSettingRepository.KeyValueContainer
        Get
            Return _KeyValueContainer
        End Get
    End Property
    Private _KeyValueContainer As IKeyValueContainer

#End Region

#Region "Methods"

    ''' <summary>
    ''' Copies each reader row into the matching container property. Column 0 holds the key, and
    ''' columns 1 to 4 hold the boolean, integer, string and double values. The property's type
    ''' decides which column is read, and a NULL in that column leaves the property unchanged. Rows
    ''' whose lowercased key has no mapped property are skipped.
    ''' </summary>
    Private Sub FillKeyValueSettings(dr As SqlDataReader)
        ' The parameterless overload throws unless the map is already cached, so Load must build
        ' the map before the reader runs.
        Dim keyPropertyInfoDict As Dictionary(Of String, KeyValueInfo) = GetKeyPropertyInfoDict()
        Dim readKey As String
        Dim keyValueInfo As KeyValueInfo
        Dim t As Type
        While dr.Read()
            ' Lowercased to match the keys built in AppendKeyPropertyInfoDict; for example, a row
            ' keyed "Printer.Margin" finds the entry "printer.margin".
            readKey = dr.GetString(0).ToLower()
            If keyPropertyInfoDict.ContainsKey(readKey) Then
                keyValueInfo = keyPropertyInfoDict(readKey)
                t = keyValueInfo.PropertyInfo.PropertyType
                Select Case t
                    Case GetType(Double)
                        If dr.IsDBNull(4) = False Then
                            Dim propertyValue = dr.GetDouble(4)
                            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, propertyValue)
                        End If
                    Case GetType(String)
                        If dr.IsDBNull(3) = False Then
                            Dim propertyValue = dr.GetString(3)
                            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, propertyValue)
                        End If
                    Case GetType(Integer)
                        If dr.IsDBNull(2) = False Then
                            Dim propertyValue = dr.GetInt32(2)
                            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, propertyValue)
                        End If
                    Case GetType(Boolean)
                        If dr.IsDBNull(1) = False Then
                            Dim propertyValue = dr.GetBoolean(1)
                            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, propertyValue)
                        End If
                    Case GetType(List(Of Integer))
                        If dr.IsDBNull(3) = False Then
                            Dim propertyValueString = dr.GetString(3)
                            ' Entries that do not parse as integers are dropped, so "3,x,7" gives
                            ' {3, 7} and an empty string gives an empty list.
                            Dim propertyValue = (From s In propertyValueString.Split(",") Where Integer.TryParse(s, 0) Select Integer.Parse(s)).ToList
                            keyValueInfo.PropertyInfo.SetValue(keyValueInfo.KeyValueContainer, propertyValue)
                        End If

                    ' Mirrors the five types AppendKeyPropertyInfoDict accepts; any other mapped
                    ' type stops the read with an exception.
                    Case Else
                        Throw New NotImplementedException($"Type '{t.Name}' is not implemented")
                End Select
            End If
        End While
    End Sub

    ''' <summary>
    ''' Builds and caches the property map from KeyValueContainer before the load query runs, so
    ''' that FillKeyValueSettings can fetch the map without a container.
    ''' </summary>
    Public Sub Load() Implements IKeyValueSettingRepository.Load
        GetKeyPropertyInfoDict(KeyValueContainer)
        Dim b As New KeyValueSettingLoadQueryBuilder(Manifest)
        Using cmd As SqlCommand = b.GetLoadQuery(KeyValueContainer)
            ExecuteDataReader(cmd, AddressOf FillKeyValueSettings)
        End Using
    End Sub

    ''' <summary>
    ''' All SQL generation is left to the save query builder, which receives the whole container;
    ''' the cached map is not used here.
    ''' </summary>
    Public Sub Save() Implements IKeyValueSettingRepository.Save
        Dim b As New KeyValueSettingSaveQueryBuilder(Manifest)
        Using cmd As SqlCommand = b.GetSaveQuery(KeyValueContainer)
            ExecuteNonQuery(cmd)
        End Using
    End Sub

    Private Function GetKeyPropertyInfoDict() As Dictionary(Of String, KeyValueInfo)
        Return GetKeyPropertyInfoDict(Nothing)
    End Function

    ''' <summary>
    ''' Returns the cached map when it exists; otherwise it builds the map from ent, caches it and
    ''' returns it. With no cache and ent Nothing it throws. A cached map is rebuilt from ent when
    ''' ent is given, so its entries point at the objects of that container.
    ''' </summary>
    Private Function GetKeyPropertyInfoDict(ent As IKeyValueContainer) As Dictionary(Of String, KeyValueInfo)
        Dim keyPropertyInfoDict As New Dictionary(Of String, KeyValueInfo)
        Dim dictKey = CACHE_MSSQL_KEY_PROPERTY_DICT
        If Manifest.DynamicObjectCache.ContainsKey(dictKey) Then
            keyPropertyInfoDict = Manifest.DynamicObjectCache(dictKey)
            If ent IsNot Nothing Then
                keyPropertyInfoDict.Clear()
                AppendKeyPropertyInfoDict(keyPropertyInfoDict, ent, Nothing)
            End If
        Else
            If ent Is Nothing Then
                Throw New NullReferenceException("Cache was requested while cache was not generated yet (ent = nothing)")
            End If
            AppendKeyPropertyInfoDict(keyPropertyInfoDict, ent, Nothing)
            Manifest.DynamicObjectCache.Add(dictKey, keyPropertyInfoDict)
        End If
        Return keyPropertyInfoDict
    End Function

    ''' <summary>
    ''' Walks ent's public properties recursively. String, Integer, Boolean, Double and List(Of
    ''' Integer) properties become entries. A property whose type implements IKeyValueContainer is
    ''' descended into with its own key as the prefix, so Printer.Margin yields "printer.margin".
    ''' Any other type throws. Dictionary.Add throws an ArgumentException when two properties
    ''' lowercase to the same key.
    ''' </summary>
    Private Sub AppendKeyPropertyInfoDict(keyPropertyInfoDict As Dictionary(Of String, KeyValueInfo), ent As IKeyValueContainer, keyNamePrefix As String)
        Dim t = ent.GetType()
        Dim key As String
        For Each propertyInfo In t.GetProperties.SortByName
            If keyNamePrefix Is Nothing Then
                key = propertyInfo.Name.ToLower
            Else
                key = $"{keyNamePrefix}.{propertyInfo.Name}".ToLower()
            End If
            Select Case propertyInfo.PropertyType
                Case GetType(String)
                    keyPropertyInfoDict.Add(key, New KeyValueInfo(propertyInfo, ent))
                Case GetType(Integer)
                    keyPropertyInfoDict.Add(key, New KeyValueInfo(propertyInfo, ent))
                Case GetType(Boolean)
                    keyPropertyInfoDict.Add(key, New KeyValueInfo(propertyInfo, ent))
                Case GetType(Double)
                    keyPropertyInfoDict.Add(key, New KeyValueInfo(propertyInfo, ent))
                Case GetType(List(Of Integer))
                    keyPropertyInfoDict.Add(key, New KeyValueInfo(propertyInfo, ent))
                Case Else
                    If GetType(IKeyValueContainer).IsAssignableFrom(propertyInfo.PropertyType) Then
                        ' The nested object's current value is read once here, and that reference
                        ' is what its entries store.
                        AppendKeyPropertyInfoDict(keyPropertyInfoDict, propertyInfo.GetValue(ent), key)
                    Else
                        Throw New NotImplementedException()
                    End If

            End Select
        Next
    End Sub

#End Region

#Region "Helper classes"

    ''' <summary>
    ''' Pairs a property with the object instance that owns it, so nested settings are set on the
    ''' nested object rather than on the root container.
    ''' </summary>
    Private Class KeyValueInfo
        ReadOnly Property PropertyInfo As PropertyInfo
        ReadOnly Property KeyValueContainer As IKeyValueContainer

        Public Sub New(propertyInfo As PropertyInfo, keyValueContainer As IKeyValueContainer)
            Me.PropertyInfo = propertyInfo
            Me.KeyValueContainer = keyValueContainer
        End Sub
    End Class

#End Region

End Class
End Namespace
