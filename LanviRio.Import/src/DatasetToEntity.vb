Imports System.Globalization
Imports LanviRio.Common
Imports LanviRio.Common.Exceptions
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Public Class DatasetToEntity
	Private entRep As IEntityRepository
	Public ReadOnly Property Manifest As IManifest
	Public ReadOnly Property DataTable As DataTable
	''' <summary>
	''' Pairs each target field definition with an integer; stored as given.
	''' </summary>
	Public ReadOnly Property Mapping As IEnumerable(Of KeyValuePair(Of IBaseFieldDefinition, Integer))
	Public ReadOnly Property ValidationResult As ValidationResult
	Public ReadOnly Property Culture As CultureInfo

	Public Event ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedDoubleEventArgs)

	Public Sub New(ByVal manifest As IManifest, ByVal dataTable As DataTable, ByVal mapping As IEnumerable(Of KeyValuePair(Of IBaseFieldDefinition, Integer)), ByVal culture As CultureInfo)
		Me._Manifest = manifest
		Me._DataTable = dataTable
		Me._Mapping = mapping
		Me._Culture = culture
	End Sub


	''' <summary>
	''' CInt converts with Visual Basic rules, so numeric text such as "42" gives 42, while DBNull
	''' or non-numeric text throws InvalidCastException.
	''' </summary>
	Private Function GetExistingId(ByVal valueId As Object) As Integer
		Return CInt(valueId)
	End Function

	''' <summary>
	''' Writes the value through reflection, so its runtime type must be assignable to the property
	''' type or SetValue throws.
	''' </summary>
	Private Sub SetEntityValue(ByVal p As EntityPropertiesHelper.EntityPropertyInfo, ByVal ent As DynamicEntityBase, ByVal value As Object)
		p.PropertyInfo.SetValue(ent, value)
	End Sub

	''' <summary>
	''' Id 0 means a new entity; an id the repository does not know also yields a new entity instead
	''' of an error.
	''' </summary>
	Private Function GetEntity(ByVal id As Integer) As DynamicEntityBase
		If id = 0 Then
			'new entity
			Return Manifest.GetNewEntity()
		Else
			'existing entity
			Dim ent As DynamicEntityBase = entRep.GetBy(id)
			If ent Is Nothing Then
				Return Manifest.GetNewEntity()
			Else
				Return ent
			End If
		End If
	End Function

	''' <summary>
	''' Writes every row of the table into the database, in row order: the mapped id column (if any)
	''' picks the entity to update, otherwise a new entity is made; each other mapped column is
	''' converted by GetValue and set on its field. ProgressChanged reports the percentage after
	''' each row. The first row that fails stops the import with a failed rule in ValidationResult.
	''' </summary>
	Public Sub ImportIntoDatabase()
		Me._ValidationResult = New ValidationResult
		entRep = DAL.Factory.GetEntityRepositoryInstance(Manifest, Manifest.EntityType)
		Dim properties As Dictionary(Of Integer, EntityPropertiesHelper.EntityPropertyInfo) = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(Manifest.EntityType)
		Dim idMapping = Mapping.Where(Function(m) TypeOf m.Key Is IdFieldDefinition)
		Dim rowCount As Integer = DataTable.Rows.Count

		For i As Integer = 0 To rowCount - 1
			Dim rw As DataRow = DataTable.Rows(i)
			Try
				' An empty id cell gives Nothing, which GetExistingId turns into 0: a new entity.
				Dim id As Integer = 0
				If idMapping.Any() Then
					Dim idField As IBaseFieldDefinition = idMapping.First().Key
					id = GetExistingId(GetValue(idField.GetType(), idField, rw(idMapping.First().Value)))
				End If
				Dim ent As DynamicEntityBase = GetEntity(id)

				For Each map As KeyValuePair(Of IBaseFieldDefinition, Integer) In Mapping
					If TypeOf map.Key Is IdFieldDefinition Then Continue For
					SetEntityValue(properties(map.Key.Id), ent, GetValue(map.Key.GetType(), map.Key, rw(map.Value)))
				Next

				entRep.Save(ent)
			Catch ex As Exception
				' Rows are reported as the validator does: the first data row is row 2.
				ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.Import, String.Format(Language.My.Resources.LangResource.UnableToImportRow0, i + 2), ex))
				Exit Sub
			End Try
			RaiseEvent ProgressChanged(Me, New ProgressChangedDoubleEventArgs((i + 1) / rowCount * 100, Nothing))
		Next

		ValidationResult.Rules.Add(New ValidationRuleSucces(Language.My.Resources.LangResource.Import, String.Format(Language.My.Resources.LangResource.SuccesfullyImported0Entities, rowCount)))
	End Sub

	''' <summary>
	''' Empty text or DBNull gives Nothing, except False for booleans and the field default for
	''' enums. Because Or evaluates both sides, value must not be Nothing or ToString throws.
	''' </summary>
	Public Function GetValue(ByVal fieldType As Type, ByVal field As IBaseFieldDefinition, ByVal value As Object) As Object

		Select Case fieldType
			Case GetType(IdFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return Nothing
				Else
					' CInt rounds fractional text to the nearest even integer, so "2.5" becomes 2
					' and "3.5" becomes 4.
					Return CInt(value)
				End If
			Case GetType(ModifiedFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return Nothing
				Else
					' CDate parses with the current culture, not the Culture property used for
					' date fields below.
					Return CDate(value)
				End If
			Case GetType(StringFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return Nothing
				Else
					Return CStr(value)
				End If
			Case GetType(IntegerFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return Nothing
				Else
					Return CInt(value)
				End If
			Case GetType(DoubleFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return Nothing
				Else
					Return CDbl(value)
				End If
			Case GetType(DateFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return Nothing
				Else
					Return DateTime.Parse(CStr(value), Culture, DateTimeStyles.None)
				End If
			Case GetType(TimeFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return Nothing
				Else
					' Time-only text such as "14:30" is tried first, then a full date and time
					' whose time of day is kept; anything else gives Nothing.
					If TimeOnly.TryParse(value.ToString, Culture, Nothing) Then
						Return TimeOnly.Parse(CStr(value), Culture, DateTimeStyles.None)
					Else
						If DateTime.TryParse(value.ToString, Culture, DateTimeStyles.None, Nothing) Then
							Return TimeOnly.FromDateTime(DateTime.Parse(CStr(value), Culture, DateTimeStyles.None))
						Else
							Return Nothing
						End If
					End If
				End If
			Case GetType(ColorFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return Nothing
				Else
					Return System.Drawing.Color.FromArgb(CInt(value))
				End If
			Case GetType(BooleanFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return False
				Else
					Dim s As String = value.ToString
					Dim b As Boolean
					' Boolean.TryParse accepts "true" or "false" in any case; apart from that only
					' "1" is True, so "yes" or "0" give False.
					If Boolean.TryParse(s, b) Then
						Return b
					Else
						If s = "1" Then
							Return True
						Else
							Return False
						End If
					End If
				End If
			Case GetType(PictureFieldDefinition)
				If TypeOf value Is Byte() Then
					' The stream stays open because a Bitmap reads from its source stream for its
					' lifetime.
					Return New System.Drawing.Bitmap(New System.IO.MemoryStream(CType(value, Byte())))
				Else
					Return Nothing
				End If
			Case GetType(EnumFieldDefinition)
				Dim f2 As EnumFieldDefinition = CType(field, EnumFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return f2.DefaultValue
				Else
					Dim v As Integer = 0
					' Numeric text like "3" returns the list item whose Key is 3, not the integer;
					' "3.0", non-numeric text or an unknown key fall back to DefaultValue.
					If Integer.TryParse(value.ToString, v) Then
						Dim k As Integer = CInt(value)

						' find value
						For Each item In f2.EnumList.Items
							If item.Key = k Then
								Return item
							End If
						Next

					End If
					Return f2.DefaultValue
				End If
			Case GetType(TextFieldDefinition)
				If IsDBNull(value) Or String.IsNullOrEmpty(value.ToString) Then
					Return Nothing
				Else
					Return CStr(value)
				End If
			' Calculated field types cannot be imported; the validator reports every cell of them
			' as a failure.
			Case GetType(AgeFieldDefinition)
				Throw New ArgumentException()
			Case GetType(ConcatFieldDefinition)
				Throw New ArgumentException()
			Case GetType(AnniversaryFieldDefinition)
				Throw New ArgumentException()
			' Select Case compares exact types, so a subclass of a listed definition also lands
			' here.
			Case Else
				Throw New SelectCaseNotImplementedException($"Type '{fieldType}' is not implemented")
		End Select

	End Function

End Class
