Imports System.ComponentModel
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' Sort key 60 among the editor types that carry NewFieldOrder. The other keys are String 10,
    ''' Integer 20, Double 30, Date 40, Time 42, Text 70, Picture 80, Enum 90 and Concat 100.
    ''' </summary>
    <NewFieldOrder(GetType(ColorFieldDefinitionEditor), 60)>
    Public Class ColorFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements IColorFieldDefinition


#Region "Custom Property"
        Private _defaultValue As Color
        <EditorOrder(10)>
        <ColorDynamicEditorAttribute("ColorFieldDefinitionEditor", "DefaultValue")>
        Public Property DefaultValue As Color Implements IColorFieldDefinition.DefaultValue
            Get
                Return Me._defaultValue
            End Get
            Set(ByVal value As Color)
                ' The value is stored before MarkDirty and the change event, so listeners read the
                ' new colour. There is no equality check, so reassigning the same colour still
                ' marks the editor dirty.
                Me._defaultValue = value
                Me.MarkDirty()
                ' The name is a string literal here rather than NameOf, so renaming the property
                ' means editing this string by hand.
                Me.OnPropertyChanged("DefaultValue")
            End Set
        End Property

#End Region


#Region "Constructors / Load / Translator"


        Public Sub New(ByVal ref As IColorFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref, catDict)
            ' Written to the backing field instead of the property, so loading from ref neither
            ' marks the editor dirty nor raises PropertyChanged.
            Me._defaultValue = ref.DefaultValue

            Me.fieldNameLocalized = My.Resources.FieldNameResource.ColorFieldDefinitionEditor_name

        End Sub

        ''' <summary>
        ''' DefaultValue stays at the Color structure's default value.
        ''' </summary>
        Public Sub New()
            Me.fieldNameLocalized = My.Resources.FieldNameResource.ColorFieldDefinitionEditor_name

        End Sub

#End Region


        ''' <summary>
        ''' Private and never reassigned in this class, so IsSystem is always False for a colour
        ''' field.
        ''' </summary>
        Private _IsSystem As Boolean = False
        Public Overrides ReadOnly Property IsSystem As Boolean
            Get
                Return Me._IsSystem
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            ' The rules live in the domain ColorFieldDefinition, which is handed this editor as
            ' the IColorFieldDefinition.
            Domain.FieldDefinition.ColorFieldDefinition.Validate(Me, validationResult)
        End Sub


    End Class
End Namespace
