Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' Sort key 40, between Double (30) and Time (42).
    ''' </summary>
    <NewFieldOrder(GetType(DateFieldDefinitionEditor), 40)>
    Public Class DateFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements IDateFieldDefinition


#Region "Custom Property"
        Private _defaultValue As Date
        <EditorOrder(10)>
        <DateDynamicEditorAttribute("DateFieldDefinitionEditor", "DefaultValue")>
        Public Property DefaultValue As Date Implements IDateFieldDefinition.DefaultValue
            Get
                Return Me._defaultValue
            End Get
            Set(ByVal value As Date)
                ' The value is stored first, then the editor is marked dirty and notified. The
                ' same date written twice still marks it dirty.
                Me._defaultValue = value
                Me.MarkDirty()
                ' The property name is a literal string here, so a rename must update it by hand.
                Me.OnPropertyChanged("DefaultValue")
            End Set
        End Property

#End Region


#Region "Constructors / Load / Translator"


        Public Sub New(ByVal ref As IDateFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref, catDict)
            ' Copied into the field directly, so loading raises no change event.
            Me._defaultValue = ref.DefaultValue

            Me.fieldNameLocalized = My.Resources.FieldNameResource.DateFieldDefinitionEditor_name

        End Sub

        ''' <summary>
        ''' DefaultValue stays at Date's default, DateTime.MinValue.
        ''' </summary>
        Public Sub New()
            Me.fieldNameLocalized = My.Resources.FieldNameResource.DateFieldDefinitionEditor_name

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
            ' Delegates to the rules in the domain DateFieldDefinition.
            Domain.FieldDefinition.DateFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
