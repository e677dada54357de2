Imports System.Collections.Generic
Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Domain.Conditions.Factories
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Lets the user build one field condition, with all choices written straight into FieldProperty,
''' which must be set before LoadFieldProperty or any combo change because the helpers use it
''' without null checks. LoadFieldProperty fills the field combo from Manifest's entity fields,
''' restores the stored field and operator, and shows the operator in the property grid. Picking a
''' field rebuilds the operator list, and picking an operator creates a new instance for the grid.
''' The three dictionaries map combo indexes to fields and operator types, both ways for operators.
''' The loadingFieldProperty flag stops the change handlers from replacing the restored operator
''' while the combos are refilled.
''' </summary>
Public Class FieldConditionEditor
    ' Combobox -> Field
    Private ReadOnly fieldComboFieldDict As New Dictionary(Of Integer, IBaseFieldDefinition)
    ' Combobox -> Operatortype
    Private ReadOnly operatorComboOperatorTypeDict As New Dictionary(Of Integer, Type)
    ' Operatortype -> Combobox
    Private ReadOnly operatorTypeOperatorComboDict As New Dictionary(Of Type, Integer)
    Private loadingFieldProperty As Boolean = False

#Region "Properties"

    Public Property Manifest As IManifest

    Public Property FieldProperty As FieldProperty

    Public ReadOnly Property IsEmpty As Boolean
        Get
            ' Index 0 is the "select field" prompt added by LoadFieldsList, so it means no field
            ' is chosen.
            Return CmbField.SelectedIndex = 0
        End Get
    End Property

#End Region

#Region "Methods"

    Public Sub LoadFieldProperty()
        If FieldProperty Is Nothing Then
            Exit Sub
        End If

        loadingFieldProperty = True

        LoadFieldsList()
        If FieldProperty IsNot Nothing AndAlso FieldProperty.Field IsNot Nothing Then
            CmbField.SelectedItem = FieldProperty.Field.Name
        Else
            CmbField.SelectedIndex = 0
        End If


        LoadOperatorList()
        If FieldProperty IsNot Nothing AndAlso FieldProperty.Field IsNot Nothing AndAlso FieldProperty.[Operator] IsNot Nothing Then
            ' The stored operator's type must be one of those offered for this field, or this
            ' dictionary lookup throws.
            CmbOperator.SelectedIndex = operatorTypeOperatorComboDict(FieldProperty.[Operator].[GetType]())
            SetOperatorEnabledState(True)
        ElseIf operatorComboOperatorTypeDict.Any() Then
            ' With no stored operator, the first offered operator is created and used as the
            ' default.
            CmbOperator.SelectedIndex = 0
            SetOperator()
            SetOperatorEnabledState(True)
        Else
            SetOperatorEnabledState(False)
        End If
        ShowOperator()

        loadingFieldProperty = False
    End Sub

    Private Sub LoadFieldsList()
        If Manifest Is Nothing Then
            Exit Sub
        End If

        fieldComboFieldDict.Clear()
        CmbField.Items.Clear()

        ' The prompt takes index 0, so real fields start at index 1 in fieldComboFieldDict.
        CmbField.Items.Add(LangResource.SelectField)

        For Each field As IBaseFieldDefinition In Manifest.EntityDefinition.Fields
            Dim index As Integer = CmbField.Items.Add(field.Name)
            fieldComboFieldDict.Add(index, field)
        Next
    End Sub

    Private Sub LoadOperatorList()
        operatorComboOperatorTypeDict.Clear()
        operatorTypeOperatorComboDict.Clear()
        CmbOperator.Items.Clear()

        ' The prompt (0) or no selection (-1) clears Field and the grid and disables the operator
        ' controls.
        If (CmbField.SelectedIndex <= 0) Or (Not fieldComboFieldDict.ContainsKey(CmbField.SelectedIndex)) Then
            PrgParameters.SelectedObject = Nothing
            SetOperatorEnabledState(False)
            FieldProperty.Field = Nothing
            Exit Sub
        End If

        Dim field As IBaseFieldDefinition = fieldComboFieldDict(CmbField.SelectedIndex)
        ' Field is assigned before the factory call, which receives the whole FieldProperty.
        FieldProperty.Field = field

        Dim possibleOperators As IEnumerable(Of Type) = OperatorFactory.GetPossibleOperators(FieldProperty)
        For Each operatorType As Type In possibleOperators
            Dim displayName As String = OperatorDisplayName.GetDisplayName(operatorType)

            Dim index As Integer = CmbOperator.Items.Add(displayName)

            operatorComboOperatorTypeDict.Add(index, operatorType)
            ' The reverse map lets LoadFieldProperty find the combo index of a stored operator's
            ' type.
            operatorTypeOperatorComboDict.Add(operatorType, index)
        Next

        SetOperatorEnabledState(True)
    End Sub

    Private Sub CmbField_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbField.SelectedIndexChanged
        If loadingFieldProperty Then
            Exit Sub
        End If

        LoadOperatorList()
        If CmbOperator.Items.Count > 0 Then
            CmbOperator.SelectedIndex = 0
        Else
            CmbOperator.SelectedIndex = -1
        End If
        ' Only a real field needs an operator instance, since LoadOperatorList has already cleared
        ' the grid for the prompt.
        If CmbField.SelectedIndex > 0 AndAlso CmbOperator.SelectedIndex >= 0 Then
            CmbOperator_SelectedIndexChanged()
        End If
    End Sub

    Private Sub CmbOperator_SelectedIndexChanged() Handles CmbOperator.SelectedIndexChanged
        If loadingFieldProperty Then
            Exit Sub
        End If

        SetOperator()
    End Sub

    Private Sub SetOperator()
        Dim index As Integer = CmbOperator.SelectedIndex
        Dim operatorType As Type = operatorComboOperatorTypeDict(index)
        ' A new instance is made on every change, so values entered for the previous operator are
        ' dropped, and the type needs a parameterless constructor.
        FieldProperty.[Operator] = DirectCast(Activator.CreateInstance(operatorType), IOperator)

        ShowOperator()
    End Sub

    Private Sub ShowOperator()
        ' Enum operators take their allowed values from the field, which must then be an
        ' EnumFieldDefinition for the cast to succeed.
        If TypeOf FieldProperty.[Operator] Is EnumFieldSingleValueOperator Then
            Dim enumFieldOperator As EnumFieldSingleValueOperator = DirectCast(FieldProperty.[Operator], EnumFieldSingleValueOperator)
            Dim enumFieldDefinition As EnumFieldDefinition = DirectCast(FieldProperty.Field, EnumFieldDefinition)
            enumFieldOperator.InitializeEnumValues(enumFieldDefinition)
        End If

        ' The grid edits the live operator object held in FieldProperty.
        PrgParameters.SelectedObject = FieldProperty.[Operator]
    End Sub

    Private Sub SetOperatorEnabledState(newState As Boolean)
        CmbOperator.Enabled = newState
        PrgParameters.Enabled = newState
    End Sub

#End Region

    Private Sub CmbField_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CmbField.KeyPress
        ' Key presses made while Ctrl is held are swallowed by the field combo.
        If My.Computer.Keyboard.CtrlKeyDown Then
            e.Handled = True
        End If
    End Sub
End Class
