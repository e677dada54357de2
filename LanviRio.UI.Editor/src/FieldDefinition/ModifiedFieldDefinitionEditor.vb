Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition

Namespace FieldDefinition

    ''' <summary>
    ''' Like IdFieldDefinitionEditor, it has no settings of its own and no NewFieldOrder attribute.
    ''' It adds a localized name, IsSystem True and domain validation.
    ''' </summary>
    Public Class ModifiedFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements IModifiedFieldDefinition


#Region "Custom Property"
#End Region


#Region "Constructors / Load / Translator"


        Public Sub New(ByVal ref As IModifiedFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref, catDict)

            ' Only the localized name is set; nothing beyond the base state is read from ref.
            Me.fieldNameLocalized = My.Resources.FieldNameResource.ModifiedFieldDefinitionEditor_name

        End Sub

        Public Sub New()
            Me.fieldNameLocalized = My.Resources.FieldNameResource.ModifiedFieldDefinitionEditor_name

        End Sub

#End Region


        ''' <summary>
        ''' True, private and never reassigned, so every modified-date field counts as a system
        ''' field.
        ''' </summary>
        Private _IsSystem As Boolean = True
        Public Overrides ReadOnly Property IsSystem As Boolean
            Get
                Return Me._IsSystem
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            ' Delegates to the rules in the domain ModifiedFieldDefinition.
            Domain.FieldDefinition.ModifiedFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
