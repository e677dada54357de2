Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' Sort key 20, after String (10) and before Double (30).
    ''' </summary>
    <NewFieldOrder(GetType(IntegerFieldDefinitionEditor), 20)>
    Public Class IntegerFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements IIntegerFieldDefinition


#Region "Custom Property"
        Private _defaultValue As Integer
        ''' <summary>
        ''' The attribute gets the full Int32 range, minimum first. DefaultValue, Min and Max all
        ''' use the same range.
        ''' </summary>
        <EditorOrder(10)>
        <IntegerDynamicEditorAttribute("IntegerFieldDefinitionEditor", "DefaultValue", Integer.MinValue, Integer.MaxValue)>
        Public Property DefaultValue As Integer Implements IIntegerFieldDefinition.DefaultValue
            Get
                Return Me._defaultValue
            End Get
            Set(ByVal value As Integer)
                ' The backing field is written first, then MarkDirty and the change event run.
                ' There is no equality check, so writing the current value still marks the editor
                ' dirty.
                Me._defaultValue = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.DefaultValue))
            End Set
        End Property

        Private _min As Integer
        <EditorOrder(20)>
        <IntegerDynamicEditorAttribute("IntegerFieldDefinitionEditor", "Min", Integer.MinValue, Integer.MaxValue)>
        Public Property Min As Integer Implements IIntegerFieldDefinition.Min
            Get
                Return Me._min
            End Get
            Set(ByVal value As Integer)
                ' Min is stored as given. Nothing here compares it with Max or DefaultValue.
                Me._min = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.Min))
            End Set
        End Property

        Private _max As Integer
        <EditorOrder(30)>
        <IntegerDynamicEditorAttribute("IntegerFieldDefinitionEditor", "Max", Integer.MinValue, Integer.MaxValue)>
        Public Property Max As Integer Implements IIntegerFieldDefinition.Max
            Get
                Return Me._max
            End Get
            Set(ByVal value As Integer)
                Me._max = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.Max))
            End Set
        End Property

#End Region


#Region "Constructors / Load / Translator"


        Public Sub New(ByVal ref As IIntegerFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref, catDict)
            ' Values are copied into the fields and skip the setters, so a freshly loaded editor
            ' is not dirty and raises no events.
            Me._defaultValue = ref.DefaultValue
            Me._max = ref.Max
            Me._min = ref.Min

            Me.fieldNameLocalized = My.Resources.FieldNameResource.IntegerFieldDefinitionEditor_name

        End Sub

        Public Sub New()
            ' A new whole-number field defaults to 0, with bounds at Integer.MinValue and
            ' Integer.MaxValue (-2147483648 to 2147483647), so any Integer is in range.
            Me._defaultValue = 0
            Me._max = Integer.MaxValue
            Me._min = Integer.MinValue
            Me.fieldNameLocalized = My.Resources.FieldNameResource.IntegerFieldDefinitionEditor_name

        End Sub

#End Region


        ''' <summary>
        ''' Private and never reassigned in this class, so IsSystem is always False here.
        ''' </summary>
        Private _IsSystem As Boolean = False
        Public Overrides ReadOnly Property IsSystem As Boolean
            Get
                Return Me._IsSystem
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            ' The range and default rules are checked in the domain IntegerFieldDefinition, not in
            ' this editor.
            Domain.FieldDefinition.IntegerFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
