Option Strict On

Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest
Imports LanviRio.Common
Imports LanviRio.Domain.KeyValueSetting
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports System.Reflection

Namespace Repositories
    ''' <summary>
    ''' Loads and saves a settings container by matching each row's key to a property found by
    ''' reflection, including properties of nested containers, and caches that key-to-property map
    ''' in the manifest's DynamicObjectCache.
    ''' </summary>
    Public Class KeyValueSettingRepository

        Inherits BaseRepository

        Implements IKeyValueSettingRepository

#Region " Constants "

        ''' <summary>
        ''' One fixed key serves the whole manifest cache, so every repository sharing a manifest
        ''' shares one map, rebuilt for the container given on each Load.
        ''' </summary>
        Public Const CACHE_SQLITE_KEY_PROPERTY_DICT As String = "SQLITE_KeyPropertyInfoDict"

#End Region

#Region " Constructor "

        Sub New(ByVal manifest As IManifest, ByVal keyValueContainer As IKeyValueContainer)
            MyBase.New(manifest)

            ' Load writes into this container and Save reads from it; it is also the root object
            ' the property map is built from.
            _KeyValueContainer = keyValueContainer

            Debug.Assert(Manifest IsNot Nothing) ' Manifest is set in base constructor
        End Sub

#End Region

#Region " KeyValueContainer Property "

        Private _KeyValueContainer As IKeyValueContainer
        Public ReadOnly Property KeyValueContainer As IKeyValueContainer Implements IKeyValueSettingRepository.KeyValueContainer
            Get
                Return Me._KeyValueContainer
            End Get
        End Property

#End Region

#Region " Load "

        ''' <summary>
        ''' Fills the Keyvaluesettings from the dr
        ''' </summary>
        ''' <param name="dr"></param>
        ''' <remarks></remarks>
        Private Sub FillKeyValueSettings(ByVal dr As SQLiteDataReader)
            ' This overload passes no container, so it throws unless Load has already built the
            ' cache.
            Dim dict As Dictionary(Of String, KeyValueInfo) = GetKeyPropertyInfoDict()
            Dim key As String
            Dim value As KeyValueInfo
            Dim pT As Type

            Debug.Assert(Me.KeyValueContainer IsNot Nothing)

            While dr.Read

                ' Column 0 holds the key; lowercasing matches the lowercased dictionary keys, so
                ' "Label.Width" and "label.width" reach the same property, and keys with no
                ' matching property are skipped.
                key = dr.GetString(0)
                key = key.ToLower()

                If dict.ContainsKey(key) Then
                    ' The entry carries the object that owns the property, which for a nested key
                    ' is the nested container rather than KeyValueContainer itself.
                    value = dict.Item(key)

                    ' Set property
                    pT = value.PropertyInfo.PropertyType

                    ' Each type reads its own column: 1 boolean, 2 integer, 3 text, 4 double; a
                    ' null in that column leaves the property at its current value.
                    Select Case pT
                        Case GetType(Double)
                            ' double
                            If Not dr.IsDBNull(4) Then
                                Dim f As Double = dr.GetDouble(4)
                                value.PropertyInfo.SetValue(value.KeyValueContainer, f)
                            End If
                        Case GetType(String)
                            ' string
                            If Not dr.IsDBNull(3) Then
                                Dim s As String = dr.GetString(3)
                                value.PropertyInfo.SetValue(value.KeyValueContainer, s)
                            End If
                        Case GetType(Integer)
                            ' int
                            If Not dr.IsDBNull(2) Then
                                Dim i As Integer = dr.GetInt32(2)
                                value.PropertyInfo.SetValue(value.KeyValueContainer, i)
                            End If
                        Case GetType(Boolean)
                            ' bool
                            If Not dr.IsDBNull(1) Then
                                Dim b As Boolean = dr.GetBoolean(1)
                                value.PropertyInfo.SetValue(value.KeyValueContainer, b)
                            End If
                        Case GetType(List(Of Integer))
                            ' List(Of Int)
                            If Not dr.IsDBNull(3) Then
                                ' Lists are stored as comma-separated text in column 3; parts that
                                ' fail Integer.TryParse are dropped, so "3,x,5" becomes {3, 5},
                                ' and a new list replaces the old one.
                                Dim v As String = dr.GetString(3)

                                ' Create from value
                                Dim vals As List(Of Integer) = (From s As String In v.Split(","c)
                                                                Where Integer.TryParse(s, Nothing)
                                                                Select Integer.Parse(s)).ToList()

                                value.PropertyInfo.SetValue(value.KeyValueContainer, vals)
                            End If
                        Case Else
                            Throw New NotImplementedException(String.Format("Type '{0}' is not implemented",
                                                                            pT.Name))
                    End Select
                End If
            End While
        End Sub

        ''' <summary>
        ''' Building the map from the container must come first, because FillKeyValueSettings asks
        ''' the cache without a container and would throw otherwise.
        ''' </summary>
        Public Sub Load() Implements IKeyValueSettingRepository.Load
            ' Load cache
            GetKeyPropertyInfoDict(Me.KeyValueContainer)

            Dim qb As New KeyValueSettingLoadQueryBuilder(Me.Manifest)

            ' The base class hands the reader to FillKeyValueSettings, and the command is disposed
            ' when the Using ends.
            Using sqCmd As SQLiteCommand = qb.GetLoadQuery(Me.KeyValueContainer)
                ExecuteDataReader(sqCmd, AddressOf FillKeyValueSettings)
            End Using
        End Sub

