Imports System.ComponentModel
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.FieldDefinition

Namespace FieldDefinition

    ''' <summary>
    ''' Has no NewFieldOrder attribute and no settings of its own. It adds to the base only a
    ''' localized name, IsSystem True and domain validation.
    ''' </summary>
    Public Class IdFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements IIdFieldDefinition


#Region "Custom Property"
#End Region


#Region "Constructors / Load / Translator"


        ''' <summary>
        ''' Nothing beyond the base state is copied from ref; only the localized name is set.
        ''' </summary>
        Public Sub New(ByVal ref As IIdFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref, catDict)

            Me.fieldNameLocalized = My.Resources.FieldNameResource.IdFieldDefinitionEditor_name

        End Sub

        Public Sub New()
            Me.fieldNameLocalized = My.Resources.FieldNameResource.IdFieldDefinitionEditor_name

        End Sub

#End Region


        ''' <summary>
        ''' True, private and never reassigned, so every ID field reports itself as a system field.
        ''' </summary>
        Private _IsSystem As Boolean = True
        Public Overrides ReadOnly Property IsSystem As Boolean
            Get
                Return Me._IsSystem
            End Get
        End Property


        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            ' Delegates to the rules in the domain IdFieldDefinition.
            Domain.FieldDefinition.IdFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
