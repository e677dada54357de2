Imports System.Globalization
Imports LanviRio.Common
Imports LanviRio.Common.Exceptions
Imports LanviRio.Domain.FieldDefinition
Public Class DataTableColumnValidator
	''' <summary>
	''' Caps rules per column: each row adds at most one rule, so when the count reaches 399 one
	''' abort message is added, leaving 400.
	''' </summary>
	Private Const CONST_MAX_VALIDATION_ERRORS As Integer = 400

	Public Sub New(dt As DataTable)
		Datatable = dt
	End Sub

	Public ReadOnly Property Datatable As DataTable

	''' <summary>
	''' Used only for date and time parsing; integer and double checks use the thread's current
	''' culture.
	''' </summary>
	Public Property Culture As CultureInfo = CultureInfo.CurrentCulture

	''' <summary>
	''' cln is zero-based but reported one-based; the first DataRow is reported as row 2, each later
	''' row one higher.
	''' </summary>
	Public Function Validate(ByVal cln As Integer, ByVal field As IBaseFieldDefinition) As ValidationResult
		Dim result As New ValidationResult
		Dim startRowIndex As Integer = 2
		Dim columnNumber As Integer = cln + 1

		For Each rw As DataRow In Datatable.Rows
			Dim value As Object = rw(cln)
			Dim info As New ValidateCellInfo With {
				.field = field,
				.value = value,
				.v = result,
				.rowNumber = startRowIndex,
				.columnNumber = columnNumber
			}
			SwitchValidateCell(field.GetType(), info)
			If result.Rules.Count >= CONST_MAX_VALIDATION_ERRORS - 1 Then
				result.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.Import, String.Format(Language.My.Resources.LangResource._0TooManyValidationErrorsOccuredAbortingValidation, field.Name)))
				Exit For
			End If
			startRowIndex += 1
		Next
		Return result
	End Function


	''' <summary>
	''' Each validator appends at most one rule to info.v. String, Boolean and Text accept anything;
	''' Color is checked as an integer because GetValue uses CInt.
	''' </summary>
	Public Sub SwitchValidateCell(fieldType As Type, info As ValidateCellInfo)

		Select Case fieldType
			Case GetType(IdFieldDefinition)
				ValidateInteger(info)
			Case GetType(ModifiedFieldDefinition)
				ValidateDate(info)
			Case GetType(StringFieldDefinition)
			Case GetType(IntegerFieldDefinition)
				ValidateInteger(info)
			Case GetType(DoubleFieldDefinition)
				ValidateDouble(info)
			Case GetType(DateFieldDefinition)
				ValidateDate(info)
			Case GetType(TimeFieldDefinition)
				ValidateTime(info)
			Case GetType(ColorFieldDefinition)
				ValidateInteger(info)
			Case GetType(BooleanFieldDefinition)
			Case GetType(PictureFieldDefinition)
				ValidatePicture(info)
			Case GetType(EnumFieldDefinition)
				ValidateEnum(info)
			Case GetType(TextFieldDefinition)
			Case GetType(ConcatFieldDefinition)
				ValidateFormula(info)
			Case GetType(AgeFieldDefinition)
				ValidateFormula(info)
			Case GetType(AnniversaryFieldDefinition)
				ValidateFormula(info)
			Case Else
				Throw New SelectCaseNotImplementedException($"Type '{fieldType.Name}' is not implemented")
		End Select
	End Sub

	''' <summary>
	''' Format slots are 0 row, 1 column, 2 cell text, 3 target type name and 4 field name; DBNull
	''' shows as empty text.
	''' </summary>
	Private Sub AddFailureRow(info As ValidateCellInfo, datatype As Type)
		info.v.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.Import,
																							String.Format(Language.My.Resources.LangResource._4ErrorOnRow0Column1Value2CannotBeConvertedToDatatype3, info.rowNumber, info.columnNumber, info.value.ToString, datatype.Name, info.field.Name)))
	End Sub

	''' <summary>
	''' Formula fields fail on every row, so a mapped formula column hits the error cap after 399
	''' rows.
	''' </summary>
	Private Sub ValidateFormula(ByVal info As ValidateCellInfo)
		AddFailureRow(info, info.field.GetType())
	End Sub

	Private Sub ValidateInteger(info As ValidateCellInfo)
		' Empty text, including DBNull, is accepted; And evaluates both sides, so TryParse still
		' runs. "12" passes, "12.5" and "abc" fail.
		Dim bValue = Not String.IsNullOrEmpty(info.value.ToString)
		Dim result As Integer = 0
		If bValue And Integer.TryParse(info.value.ToString(), result) = False Then
			'if not a value then add error
			AddFailureRow(info, GetType(Integer))
		End If
	End Sub

	Private Sub ValidateDate(info As ValidateCellInfo)
		Dim bValue = Not String.IsNullOrEmpty(info.value.ToString)
		Dim result As Date
		' GetValue parses DateFieldDefinition cells with the same Culture, so a date cell that
		' passes here will parse there.
		If bValue And DateTime.TryParse(info.value.ToString(), Culture, DateTimeStyles.None, result) = False Then
			'if not a value then add error
			AddFailureRow(info, GetType(DateTime))
		End If
	End Sub

	Private Sub ValidateTime(ByVal info As ValidateCellInfo)
		Dim bDateTime = Not String.IsNullOrEmpty(info.value.ToString)
		Dim result As TimeOnly
		' Mirrors GetValue: a cell fails only when it reads neither as a time of day nor as a full
		' date and time under Culture.
		If bDateTime And TimeOnly.TryParse(info.value.ToString(), Culture, result) = False Then
			Dim bDate = Not String.IsNullOrEmpty(info.value.ToString)
			Dim resultDate As Date
			If bDate And DateTime.TryParse(info.value.ToString(), Culture, DateTimeStyles.None, resultDate) = False Then
				AddFailureRow(info, GetType(TimeOnly))
			End If
		End If
	End Sub

	Private Sub ValidateDouble(ByVal info As ValidateCellInfo)
		Dim bValue = Not String.IsNullOrEmpty(info.value.ToString)
		Dim result As Double = 0
		' Uses the current culture, so "1,5" passes where comma is the decimal separator.
		If bValue And Double.TryParse(info.value.ToString(), result) = False Then
			'if not a value then add error
			AddFailureRow(info, GetType(Double))
		End If
	End Sub

	Private Sub ValidatePicture(ByVal info As ValidateCellInfo)
		' Only byte arrays are checked, by decoding them into a Bitmap and discarding it; DBNull
		' or text passes.
		If TypeOf info.value Is Byte() Then
			Try
				Using ms As New IO.MemoryStream(CType(info.value, Byte()))
					Dim p As New System.Drawing.Bitmap(ms)
					p.Dispose()
				End Using
			Catch ex As Exception
				AddFailureRow(info, GetType(System.Drawing.Bitmap))
			End Try
		End If
	End Sub


	Private Sub ValidateEnum(ByVal info As ValidateCellInfo)

		Dim isValueFoundInEnumList As Boolean
		'convert to INTEGER
		Dim v As Integer = 0
		' DBNull gives empty text, which fails TryParse, so the DBNull test only sees numeric
		' text. Non-numeric text adds no rule.
		If Integer.TryParse(info.value.ToString(), v) Then
			If Not TypeOf info.value Is DBNull Then
				Dim f As EnumFieldDefinition = CType(info.field, EnumFieldDefinition)
				Dim dbValue As Integer = CInt(info.value)
				' find value
				For Each item In f.EnumList.Items
					If item.Key = dbValue Then
						isValueFoundInEnumList = True
						Exit For
					End If
				Next
				' An unknown key is only a warning, since GetValue substitutes DefaultValue rather
				' than failing.
				If isValueFoundInEnumList = False Then
					' add warning if not found
					info.v.Rules.Add(New ValidationRuleWarning(Language.My.Resources.LangResource.Import,
																						 String.Format(Language.My.Resources.LangResource._4ErrorOnRow0Column1EnumValue2IsNotPresentInEnumList3, info.rowNumber, info.columnNumber, info.value.ToString(), f.EnumList.Name, info.field.Name)))
				End If
			End If
		End If
	End Sub

End Class