#End Region

#Region " Save "

        ''' <summary>
        ''' Save writes the container's current values through the save builder and does not touch
        ''' the cached property map.
        ''' </summary>
        Public Sub Save() Implements IKeyValueSettingRepository.Save
            Dim qb As New KeyValueSettingSaveQueryBuilder(Me.Manifest)

            Using sqModifyCmd As SQLiteCommand = qb.GetSaveQuery(Me.KeyValueContainer)
                ExecuteNonQuery(sqModifyCmd)
            End Using
        End Sub

#End Region

#Region " Helper for storing property info "

        ''' <summary>
        ''' To cache key-value setting related PropertyInfos inside the KeyValueContainer
        ''' </summary>
        ''' <remarks></remarks>
        Private Class KeyValueInfo
            ''' <summary>
            ''' This property is paired with the owning container below, because SetValue needs the
            ''' exact instance that declares the property, and nested settings live on objects other
            ''' than the root.
            ''' </summary>
            Public ReadOnly Property PropertyInfo As PropertyInfo

            Public ReadOnly Property KeyValueContainer As IKeyValueContainer

            Public Sub New(propertyInfo As PropertyInfo, keyValueContainer As IKeyValueContainer)
                Me.PropertyInfo = propertyInfo
                Me.KeyValueContainer = keyValueContainer
            End Sub
        End Class


        ''' <summary>
        ''' Returns a dictionary of key-value setting related PropertyInfos from the cache
        ''' </summary>
        ''' <returns>Dictionary of PropertyInfos</returns>
        ''' <remarks></remarks>
        Private Function GetKeyPropertyInfoDict() As Dictionary(Of String, KeyValueInfo)
            Return GetKeyPropertyInfoDict(Nothing)
        End Function

        ''' <summary>
        ''' Returns a dictionary of key-value setting related PropertyInfos of the type provided.
        ''' Will do this from cache if needed
        ''' </summary>
        ''' <param name="ent">The entity to get the PropertyInfos for. Can be empty (e.g. no values in it) when
        ''' cache already exists</param>
        ''' <returns>Dictionary of PropertyInfos</returns>
        ''' <remarks></remarks>
        Private Function GetKeyPropertyInfoDict(ByVal ent As IKeyValueContainer) As Dictionary(Of String, KeyValueInfo)
            ' The dictionary starts empty; a cache hit replaces it with the stored dictionary, and
            ' a miss fills it and stores it.
            Dim result As New Dictionary(Of String, KeyValueInfo)

            Dim cacheKey As String = CACHE_SQLITE_KEY_PROPERTY_DICT

            ' Do we have a cache for object+method?
            If Me.Manifest.DynamicObjectCache.ContainsKey(cacheKey) Then
                ' On a hit with ent given, the entries are rebuilt so they bind to the container
                ' objects of ent.
                result = DirectCast(Me.Manifest.DynamicObjectCache(cacheKey), Dictionary(Of String, KeyValueInfo))
                If ent IsNot Nothing Then
                    result.Clear()
                    AppendKeyPropertyInfoDict(result, ent, Nothing)
                End If

            Else
                ' No: create a new dict, fill from object, and cache
                ' Check object
                If ent Is Nothing Then
                    ' A first call must supply a container, since the map can only be built by
                    ' reflecting over a live instance.
                    Throw New NullReferenceException("Cache was requested while cache was not generated yet (ent = nothing)")
                End If

                AppendKeyPropertyInfoDict(result, ent, Nothing)

                ' The map is stored only after the walk finishes; if the walk throws, nothing is
                ' cached and the next call tries again.
                Me.Manifest.DynamicObjectCache.Add(cacheKey, result)
            End If

            Return result
        End Function


        ''' <summary>
        ''' Walks the public properties of ent and adds one entry for each supported value property,
        ''' keyed by its dotted path in lowercase; nested containers are walked recursively with
        ''' their own path as the prefix.
        ''' </summary>
        Private Sub AppendKeyPropertyInfoDict(ByVal keyPropertyInfoDict As Dictionary(Of String, KeyValueInfo),
                                              ByVal ent As IKeyValueContainer,
                                              ByVal keyNamePrefix As String)
            Dim tp As Type = ent.GetType()
            Dim propertyName As String

            ' Sort properties by name for easier debugging
            For Each p As PropertyInfo In tp.GetProperties.SortByName()

                If keyNamePrefix Is Nothing Then
                    propertyName = p.Name.ToLower()
                Else
                    ' For example, property Width under a container property named Label gives the
                    ' key "label.width"; each further level adds another dot.
                    propertyName = String.Format("{0}.{1}", keyNamePrefix, p.Name).ToLower()
                End If

                ' The five value types here must stay in step with the cases in
                ' FillKeyValueSettings, which throws for any property type it cannot read.
                Select Case p.PropertyType
                    Case GetType(String)
                        ' Dictionary.Add throws on a repeated key, so two properties whose
                        ' lowercased paths match stop the walk.
                        keyPropertyInfoDict.Add(propertyName, New KeyValueInfo(p, ent))
                    Case GetType(Integer)
                        keyPropertyInfoDict.Add(propertyName, New KeyValueInfo(p, ent))
                    Case GetType(Boolean)
                        keyPropertyInfoDict.Add(propertyName, New KeyValueInfo(p, ent))
                    Case GetType(Double)
                        keyPropertyInfoDict.Add(propertyName, New KeyValueInfo(p, ent))
                    Case GetType(List(Of Integer))
                        keyPropertyInfoDict.Add(propertyName, New KeyValueInfo(p, ent))
                    Case Else
                        If GetType(IKeyValueContainer).IsAssignableFrom(p.PropertyType) Then
                            ' Append key-value container (recurse)
                            Dim newEnt As IKeyValueContainer = DirectCast(p.GetValue(ent), IKeyValueContainer)
                            AppendKeyPropertyInfoDict(keyPropertyInfoDict, newEnt, propertyName)

                        Else
                            ' Other
                            Throw New NotImplementedException()
                        End If

                End Select
            Next

        End Sub


#End Region

    End Class

End Namespace
