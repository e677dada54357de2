Imports Microsoft.VisualBasic.CompilerServices
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Tag
Imports LanviRio.Domain.Conditions.Factories
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain

''' <summary>
''' Edits a TagProperty's comparison operator and its tag list. The caller sets Manifest and
''' TagProperty, then calls LoadTagProperty, which fills the operator combo, selects the current
''' operator (or creates the first one), and hands the operator's tags to the tag editor. Two
''' dictionaries map combo index and operator type both ways.
''' </summary>
Public Class TagConditionEditor

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub


    ''' <summary>
    ''' Filled by LoadOperatorList; SetOperator reads it to create the chosen type.
    ''' </summary>
    Private operatorComboOperatorTypeDict As New Dictionary(Of Int32, Type)

    ''' <summary>
    ''' An operator type missing here makes LoadTagProperty throw KeyNotFoundException.
    ''' </summary>
    Private operatorTypeOperatorComboDict As New Dictionary(Of Type, Int32)

    Private loadingTagProperty As Boolean = False
     
    Private _Manifest As IManifest

    Public Property Manifest() As IManifest
        Get
            Return Me._Manifest
        End Get
        Set(ByVal value As IManifest)
            Me._Manifest = value
        End Set
    End Property

    Private _TagProperty As TagProperty

    Public Property TagProperty() As TagProperty
        Get
            Return Me._TagProperty
        End Get
        Set(ByVal value As TagProperty)

            Me._TagProperty = value
        End Set
    End Property

    Public Sub LoadTagProperty()
        If Me.TagProperty Is Nothing Then
            Return
        End If

        ' Set first because selecting items raises SelectedIndexChanged, which would otherwise
        ' replace the operator during load.
        Me.loadingTagProperty = True

        Me.LoadOperatorList()

        If Me.TagProperty IsNot Nothing AndAlso Me.TagProperty.Operator IsNot Nothing Then
            Me.CmbOperator.SelectedIndex = Me.operatorTypeOperatorComboDict(Me.TagProperty.Operator.[GetType]())
        Else
            ' Needs at least one possible operator. The handler is suppressed, so SetOperator is
            ' called explicitly, and the tag list is loaded twice on this path.
            Me.CmbOperator.SelectedIndex = 0

            Me.SetOperator()
        End If

        Me.LoadTagList()

        Me.loadingTagProperty = False
    End Sub

    Private Sub LoadTagList()
        Me.CntTagEditor.Manifest = Me.Manifest
        Me.CntTagEditor.Tags = Me.TagProperty.TagOperator.Tags
        Me.CntTagEditor.LoadTags()
    End Sub

    Private Sub LoadOperatorList()

        ' The order of these types fixes the combo indices.
        Dim operators As IEnumerable(Of Type) = OperatorFactory.GetPossibleOperators(Me.TagProperty)

        Me.operatorComboOperatorTypeDict.Clear()
        Me.operatorTypeOperatorComboDict.Clear()

        Me.CmbOperator.Items.Clear()

        Dim displayName As String
        Dim index As Int32

        For Each [operator] As Type In operators

            displayName = OperatorDisplayName.GetDisplayName([operator])

            ' Add returns the new index; for example, the third type gets 2, which keys both
            ' dictionaries. A duplicate type would throw.
            index = Me.CmbOperator.Items.Add(displayName)

            Me.operatorComboOperatorTypeDict.Add(index, [operator])

            Me.operatorTypeOperatorComboDict.Add([operator], index)

        Next

    End Sub

    Private Sub SetOperator()
        ' Keeps the old operator's tags. Switching operators with two tags creates the new type,
        ' adds both tags, then reloads the editor.
        Dim tags As IEntityCollection(Of Tag) = Nothing

        If Me.TagProperty.Operator IsNot Nothing Then
            tags = Me.TagProperty.TagOperator.Tags
        End If

        ' Each type needs a parameterless constructor and must implement ITagOperator.
        Me.TagProperty.Operator = DirectCast(Activator.CreateInstance(Me.operatorComboOperatorTypeDict(Me.CmbOperator.SelectedIndex)), ITagOperator)

        If tags IsNot Nothing Then
            Me.TagProperty.TagOperator.Tags.AddRange(tags)
        End If

        Me.LoadTagList()
    End Sub

    Private Sub CmbOperator_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbOperator.SelectedIndexChanged
        If Not Me.loadingTagProperty Then
            Me.SetOperator()
        End If
    End Sub

    Private Sub TxtField_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtField.KeyPress
        ' Keys typed while Ctrl is held are marked handled and ignored.
        If My.Computer.Keyboard.CtrlKeyDown Then
            e.Handled = True
        End If
    End Sub
End Class
