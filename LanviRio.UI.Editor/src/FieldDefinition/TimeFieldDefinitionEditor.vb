Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' Sort key 42, just after Date (40) and before Color (60).
    ''' </summary>
    <NewFieldOrder(GetType(TimeFieldDefinitionEditor), 42)>
    Public Class TimeFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements ITimeFieldDefinition


#Region "Custom Property"
        Private _defaultValue As TimeOnly
        <EditorOrder(10)>
        <TimeDynamicEditorAttribute("TimeFieldDefinitionEditor", "DefaultValue")>
        Public Property DefaultValue As TimeOnly Implements ITimeFieldDefinition.DefaultValue
            Get
                Return Me._defaultValue
            End Get
            Set(ByVal value As TimeOnly)
                ' The value is stored before MarkDirty and the event. With no equality check,
                ' setting the same time still marks the editor dirty.
                Me._defaultValue = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.DefaultValue))
            End Set
        End Property

#End Region


#Region "Constructors / Load / Translator"


        Public Sub New(ByVal ref As ITimeFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref, catDict)
            ' Written to the field rather than the property, so a loaded editor is not dirty.
            Me._defaultValue = ref.DefaultValue

            Me.fieldNameLocalized = My.Resources.FieldNameResource.TimeFieldDefinitionEditor_name

        End Sub

        ''' <summary>
        ''' DefaultValue stays at TimeOnly's default, which is midnight (00:00).
        ''' </summary>
        Public Sub New()
            Me.fieldNameLocalized = My.Resources.FieldNameResource.TimeFieldDefinitionEditor_name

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
            ' Delegates to the rules in the domain TimeFieldDefinition.
            Domain.FieldDefinition.TimeFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
