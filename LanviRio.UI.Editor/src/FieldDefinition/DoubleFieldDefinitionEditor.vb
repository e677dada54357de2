Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' Sort key 30, after Integer (20) and before Date (40).
    ''' </summary>
    <NewFieldOrder(GetType(DoubleFieldDefinitionEditor), 30)>
    Public Class DoubleFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements IDoubleFieldDefinition


#Region "Custom Property"
        Private _defaultValue As Double
        ''' <summary>
        ''' The attribute gets Double.MinValue and Double.MaxValue. Double.MinValue is the most
        ''' negative finite Double (about -1.8E308), not the smallest positive one.
        ''' </summary>
        <EditorOrder(10)>
        <DoubleDynamicEditorAttribute("DoubleFieldDefinitionEditor", "DefaultValue", Double.MinValue, Double.MaxValue)>
        Public Property DefaultValue As Double Implements IDoubleFieldDefinition.DefaultValue
            Get
                Return Me._defaultValue
            End Get
            Set(ByVal value As Double)
                ' The value is stored, then marked dirty and announced. There is no equality
                ' check.
                Me._defaultValue = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.DefaultValue))
            End Set
        End Property

        Private _min As Double
        <EditorOrder(20)>
        <DoubleDynamicEditorAttribute("DoubleFieldDefinitionEditor", "Min", Double.MinValue, Double.MaxValue)>
        Public Property Min As Double Implements IDoubleFieldDefinition.Min
            Get
                Return Me._min
            End Get
            Set(ByVal value As Double)
                ' Min is stored as given. Nothing here compares it with Max or DefaultValue.
                Me._min = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.Min))
            End Set
        End Property

        Private _max As Double
        <EditorOrder(30)>
        <DoubleDynamicEditorAttribute("DoubleFieldDefinitionEditor", "Max", Double.MinValue, Double.MaxValue)>
        Public Property Max As Double Implements IDoubleFieldDefinition.Max
            Get
                Return Me._max
            End Get
            Set(ByVal value As Double)
                Me._max = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.Max))
            End Set
        End Property

#End Region


#Region "Constructors / Load / Translator"


        Public Sub New(ByVal ref As IDoubleFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref, catDict)
            ' Assigned to the fields directly, bypassing the setters, so the loaded editor is
            ' clean.
            Me._defaultValue = ref.DefaultValue
            Me._max = ref.Max
            Me._min = ref.Min

            Me.fieldNameLocalized = My.Resources.FieldNameResource.DoubleFieldDefinitionEditor_name

        End Sub

        Public Sub New()
            ' A new decimal field defaults to 0, with bounds at the finite Double extremes, so
            ' every finite Double lies between them.
            Me._defaultValue = 0
            Me._max = Double.MaxValue
            Me._min = Double.MinValue
            Me.fieldNameLocalized = My.Resources.FieldNameResource.DoubleFieldDefinitionEditor_name

        End Sub

#End Region


        ''' <summary>
        ''' Private and never reassigned in this class, so IsSystem is always False.
        ''' </summary>
        Private _IsSystem As Boolean = False
        Public Overrides ReadOnly Property IsSystem As Boolean
            Get
                Return Me._IsSystem
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            ' Range and default rules are checked in the domain DoubleFieldDefinition.
            Domain.FieldDefinition.DoubleFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
