Imports LanviRio.Common
Imports LanviRio.Common.Exceptions
Imports LanviRio.Import.My.Resources
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Components.Bindings
Imports System.Globalization

Public Class CntFieldMapping
    Public Event SelectedIndexChanged(sender As Object, e As EventArgs)
    Public Event ValidationStarted(sender As Object, e As EventArgs)
    Public Event ValidationFinished(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Set while the constructor and LoadControl fill the combo box, so that the
    ''' SelectedIndexChanged handler ignores those changes and does not start a validation.
    ''' </summary>
    Private isLoading As Boolean

    ''' <summary>
    ''' Increased on every user change of the selection, so that a validation that finishes after a
    ''' newer change can tell that its result is no longer wanted.
    ''' </summary>
    Private validationVersion As Integer

    Public Sub New()
        isLoading = True

        ' Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        TxtValidateResult.Text = String.Format(LangResource._0RowsWithValidationErrors, 0)

        isLoading = False
    End Sub

    Public Property EntityField As IBaseFieldDefinition

    Public Property ColumnNames As IEnumerable(Of String)

    Public Property DataTable As DataTable

    Public Property Culture As CultureInfo = CultureInfo.CurrentCulture

    ''' <summary>
    ''' Zero-based index into ColumnNames; -1 means the "None" entry is chosen and nothing is
    ''' mapped.
    ''' </summary>
    Public Property SelectedColumn As Integer = -1

    Public ReadOnly Property ValidationResult As ValidationResult

    Public ReadOnly Property HasMapping As Boolean
        Get
            Return SelectedColumn <> -1
        End Get
    End Property

    ''' <summary>
    ''' EntityField and ColumnNames must be set first, because Name is read from EntityField and
    ''' ColumnNames is enumerated.
    ''' </summary>
    Public Sub LoadControl()
        isLoading = True

        TxtEntityFieldName.Text = EntityField.Name
        TxtEntityFieldDatatype.Text = GetFieldDataTypeName(EntityField.GetType)

        If TypeOf EntityField Is IdFieldDefinition Then
            PicPK.Visible = True
        End If

        ' Clears any earlier mapping and tells listeners before the list is rebuilt.
        SelectedColumn = -1
        RaiseEvent SelectedIndexChanged(Me, New EventArgs)

        CmbDatasetField.Items.Clear()
        ' Entry 0 is always "None", so combo indexes are one higher than column indexes.
        CmbDatasetField.Items.Add(LangResource.None)

        For Each columnName As String In ColumnNames
            CmbDatasetField.Items.Add(columnName)
        Next

        ' Selects "None" while isLoading is still True, so the handler returns at once and
        ' SelectedColumn stays -1.
        CmbDatasetField.SelectedIndex = 0

        isLoading = False
    End Sub

    Public Function GetFieldDataTypeName(fieldType As Type) As String
        ' Select Case on a Type matches the exact runtime type only, so a subclass of a listed
        ' definition falls through to Case Else.
        Select Case fieldType
            Case GetType(IdFieldDefinition) : Return GetType(Integer).Name
            Case GetType(ModifiedFieldDefinition) : Return GetType(Date).Name
            Case GetType(StringFieldDefinition) : Return GetType(String).Name
            Case GetType(IntegerFieldDefinition) : Return GetType(Integer).Name
            Case GetType(DoubleFieldDefinition) : Return GetType(Double).Name
            Case GetType(DateFieldDefinition) : Return GetType(Date).Name
            Case GetType(TimeFieldDefinition) : Return GetType(TimeOnly).Name
            Case GetType(ColorFieldDefinition) : Return GetType(Integer).Name
            Case GetType(BooleanFieldDefinition) : Return GetType(Boolean).Name
            Case GetType(PictureFieldDefinition) : Return GetType(Bitmap).Name
            Case GetType(EnumFieldDefinition) : Return GetType(Integer).Name
            Case GetType(TextFieldDefinition) : Return GetType(String).Name
            ' These field kinds have no importable data type and are refused with
            ' ArgumentException.
            Case GetType(AgeFieldDefinition) : Throw New ArgumentException()
            Case GetType(ConcatFieldDefinition) : Throw New ArgumentException()
            Case GetType(AnniversaryFieldDefinition) : Throw New ArgumentException()
            Case Else
                Throw New SelectCaseNotImplementedException($"Type '{fieldType}' is not implemented")
        End Select
    End Function

    Public Function GetMappingOrDefault() As KeyValuePair(Of IBaseFieldDefinition, Integer)
        If SelectedColumn > -1 Then
            Return New KeyValuePair(Of IBaseFieldDefinition, Integer)(EntityField, SelectedColumn)
        Else
            ' With no mapping, the default pair has a Nothing key and 0 as its value, and 0 is
            ' also a real column index; check HasMapping or the key to tell them apart.
            Return New KeyValuePair(Of IBaseFieldDefinition, Integer)
        End If
    End Function

    ''' <summary>
    ''' Drops the references to the field, the column list and the table when the control is
    ''' disposed.
    ''' </summary>
    Private Sub CntFieldMapping_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        EntityField = Nothing
        ColumnNames = Nothing
        DataTable = Nothing
    End Sub

    Private Async Sub CmbDatasetField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbDatasetField.SelectedIndexChanged
        If isLoading Then Return

        validationVersion += 1
        Dim version As Integer = validationVersion

        ' Takes off one for the "None" entry: combo index 3 gives column 2, and "None" at index 0
        ' gives -1.
        SelectedColumn = CmbDatasetField.SelectedIndex - 1

        If SelectedColumn > -1 Then
            Dim validator As New DataTableColumnValidator(DataTable) With {
                .Culture = Culture
            }

            Dim result As ValidationResult = Nothing

            TxtValidateResult.Text = LangResource.Validating
            TxtValidateResult.BackColor = SystemColors.Info
            RaiseEvent ValidationStarted(Me, New EventArgs)

            ' The validator runs on a thread-pool task so the UI stays responsive. After the
            ' Await, the code runs again on the UI thread's context, where the controls can be
            ' changed.
            Dim column As Integer = SelectedColumn
            Dim field As IBaseFieldDefinition = EntityField
            Dim validationTask As New Task(Sub()
                                               result = validator.Validate(column, field)
                                           End Sub)
            validationTask.Start()
            Await validationTask

            ' A stale result is dropped, but its finish is still reported so the form's busy count
            ' falls back and the form weighs the current mapping again.
            If version <> validationVersion Then
                RaiseEvent ValidationFinished(Me, New EventArgs)
                RaiseEvent SelectedIndexChanged(Me, New EventArgs)
                Return
            End If

            ' Rules.Count is read before the primary-key notes below are added, so those notes are
            ' not counted in the shown number.
            TxtValidateResult.Text = String.Format(LangResource._0RowsWithValidationErrors, result.Rules.Count)
            If result.Valid Then
                TxtValidateResult.BackColor = Color.LimeGreen
            Else
                TxtValidateResult.BackColor = Color.LightCoral
            End If

            ' Primary-key fields get three extra success rules with import notes, added to the
            ' stored result.
            If TypeOf EntityField Is IdFieldDefinition Then
                result.Rules.Add(New ValidationRuleSucces(LangResource.Import, LangResource.ImportPKMessage1))
                result.Rules.Add(New ValidationRuleSucces(LangResource.Import, LangResource.ImportPKMessage2))
                result.Rules.Add(New ValidationRuleSucces(LangResource.Import, LangResource.ImportPKMessage3))
            End If

            _ValidationResult = result
            RaiseEvent ValidationFinished(Me, New EventArgs)
        Else
            ' Choosing "None" resets the display to zero errors and clears the stored result.
            TxtValidateResult.Text = String.Format(LangResource._0RowsWithValidationErrors, 0)
            TxtValidateResult.BackColor = SystemColors.Control
            _ValidationResult = Nothing
        End If

        ' Raised on every user change, both after a validation and after a reset.
        RaiseEvent SelectedIndexChanged(Me, New EventArgs)
    End Sub
End Class
