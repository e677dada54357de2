Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.UI.Components

Public Class FrmQuickSearch

#Region "Fields"

    Private ReadOnly isLoaded As Boolean
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.UiViewer)

    Private fieldsToSearch As IEnumerable(Of IBaseFieldDefinition)
#End Region

#Region "Constructors"

    Public Sub New(ByVal manifest As IManifest)
        Font = FontSizePercentageHelper.AdjustFont(Font)
        InitializeComponent()
        _Manifest = manifest
        InitializeFieldsList()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Keeps only the field kinds that InitializeFilter can turn into a condition, in manifest
    ''' order, and lists each one in CntFields with its box ticked, so by default every field is
    ''' searched.
    ''' </summary>
    Private Sub InitializeFieldsList()

        ' The Where query is stored without being materialised, so each later read of
        ' fieldsToSearch, including the indexed read in InitializeFilter, runs the filter over the
        ' manifest fields again.
        fieldsToSearch = Manifest.EntityDefinition.Fields.Where(Function(x) TypeOf x Is StringFieldDefinition _
                                                                              Or TypeOf x Is TextFieldDefinition _
                                                                              Or TypeOf x Is ConcatFieldDefinition _
                                                                              Or TypeOf x Is DateFieldDefinition _
                                                                              Or TypeOf x Is TimeFieldDefinition _
                                                                              Or TypeOf x Is DoubleFieldDefinition _
                                                                              Or TypeOf x Is AgeFieldDefinition _
                                                                              Or TypeOf x Is AnniversaryFieldDefinition _
                                                                              Or TypeOf x Is IntegerFieldDefinition)

        For Each fieldDefinition In fieldsToSearch

            ' Item i of the checked list is fieldsToSearch(i); InitializeFilter depends on this
            ' one-to-one order to map a ticked row back to its field definition.
            CntFields.CheckedListBox.Items.Add(fieldDefinition.Name, True)

        Next
    End Sub

    ''' <summary>
    ''' Fills the public Filter: it is named after the search text, gets the entity's default
    ''' columns and joins its conditions with Or, so a record matches when any one condition holds.
    ''' Each ticked field adds zero, one or three conditions, depending on its kind and on whether
    ''' the text parses as a number.
    ''' </summary>
    Private Sub InitializeFilter()
        Filter.Name = TxtSearchFor.Text
        Filter.Columns = Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection
        Filter.ConditionRoot.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.Or

        If Not String.IsNullOrEmpty(TxtSearchFor.Text) Then

            Dim fields As New List(Of IBaseFieldDefinition)

            For i = 0 To CntFields.CheckedListBox.Items.Count - 1

                If CntFields.CheckedListBox.GetItemCheckState(i) = CheckState.Checked Then

                    ' Row index i is used as a position in fieldsToSearch, which works only
                    ' because both lists have the same order.
                    Dim fieldDefinition = fieldsToSearch(i)
                    Dim value = TxtSearchFor.Text

                    ' A single leading and a single trailing percent sign are removed only for the
                    ' numeric parses below. For example, "%12%" becomes "12", while "%%" becomes
                    ' an empty string that parses as nothing, so no numeric condition is added.
                    If value.StartsWith("%") Then
                        value = value.Substring(1, value.Length - 1)
                    End If

                    If value.EndsWith("%") Then
                        value = value.Substring(0, value.Length - 1)
                    End If

                    ' Exact type match: a subclass of one of these definitions is not caught by
                    ' its case and goes to Case Else as a text match.
                    Select Case fieldDefinition.GetType

                        Case GetType(DoubleFieldDefinition)
                            Dim doubleValue As Double

                            ' Double.TryParse reads the text with the current culture, so the
                            ' decimal separator depends on the user's settings; text that does not
                            ' parse adds no condition for this field.
                            If Double.TryParse(value, doubleValue) Then
                                Dim cDouble As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New DoubleFieldEqualsOperator With {.Value = doubleValue}}}

                                Filter.ConditionRoot.Conditions.Add(cDouble)
                            End If

                        Case GetType(IntegerFieldDefinition)
                            Dim intValue As Integer

                            If Integer.TryParse(value, intValue) Then
                                Dim [cInt] As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New IntegerFieldEqualsOperator With {.Value = intValue}}}

                                Filter.ConditionRoot.Conditions.Add([cInt])
                            End If

                        ' Age and anniversary fields are compared as whole numbers with the same
                        ' integer equality operator as integer fields.
                        Case GetType(AgeFieldDefinition)
                            Dim intValue As Integer

                            If Integer.TryParse(value, intValue) Then
                                Dim [cInt] As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New IntegerFieldEqualsOperator With {.Value = intValue}}}

                                Filter.ConditionRoot.Conditions.Add([cInt])
                            End If

                        Case GetType(AnniversaryFieldDefinition)
                            Dim intValue As Integer

                            If Integer.TryParse(value, intValue) Then
                                Dim [cInt] As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New IntegerFieldEqualsOperator With {.Value = intValue}}}

                                Filter.ConditionRoot.Conditions.Add([cInt])
                            End If

                        Case GetType(DateFieldDefinition)
                            Dim intValue As Integer

                            ' One number is tried against the day, the month and the year, all
                            ' joined by the root Or. For example, 12 matches any date on the 12th,
                            ' any date in December, or any date in year 12.
                            If Integer.TryParse(value, intValue) Then
                                Dim cDay As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New DateFieldPartEqualsOperator With {.DatePart = DatePart.Day, .Value = intValue}}}
                                Dim cMonth As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New DateFieldPartEqualsOperator With {.DatePart = DatePart.Month, .Value = intValue}}}
                                Dim cYear As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New DateFieldPartEqualsOperator With {.DatePart = DatePart.Year, .Value = intValue}}}

                                Filter.ConditionRoot.Conditions.Add(cDay)
                                Filter.ConditionRoot.Conditions.Add(cMonth)
                                Filter.ConditionRoot.Conditions.Add(cYear)
                            End If

                        Case GetType(TimeFieldDefinition)
                            Dim intValue As Integer

                            ' In the same way, a number matches a time whose hour, minute or
                            ' second equals it. For example, 5 matches 05:xx:xx, xx:05:xx and
                            ' xx:xx:05.
                            If Integer.TryParse(value, intValue) Then
                                Dim cHour As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New TimeFieldPartEqualsOperator With {.TimePart = Domain.Conditions.Operators.TimePart.Hour, .Value = intValue}}}
                                Dim cMinute As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New TimeFieldPartEqualsOperator With {.TimePart = Domain.Conditions.Operators.TimePart.Minute, .Value = intValue}}}
                                Dim cSecond As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New TimeFieldPartEqualsOperator With {.TimePart = Domain.Conditions.Operators.TimePart.Second, .Value = intValue}}}

                                Filter.ConditionRoot.Conditions.Add(cHour)
                                Filter.ConditionRoot.Conditions.Add(cMinute)
                                Filter.ConditionRoot.Conditions.Add(cSecond)
                            End If

                        Case Else
                            ' Text fields get the raw search text, with its percent signs kept, so
                            ' that they serve as wildcards in the like match.
                            Dim c As New Condition With {.EntityProperty = New FieldProperty With {.Field = fieldDefinition, .Operator = New StringFieldLikeOperator With {.Value = TxtSearchFor.Text}}}
                            Filter.ConditionRoot.Conditions.Add(c)
                    End Select
                End If
            Next
        End If


        ' Set only on this path, so after Cancel, or after OK with whitespace-only text,
        ' EntityPanelAppearanceInfo is still Nothing.
        _EntityPanelAppearanceInfo = New PanEntityAppearanceInfo(My.Resources.BitmapResource16x16.filter_zoom)
    End Sub

#End Region

#Region "Event handling"

    Private Sub TxtSearchFor_TextChanged(sender As Object, e As EventArgs) Handles TxtSearchFor.TextChanged
        If isLoaded Then Filter.Name = TxtSearchFor.Text
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        ' Whitespace-only text never builds a filter and closes the dialog as Cancel, so a caller
        ' that checks for DialogResult.OK always gets a Filter that has been set up.
        If Not String.IsNullOrWhiteSpace(TxtSearchFor.Text) Then
            InitializeFilter()
            DialogResult = DialogResult.OK
        Else
            DialogResult = DialogResult.Cancel
        End If
        Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub FrmSearch_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The text box gets focus after the form is on screen, because focusing it earlier in the
        ' constructor would have no effect.
        Me.ClampSizeWithinCurrentScreen()
        TxtSearchFor.Focus()
        ' The text is pre-filled with two wildcards, and the caret is placed between them, so
        ' typed text becomes "%term%", which text fields match anywhere within their value.
        TxtSearchFor.Text = "%%"
        TxtSearchFor.Select(1, 0)
    End Sub

    Private Sub TxtSearchFor_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearchFor.KeyDown
        ' Enter with non-blank text runs the same path as the OK button; with blank text, Enter
        ' does nothing here.
        If e.KeyCode = Keys.Enter And Not String.IsNullOrWhiteSpace(TxtSearchFor.Text) Then
            BtnOk_Click(sender, e)
        End If
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Set once in the constructor before InitializeFieldsList runs, which reads it.
    ''' </summary>
    Public ReadOnly Property Manifest As IManifest

    ''' <summary>
    ''' Created along with the form and filled only by InitializeFilter; callers read it after the
    ''' dialog returns OK.
    ''' </summary>
    Public ReadOnly Property Filter As New EntityFilter

    Public ReadOnly Property EntityPanelAppearanceInfo As PanEntityAppearanceInfo

#End Region

End Class
